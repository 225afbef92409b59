using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data;
using Google.GData.Spreadsheets;
using Google.GData.Client;

namespace TalbeNia.Shared
{
    /// <summary>
    /// For Localize string.
    /// </summary>
    class SheetParser
    {
        /// <summary>
        /// Builds one DataTable per language column of a sheet; rows must be fed in order so the
        /// key cell is seen before its language cells.
        /// </summary>
        public SheetParser(string sheetName)
        {
            _sheetName = sheetName;
        }

        #region MEMBER
        /// <summary>
        /// Keyed by the language suffix of a column name; one table per language.
        /// </summary>
        Dictionary<string, DataTable> _tableDictionary = new Dictionary<string, DataTable>();

        /// <summary>keyValue of the row.</summary>
        string _currentNameValue;
        string _sheetName;

        AtomTextConstruct atomTextConstruct;

        #endregion

        #region PUBLIC
        /// <summary>
        /// Save.
        /// </summary>
        internal void Save()
        {
            // Writes each table to "<sheet>-<language>.lang" in the current working directory.
            foreach (DataTable localeTable in _tableDictionary.Values)
            {
                //This tells dataset what it should think "now" is.
                //Useless for now, because data already loaded.
                localeTable.AcceptChanges();

                //Temporary write it to file.
                //In the milestone2 development phase, 
                //data must be loaded from spreadsheet -> write out as local file -> then load from file.
                localeTable.WriteXml(localeTable.TableName + ".lang");
            }
        }

        /// <summary>
        /// Parse.
        /// </summary>
        internal void Parse(ListEntry.Custom custom, int rowIndex)
        {
            // Column names are split at the first two dashes, e.g. "language-en-x" gives front
            // "language" and back "en". A name with no dash leaves front empty, and Remove(0, 1)
            // then drops only the first character.
            string frontParam = GetTokenizedString(custom.LocalName);
            string backParam = GetTokenizedString(custom.LocalName.Remove(0, frontParam.Length + 1));

            // The key cell must come before the language cells of the same row, otherwise they
            // pair with the previous row's key.
            if (frontParam == "key" && backParam == "name")
            {
                _currentNameValue = custom.Value;
            }
            else if (frontParam == "language")
            {
                //Create table only for first row.
                if (rowIndex == 0)
                {
                    //create datatable only for first row.
                    DataTable localeTable = CreateLocaleTable(backParam);

                    //Add table to dictionary
                    _tableDictionary.Add(backParam, localeTable);
                }

                //If name and localization are both exist in column.
                if (!string.IsNullOrEmpty(_currentNameValue) && !string.IsNullOrEmpty(custom.Value))
                {
                    //If there is no identical key in table.
                    if (_tableDictionary[backParam].Select("Key = '" + _currentNameValue.Replace("'", "''") + "'").GetLength(0) == 0)
                    {
                        //add data
                        _tableDictionary[backParam].Rows.Add(new object[] { _currentNameValue, custom.Value });
                    }
                }
            }
        }
        #endregion

        #region PRIVATE
        private DataTable CreateLocaleTable(string keywordValue)
        {
            DataTable localeTable = new DataTable(_sheetName + "-" + keywordValue);
            localeTable.Columns.Add("Key", typeof(string));
            localeTable.Columns.Add("Value", typeof(string));
            return localeTable;
        }

        /// <summary>
        /// Get tokenized string.
        /// "this-is-de" -> "this"
        /// </summary>
        string GetTokenizedString(string p)
        {
            int stop = p.IndexOf("-");

            if (stop < 0)
            {
                return string.Empty;
            }
            else
            {
                return p.Substring(0, stop);
            }
        }
        #endregion
    }//end of class


}
