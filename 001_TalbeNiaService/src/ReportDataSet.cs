/*
 * Builds report tables whose columns are all strings and whose rows come out as typed row classes.
 * TypedTable makes the columns in the order given to its constructor, and each report table
 * overrides NewRowFromBuilder so every row it creates is of its own row class. ReportDataSet
 * creates one table of each kind and adds them to Tables. The Add...Row helpers pass their values
 * by position, so their parameter order has to follow the constructor's column list. Site rows are
 * read through typed properties, while outdoor and indoor rows are read by column name.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;

namespace TalbeNia.Communication
{
    /// <summary>
    /// A DataTable of string columns whose rows are of type TRow; foreach over the table yields
    /// typed rows. Missing values read as "" because every column defaults to the empty string.
    /// </summary>
    public abstract class TypedTable<TRow> : DataTable, IEnumerable<TRow> where TRow : DataRow
    {
        /// <summary>
        /// The column order set here is the order Rows.Add fills values by position. A repeated
        /// name makes Columns.Add throw a DuplicateNameException.
        /// </summary>
        protected TypedTable(string tableName, params string[] columnNames)
            : base(tableName)
        {
            foreach (string columnName in columnNames)
            {
                // A row added with fewer values than there are columns gets this default in the
                // remaining cells.
                Columns.Add(columnName, typeof(string)).DefaultValue = string.Empty;
            }
        }

        /// <summary>
        /// Enumerates the live Rows collection, so changing the table during a foreach throws.
        /// </summary>
        public IEnumerator<TRow> GetEnumerator()
        {
            foreach (DataRow row in Rows)
            {
                // The cast works only because each derived table overrides NewRowFromBuilder to
                // build TRow. A subclass that skipped that override would throw an
                // InvalidCastException here.
                yield return (TRow)row;
            }
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        /// <summary>
        /// Reports TRow as the row type, which DataTable uses when it creates arrays of rows.
        /// </summary>
        protected override Type GetRowType()
        {
            return typeof(TRow);
        }
    }

    /// <summary>
    /// The report tables: site info rows from Projects\RuleScript\ReportDataSetTemplate.xml,
    /// outdoor and indoor unit rows added at run time by ReportDataService.
    /// </summary>
    public class ReportDataSet : DataSet
    {
        /// <summary>
        /// Tables are added in the order site, outdoor, indoor, so they sit at indexes 0, 1 and 2
        /// and can also be found by their table names.
        /// </summary>
        public ReportDataSet()
            : base("ReportDataSet")
        {
            SiteInfoTable = new SiteInfoTableDataTable();
            OutdoorInfoTable = new OutdoorInfoTableDataTable();
            IndoorInfoTable = new IndoorInfoTableDataTable();
            Tables.Add(SiteInfoTable);
            Tables.Add(OutdoorInfoTable);
            Tables.Add(IndoorInfoTable);
        }

        public SiteInfoTableDataTable SiteInfoTable { get; private set; }

        public OutdoorInfoTableDataTable OutdoorInfoTable { get; private set; }

        public IndoorInfoTableDataTable IndoorInfoTable { get; private set; }

        public class SiteInfoTableDataTable : TypedTable<SiteInfoTableRow>
        {
            public SiteInfoTableDataTable()
                : base("SiteInfoTable", "CategoryStringKey", "ItemStringKey", "ProtocolID", "Value")
            {
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new SiteInfoTableRow(builder);
            }
        }

        public class OutdoorInfoTableDataTable : TypedTable<OutdoorInfoTableRow>
        {
            public OutdoorInfoTableDataTable()
                : base("OutdoorInfoTable", "Address", "Model", "AddressNumber", "SerialNumber", "Location", "MainMicomVersion", "SubMicomVersion")
            {
            }

            public OutdoorInfoTableRow AddOutdoorInfoTableRow(string address, string model, string addressNumber, string serialNumber, string location, string mainMicomVersion, string subMicomVersion)
            {
                // Rows.Add builds the row through NewRowFromBuilder, so the returned DataRow is
                // already an OutdoorInfoTableRow. The arguments fill Address through
                // SubMicomVersion in column order.
                return (OutdoorInfoTableRow)Rows.Add(address, model, addressNumber, serialNumber, location, mainMicomVersion, subMicomVersion);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new OutdoorInfoTableRow(builder);
            }
        }

        public class IndoorInfoTableDataTable : TypedTable<IndoorInfoTableRow>
        {
            public IndoorInfoTableDataTable()
                : base("IndoorInfoTable", "Address", "SerialNumber", "Model")
            {
            }

            public IndoorInfoTableRow AddIndoorInfoTableRow(string address, string serialNumber, string model)
            {
                // Values go to Address, SerialNumber and Model by position, so the parameter order
                // has to stay the same as the column order.
                return (IndoorInfoTableRow)Rows.Add(address, serialNumber, model);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new IndoorInfoTableRow(builder);
            }
        }

        public class SiteInfoTableRow : DataRow
        {
            internal SiteInfoTableRow(DataRowBuilder builder)
                : base(builder)
            {
            }

            public string CategoryStringKey
            {
                // Convert.ToString turns a DBNull cell into "", so a cell with no value reads as
                // an empty string rather than throwing.
                get { return Convert.ToString(this["CategoryStringKey"]); }
                set { this["CategoryStringKey"] = value; }
            }

            public string ItemStringKey
            {
                get { return Convert.ToString(this["ItemStringKey"]); }
                set { this["ItemStringKey"] = value; }
            }

            public string ProtocolID
            {
                get { return Convert.ToString(this["ProtocolID"]); }
                set { this["ProtocolID"] = value; }
            }

            public string Value
            {
                get { return Convert.ToString(this["Value"]); }
                set { this["Value"] = value; }
            }
        }

        /// <summary>
        /// Its columns are read and written by name.
        /// </summary>
        public class OutdoorInfoTableRow : DataRow
        {
            internal OutdoorInfoTableRow(DataRowBuilder builder)
                : base(builder)
            {
            }
        }

        /// <summary>
        /// Its columns are read and written by name.
        /// </summary>
        public class IndoorInfoTableRow : DataRow
        {
            internal IndoorInfoTableRow(DataRowBuilder builder)
                : base(builder)
            {
            }
        }
    }
}
