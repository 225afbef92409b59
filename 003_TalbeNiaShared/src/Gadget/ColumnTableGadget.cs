/*
 * Builds a table gadget from a display-rule XML section and grows it one row per found device. The
 * constructor reads the card view settings. ParseTableStructure then turns each Column element
 * into a ColumnInfo behind a leading address column, and gives the table one object-typed
 * DataColumn per info. ExpandRowFromFoundDevice appends a row for each new device of the gadget's
 * address class. It writes the address in column zero and hands the other cells to
 * AllocateGadgetEntityForFoundDevice. Parsing moves the shared _parser.CurrentNavigator, so Clone
 * rewinds it before building a copy.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Xml.XPath;
using TalbeNia.Shared.NASA;
using System.Windows.Forms;
using TalbeNia.Shared.IO;
using System.Globalization;

namespace TalbeNia.Shared.Gadget
{
    public class ColumnTableGadget : TableGadgetBase
    {
        private CardViewAppearance _cardViewAppearance;

        public CardViewAppearance MyCardViewAppearance
        {
            get { return _cardViewAppearance; }
        }

        public ColumnTableGadget(DisplayRuleParser parser, Metric thisMetric)
            :base(parser,thisMetric)
        {
            XPathNavigator CardViewAppearanceElement = _parser.SelectSingleNode("ns:CardViewAppearance");
            if (CardViewAppearanceElement != null)
            {
                this._cardViewAppearance = DisplayRuleParser.GetCardViewAppearance(CardViewAppearanceElement);
            }
            else
            {
                // Without a CardViewAppearance element, card view is off and both widths are -1
                // rather than the struct's zero defaults.
                this._cardViewAppearance.ApplyCardView = false;
                this._cardViewAppearance.CellWidth = -1;
                this._cardViewAppearance.LabelWidth = -1;
            }

            // Column parsing moves the parser onto each Column node, so the card view element has
            // to be read before this call.
            ParseTableStructure();
            this.OnControlUIChangedEvent();
        }

        public override GadgetBase Clone()
        {
            // The last parse left the shared parser on a Column node; rewinding to _rootXml lets
            // the copy's constructor find its CardViewAppearance and Column children again.
            _parser.CurrentNavigator = _rootXml;
            ColumnTableGadget gadget = new ColumnTableGadget(this._parser, this._thisMetric);
            // The constructor does not set ParentFrame, so the copy takes it here.
            gadget.ParentFrame = this.ParentFrame;
            return gadget;
        }

        protected override void ParseTableStructure()
        {
            int i = 0;
            XPathNodeIterator Columns = _parser.Select("./ns:Column");

            // Column zero is always the address, so the first parsed column sits at index one in
            // _columnInfos while its OriginalX is 0.
            _columnInfos.Add(new ColumnInfo(LocalText.GetInstance().GetAppText("Idiom_Address")));

            foreach (XPathNavigator column in Columns)
            {
                // Every child query below is relative to this node; after the loop the navigator
                // stays on the last column.
                _parser.CurrentNavigator = column;

                XPathNavigator NameElement = _parser.SelectSingleNode("child::ns:Name");
                string text = DisplayRuleParser.GetLocalizedValueFromNameElement(NameElement, _parser.CurrentMetric);
                text = LocalText.GetInstance().GetDomainText(text);

                ColumnInfo columnInfo = new ColumnInfo(text);
                string showed = column.GetAttribute("DisplayValueMetric", "");
                // A missing attribute means shown; a present one must read as true or false, or
                // Convert.ToBoolean throws FormatException.
                if (showed != string.Empty)
                {
                    columnInfo.IsMetricShowed = Convert.ToBoolean(showed);
                }
                else
                {
                    columnInfo.IsMetricShowed = true;
                }

                columnInfo.ProtocolID = column.GetAttribute("ProtocolID", "");

                // Only the first MultiValue and Type node is taken; MultiValue must fit a short.
                XPathNodeIterator iterator = _parser.Select("./ns:Value/ns:MultiValue");
                if (iterator.Count > 0)
                {
                    iterator.MoveNext();
                    columnInfo.MultiValue = Convert.ToInt16(iterator.Current.Value);
                }

                iterator = _parser.Select("./ns:Value/ns:Type");
                if (iterator.Count > 0)
                {
                    iterator.MoveNext();
                    columnInfo.Type = iterator.Current.Value;
                }

                columnInfo.OriginalX = i;

                if (column.GetAttribute("Width", "") != string.Empty)
                    columnInfo.Width = Convert.ToInt16(column.GetAttribute("Width", ""));
                if (column.GetAttribute("Format", "") != string.Empty)
                    columnInfo.Format = column.GetAttribute("Format", "");

                XPathNavigator contrrolUIElement = _parser.SelectSingleNode("child::ns:ControlUI");
                if (contrrolUIElement != null)
                {
                    columnInfo.UserCommandInfo = new UserCommandInfo();
                    // TargetID is read as hexadecimal, e.g. "1A" gives 26, and it has no presence
                    // check.
                    columnInfo.UserCommandInfo.TargetID = Convert.ToUInt16(contrrolUIElement.GetAttribute("TargetID", ""), 16);
                    if (contrrolUIElement.GetAttribute("Min", "") != string.Empty) 
                    {
                        // Invariant culture keeps the dot as decimal separator, so "0.5" is not
                        // read as 5 on a comma-decimal machine.
                        columnInfo.UserCommandInfo.Min = double.Parse(contrrolUIElement.GetAttribute("Min", ""), System.Globalization.CultureInfo.InvariantCulture);
                    }

                    if (contrrolUIElement.GetAttribute("Max", "") != string.Empty)
                    {
                        columnInfo.UserCommandInfo.Max = double.Parse(contrrolUIElement.GetAttribute("Max", ""), System.Globalization.CultureInfo.InvariantCulture);
                    }

                    // Unlike Min, Max and Step, DefaultValue is parsed without a presence check,
                    // so a ControlUI element needs it.
                    columnInfo.UserCommandInfo.defaultValue = double.Parse(contrrolUIElement.GetAttribute("DefaultValue", ""), System.Globalization.CultureInfo.InvariantCulture);

                    if (contrrolUIElement.GetAttribute("Step", "") != string.Empty)
                    {
                        columnInfo.UserCommandInfo.Step = double.Parse(contrrolUIElement.GetAttribute("Step", ""), System.Globalization.CultureInfo.InvariantCulture);
                    }
                }

                _columnInfos.Add(columnInfo);

                i++;
            }

            // Columns are keyed by display text, so two columns with the same localized name make
            // Columns.Add throw DuplicateNameException.
            foreach (ColumnInfo info in _columnInfos)
            {
                DataColumn dataColumn = new DataColumn(info.Name, typeof(object));
                _dataSourceTable.Columns.Add(dataColumn);
            }
        }

        /// <summary>
        /// Keeps the first dotted part and rewrites the second and third from hex to two-digit
        /// decimal, e.g. "10.0A.1F" becomes "10.10.31". Fewer than three parts throws
        /// IndexOutOfRangeException, and parts past the third are dropped.
        /// </summary>
        private string ConvertToDecimal(string hexAddr)
        {
            string storedAddr;
            string convertedAddr;
            int value;

            storedAddr = hexAddr;
            string[] stringSeparators = new string[] { "." };
            string[] result;

            result = storedAddr.Split(stringSeparators, StringSplitOptions.None);

            convertedAddr = result[0];
            value = Int32.Parse(result[1], System.Globalization.NumberStyles.HexNumber);
            convertedAddr += "." + value.ToString("D2");

            value = Int32.Parse(result[2], System.Globalization.NumberStyles.HexNumber);
            convertedAddr += "." + value.ToString("D2");

            return convertedAddr;
        }

        public void ExpandRowFromFoundDevice(DeviceUnit device)
        {
            // Devices of any other address class are ignored, so one table holds one class.
            if (_addressClass != device.Address.Class)
                return;

            int rowIndex;
            bool addressFound = false;

            foreach (DataRow row in _dataSourceTable.Rows)
            {
                // Outdoor rows hold ConvertToDecimal text, so both sides are compared as decimal
                // with leading zeros stripped. The device's second part is parsed from hex and its
                // third comes from SetAddress read as hex. For example, "10.0A" matches a row
                // starting "10.10". Fixed two-character slices assume that layout.
                if (device.Address.Class == NAddress.AddressClass.Outdoor)
                {
                    string searchDataSourceAdd0 = row[0].ToString().Substring(0, 2).TrimStart(new Char[] { '0' });
                    string searchDataSourceAdd1 = row[0].ToString().Substring(3, 2).TrimStart(new Char[] { '0' });
                    string searchDataSourceAdd2 = row[0].ToString().Substring(6, 2).TrimStart(new Char[] { '0' });

                    string searchFoundAdd0 = device.Address.ToString().Substring(0, 2).TrimStart(new Char[] { '0' });
                    string searchFoundAdd1 = Int32.Parse(device.Address.ToString().Substring(3, 2), System.Globalization.NumberStyles.HexNumber).ToString().TrimStart(new Char[] { '0' });
                    string searchFoundAdd2 = Int32.Parse(device.Address.SetAddress.ToString(), System.Globalization.NumberStyles.HexNumber).ToString().TrimStart(new Char[] { '0' });


                    if (searchDataSourceAdd0.Equals(searchFoundAdd0) &&
                        searchDataSourceAdd1.Equals(searchFoundAdd1) &&
                        searchDataSourceAdd2.Equals(searchFoundAdd2))
                    {
                        addressFound = true;
                        break;
                    }
                }
                else
                {
                    // Other classes compare the first cell's text with SetAddress, which is stored
                    // raw for new rows below.
                    if (row[0].ToString().Equals(device.Address.SetAddress.ToString()))
                    {
                        addressFound = true;
                        break;
                    }
                }
            }

            // A device already listed adds nothing and raises no events.
            if (addressFound == false)
            {
                AddNewRowToTable(_dataSourceTable);

                rowIndex = _dataSourceTable.Rows.Count - 1;
                int columnIndex = 0;

                foreach (ColumnInfo info in _columnInfos)
                {
                    if (columnIndex == 0)
                    {
                        if (device.Address.Class == NAddress.AddressClass.Outdoor)
                        {
                            _dataSourceTable.Rows[rowIndex][columnIndex] = ConvertToDecimal(device.Address.ToString());
                        }
                        else
                        {
                            _dataSourceTable.Rows[rowIndex][columnIndex] = device.Address.SetAddress;
                        }
                    }
                    else
                    {
                        // The base class gets the device key with this row and column, so cell
                        // positions must follow _columnInfos order.
                        this.AllocateGadgetEntityForFoundDevice(device.Address.Key, rowIndex, columnIndex, info);
                    }
                    columnIndex++;
                }

                // Both events fire once per added row, after every cell is set.
                this.OnControlUIChangedEvent();
                this.OnGadgetChangedEvent();
            }
        }

        public override void ResetDataField()
        {
            base.ResetDataField();
            _valueDictionary.Clear();
            // With the rows gone, every device seen before is appended again on its next report.
            _dataSourceTable.Rows.Clear();
            _dataSourceTable.AcceptChanges();
        }

        private void AddNewRowToTable(DataTable _dataSourceTable)
        {
            // Each cell starts as its own placeholder object, one per column including the
            // address.
            List<object> datas = new List<object>(_columnInfos.Count);

            for (int i = 0; i < _columnInfos.Count; i++)
            {
                datas.Add(new object());
            }
            _dataSourceTable.Rows.Add(datas.ToArray());
        }
    }
}
