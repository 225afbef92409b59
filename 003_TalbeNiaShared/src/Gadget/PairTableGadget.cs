/*
 * A table gadget whose layout comes from the Column and PairRow elements of a display rule. Every
 * PairRow becomes one ColumnInfo, placed after a leading address column, and each ColumnInfo
 * becomes one column of the DataTable behind the gadget. The constructor parses this structure and
 * then raises the UI-changed event. Parsing adds a single placeholder row whose cells are
 * allocated for one device address. The parser's CurrentNavigator is shared state that parsing
 * moves from node to node, so it must sit on the gadget's root node before a new instance parses.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data;
using System.Diagnostics;
using System.Xml.XPath;

namespace TalbeNia.Shared.Gadget
{
    public class PairTableGadget : TableGadgetBase
    {
        public PairTableGadget(DisplayRuleParser parser, Metric thisMetric)
            : base(parser, thisMetric)
        {
            ParseTableStructure();
            OnControlUIChangedEvent();
        }

        public override GadgetBase Clone()
        {
            // ParseTableStructure leaves the navigator on the last PairRow it visited and selects
            // with relative "./" paths, so the navigator is put back on the root before the copy
            // parses.
            _parser.CurrentNavigator = _rootXml;
            PairTableGadget gadget = new PairTableGadget(this._parser, this._thisMetric);
            gadget.ParentFrame = this.ParentFrame;
            return gadget;
        }

        protected override void ParseTableStructure()
        {
            // Index 0 of _columnInfos is the address column; ResetDataField and AddDummyDataRow
            // treat column index 0 separately because of this.
            _columnInfos.Add(new ColumnInfo(LocalText.GetInstance().GetAppText("Idiom_Address")));

            // column
            XPathNodeIterator nodeIterColumn = _parser.Select("./ns:Column");
            int columnCount = 0;
            foreach (XPathNavigator tempNav in nodeIterColumn)
            {
                // The relative selections below depend on the navigator being moved onto the
                // current Column first, and then onto each PairRow.
                _parser.CurrentNavigator = tempNav;
                int nameWidth = 0;
                if (tempNav.GetAttribute("NameWidth", "") != string.Empty)
                {
                    // Convert.ToInt16 throws on text that is not a number or lies outside
                    // -32768..32767; an absent attribute leaves the width at 0.
                    nameWidth = Convert.ToInt16(tempNav.GetAttribute("NameWidth", ""));
                }
                int valueWidth = 0;
                if (tempNav.GetAttribute("ValueWidth", "") != string.Empty)
                {
                    valueWidth = Convert.ToInt16(tempNav.GetAttribute("ValueWidth", ""));
                }

                // row in the column
                XPathNodeIterator nodeIterRow = _parser.Select("./ns:PairRow");
                int rowCount = 0;
                foreach (XPathNavigator tempNav2 in nodeIterRow)
                {
                    _parser.CurrentNavigator = tempNav2;
                    XPathNodeIterator tempNodeIter = _parser.Select("./ns:Name");
                    tempNodeIter.MoveNext();
                    string dataName = DisplayRuleParser.GetLocalizedValueFromNameElement(tempNodeIter.Current, _parser.CurrentMetric);
                    dataName = LocalText.GetInstance().GetDomainText(dataName);
                    ColumnInfo info = new ColumnInfo(dataName);

                    string tempString = tempNav2.GetAttribute("DisplayValueMetric", "");
                    if (tempString != string.Empty)
                    {
                        // A missing DisplayValueMetric attribute means the metric is shown;
                        // otherwise the text must parse as a boolean.
                        info.IsMetricShowed = Convert.ToBoolean(tempString);
                    }
                    else
                    {
                        info.IsMetricShowed = true;
                    }

                    info.ProtocolID = tempNav2.GetAttribute("ProtocolID", "");

                    // multi-byte support
                    tempNodeIter = _parser.Select("./ns:Value/ns:MultiValue");
                    if (tempNodeIter.Count > 0)
                    {
                        tempNodeIter.MoveNext();
                        info.MultiValue = Convert.ToInt16(tempNodeIter.Current.Value);
                    }

                    tempNodeIter = _parser.Select("./ns:Value/ns:Type");
                    if (tempNodeIter.Count > 0)
                    {
                        tempNodeIter.MoveNext();
                        info.Type = tempNodeIter.Current.Value;
                    }

                    // OriginalX is the Column index and OriginalY the row index within that
                    // Column: with two Columns of three and two PairRows, _columnInfos holds 1 + 5
                    // entries, and the first PairRow of the second Column gets (1, 0).
                    info.OriginalX = columnCount;
                    info.OriginalY = rowCount;
                    info.NameWidth = nameWidth;
                    info.Width = valueWidth;

                    _columnInfos.Add(info);

                    rowCount++;
                }

                columnCount++;
            }

            // add column & dummy data for design time test
            foreach (ColumnInfo info in _columnInfos)
            {
                // Column names come from the localized row names, and DataColumnCollection.Add
                // throws if two rows share a name.
                DataColumn dataColumn = new DataColumn(info.Name, typeof(object));
                _dataSourceTable.Columns.Add(dataColumn);
            }

            // With more than one valid device address, release builds add no placeholder row; with
            // none, the row is allocated for address -1.
            if (_validDeviceAddressRange.Count > 1)
            {
                Debug.Assert(false, "PairTableGadget should not have device address range.");
            }
            else if (_validDeviceAddressRange.Count == 1)
            {
                AddDummyDataRow(_validDeviceAddressRange[0]);
            }
            else
            {
                AddDummyDataRow(-1);
            }
        }

        public override void ResetDataField()
        {
            // Re-allocates every entity of row 0 for address -1, relying on the row created by
            // AddDummyDataRow; columnIndex advances in step with cols.
            int deviceAddress = -1;
            int columnIndex = 0;  // skip device select table column
            for (int cols = 0; cols < _columnInfos.Count; cols++ )
            {
                ColumnInfo columnInfo = (ColumnInfo)_columnInfos[cols];
                if (columnIndex == 0)
                {
                    // Select Row
                    _dataSourceTable.Rows[0][columnIndex] = string.Format("{0:D2}", -1);
                }
                else
                {
                    AllocateGadgetEntityForFoundDevice(deviceAddress, 0, columnIndex, columnInfo);
                }
                ++columnIndex;
            }
        }

        private void AddDummyDataRow(int address)
        {
            // One placeholder object per ColumnInfo makes the new row exactly as wide as the
            // DataTable's column list.
            List<object> newRow = new List<object>(_columnInfos.Count);
            for (int i = 0; i < _columnInfos.Count; ++i)
            {
                newRow.Add(new object());
            }

            _dataSourceTable.Rows.Add(newRow.ToArray());

            int columnIndex = 0;  // skip device select table column
            foreach (ColumnInfo columnInfo in _columnInfos)
            {
                if (columnIndex == 0)
                {
                    // Select Row
                    _dataSourceTable.Rows[0][columnIndex] = string.Format("{0:D2}", -1);
                }
                else
                {
                    AllocateGadgetEntityForFoundDevice(address, 0, columnIndex, columnInfo);
                }
                ++columnIndex;
            }
            // Listeners are notified only after every cell of the row has been set.
            OnGadgetChangedEvent();
        }
    }
}
