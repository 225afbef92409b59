/*
 * Base for gadgets that show device values in a DataTable grid. The constructor reads an optional
 * TableAppearance element under the parser's current gadget node and keeps that node, and
 * subclasses implement ParseTableStructure to build the columns and rows.
 * AllocateGadgetEntityForFoundDevice places a GadgetEntity in a cell, links it back to its row and
 * column, and registers it in the inherited _valueDictionary under a DisplayKEY of device address
 * and protocol ID. UpdateDataEntity runs the base handling first. It then drops an indoor device's
 * row and all its dictionary entries when that device's model data fails the join condition.
 */
using System.Collections.Generic;
using System.Data;
using System.Text;
using System.Xml.XPath;
using TalbeNia.Shared.NASA;

namespace TalbeNia.Shared.Gadget
{
    public abstract class TableGadgetBase : GadgetBase
    {
        /// <summary>
        /// Cells hold GadgetEntity objects. UpdateDataEntity finds a device's row by matching
        /// column 0 against the sender's SetAddress.
        /// </summary>
        protected DataTable _dataSourceTable;
        protected List<ColumnInfo> _columnInfos;
        protected TableAppearance _tableAppearance;
        protected object _gadgetUI;
        protected XPathNavigator _rootXml;

        public TableGadgetBase(DisplayRuleParser parser, Metric thisMetric)
            : base(parser, thisMetric)
        {
            _dataSourceTable = new DataTable();
            _columnInfos = new List<ColumnInfo>();
            // Captured before ParseTableStructure moves the parser's navigator, so Clone can
            // rewind to this gadget element.
            _rootXml = parser.CurrentNavigator;

            // The element is looked up relative to the gadget node. When it is absent, the fields
            // are set to defaults by hand below.
            XPathNavigator tableNavigator = _parser.SelectSingleNode("ns:TableAppearance");
            if (tableNavigator != null)
            {
                _tableAppearance = DisplayRuleParser.GetTableAppearance(tableNavigator);
            }
            else
            {
                _tableAppearance.ColumnAutoFit = false;
                _tableAppearance.RowHeight = -1;    //-1은 다른 속성들이 제공되지 않았을 때의 flag로 사용됨.
                _tableAppearance.VerticalHeader = false;
            }
        }

        protected abstract void ParseTableStructure();

        public TableAppearance MyTableAppearance
        {
            get { return _tableAppearance; }
        }

        public object GadgetUI
        {
            get
            {
                return _gadgetUI;
            }
            set
            {
                _gadgetUI = value;
            }
        }

        /// <summary>
        /// Throws ArgumentOutOfRangeException when idx lies outside the columns a subclass has
        /// added.
        /// </summary>
        public ColumnInfo GetColumnInfo(int idx)
        {
            return _columnInfos[idx];
        }

        public DataTable DataSource
        {
            get
            {
                return _dataSourceTable;
            }
        }

        public override void UpdateDataEntity(DataEntity data)
        {
            base.UpdateDataEntity(data);

            // Without a join condition, rows are never removed and every device keeps its row.
            if (_deviceToJoinCondition != null)
            {
                // IDU 추가
                if (data.NSenderAddress.Class == NAddress.AddressClass.Indoor)
                {
                    // 모델 정보 또는 그보다 확실한 값인 DBMicom 같은 값이 오면 판단한다.
                    if ((data.ID == "VAR_in_model_information" && _deviceToJoinCondition.ModelRangeListCount != 0) ||
                        (data.ID == "STR_ad_dbcode_micom_main" && _deviceToJoinCondition.ValueListCount != 0))
                    {
                         // 모델이 다르면 그 기기에 대한 정보를 삭제한다.
                         if (_deviceToJoinCondition.Evaluate(data) == false)
                         {
                             // Only the model-information item (when the condition has model
                             // ranges) or the main DB code item (when it has values) reaches this
                             // point. The filter text is column 0's name, "=", and the sender's
                             // SetAddress.
                             DataRow[] foundRows = _dataSourceTable.Select(
                                 _dataSourceTable.Columns[0].ColumnName + "=" +
                                 data.NSenderAddress.SetAddress);

                             // Removal happens only on exactly one match. Zero or several matches
                             // leave the table and the dictionary untouched.
                             if (foundRows != null && foundRows.Length == 1)
                             {
                                 _dataSourceTable.Rows.Remove(foundRows[0]);
                                 // Keys are collected first and removed in a second loop, because
                                 // removing from a Dictionary while enumerating its Keys throws
                                 // InvalidOperationException.
                                 List<DisplayKEY> removeKeys = new List<DisplayKEY>();
                                 DisplayKEY displayKey;
                                 foreach(DisplayKEY displayID in _valueDictionary.Keys)
                                 {
                                     displayKey = (DisplayKEY)(displayID);
                                     // Entries are matched on NSenderAddress.Key, while the row
                                     // was found by SetAddress.
                                     if(displayKey.DeviceAddr == data.NSenderAddress.Key)
                                         removeKeys.Add(displayKey);
                                 }
                                 foreach(DisplayKEY removeKey in removeKeys)
                                 {
                                     displayKey = (DisplayKEY)(removeKey);
                                     _valueDictionary.Remove(displayKey);
                                 }
                             }

                         }
                    }

                }
            }
        }

        protected void AllocateGadgetEntityForFoundDevice(int addressKey, int rowIndex, int columnIndex, ColumnInfo thisColumn)
        {
            DisplayKEY displayID = GetDisplayID(addressKey, thisColumn);
            GadgetEntity gadgetEntity = new GadgetEntity(displayID, _thisMetric, thisColumn.IsMetricShowed);
            gadgetEntity.Address = addressKey;
            // The entity is stored in the cell first, so ReferenceRow below points to the row that
            // actually holds it.
            _dataSourceTable.Rows[rowIndex][columnIndex] = gadgetEntity;
            gadgetEntity.Name = thisColumn.Name;

            gadgetEntity.ReferenceRow = _dataSourceTable.Rows[rowIndex];
            gadgetEntity.ReferenceColumnIndex = columnIndex;
            gadgetEntity.FlagValueShowMax = thisColumn.MultiValue;
            gadgetEntity.Type = MeasureConverter.ConvertToValueType(thisColumn.Type);
            gadgetEntity.UserCommandInfo = thisColumn.UserCommandInfo;

            // When two cells yield the same DisplayKEY, each cell still gets its own entity. Only
            // the first entity is kept in the dictionary and announced through
            // OnGadgetValueEntityAddedEvent.
            if (_valueDictionary.ContainsKey(displayID) == false)
            {
                _valueDictionary.Add(displayID, gadgetEntity);
                OnGadgetValueEntityAddedEvent(gadgetEntity);
            }
        }

        private DisplayKEY GetDisplayID(int addressKey, ColumnInfo thisColumn)
        {
           return new DisplayKEY(addressKey, thisColumn.ProtocolID);
        }

        /// <summary>
        /// Builds a debug dump with one line per row, listing each item's runtime type and value.
        /// Cells never assigned hold DBNull, so they print as System.DBNull.
        /// </summary>
        public string EnumerateData()
        {
            StringBuilder strTableBuilder = new StringBuilder();
            foreach (DataRow dRow in _dataSourceTable.Rows)
            {
                foreach (object di in dRow.ItemArray)
                {
                    strTableBuilder.Append("Type : " + di.GetType().ToString() + "Value :  " + di);
                }
                strTableBuilder.AppendLine("");
            }
            return strTableBuilder.ToString();
        }
    }
}
