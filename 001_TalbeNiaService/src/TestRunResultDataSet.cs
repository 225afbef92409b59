using System;
using System.Data;

namespace TalbeNia.Communication
{
    /// <summary>
    /// The test-run (auto start-up) result table, one row per inspect factor from
    /// Projects\RuleScript\TestRunResultDataSetTemplate.xml. The result columns "200" to "203"
    /// are the outdoor units at set addresses 0 to 3, the keys the result grid shows as Unit 1 to
    /// Unit 4; ReportOutdoorData.OutdoorAddr of those units is therefore 200 + set address.
    /// </summary>
    public class TestRunResultDataSet : DataSet
    {
        public TestRunResultDataSet()
            : base("TestRunResultDataSet")
        {
            TestRunResultTable = new TestRunResultTableDataTable();
            Tables.Add(TestRunResultTable);
        }

        public TestRunResultTableDataTable TestRunResultTable { get; private set; }

        public class TestRunResultTableDataTable : TypedTable<TestRunResultTableRow>
        {
            public TestRunResultTableDataTable()
                : base("TestRunResultTable", "InspectFactor", "200", "201", "202", "203")
            {
                // The order of the result grid's band: InspectFactor, 200-203, Visible, CanEdit,
                // ProtocolID.
                Columns.Add("Visible", typeof(bool)).DefaultValue = true;
                Columns.Add("CanEdit", typeof(bool)).DefaultValue = false;
                Columns.Add("ProtocolID", typeof(string)).DefaultValue = string.Empty;
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new TestRunResultTableRow(builder);
            }
        }

        public class TestRunResultTableRow : DataRow
        {
            internal TestRunResultTableRow(DataRowBuilder builder)
                : base(builder)
            {
            }

            public string InspectFactor
            {
                get { return Convert.ToString(this["InspectFactor"]); }
                set { this["InspectFactor"] = value; }
            }

            public string ProtocolID
            {
                get { return Convert.ToString(this["ProtocolID"]); }
            }

            public string _0
            {
                get { return Convert.ToString(this["200"]); }
                set { this["200"] = value; }
            }

            public string _1
            {
                get { return Convert.ToString(this["201"]); }
                set { this["201"] = value; }
            }

            public string _2
            {
                get { return Convert.ToString(this["202"]); }
                set { this["202"] = value; }
            }

            public string _3
            {
                get { return Convert.ToString(this["203"]); }
                set { this["203"] = value; }
            }
        }
    }
}
