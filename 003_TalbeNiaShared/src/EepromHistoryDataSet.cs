/*
 * Defines the table and row types that hold an outdoor system's EEPROM history, one outdoor-style
 * table or indoor-style table per unit. EepromHistoryDataSet adds no tables of its own, so code
 * that fills it creates these tables and adds them. The outdoor table keeps every cell as a
 * string, and its row class exposes only some of the columns as properties. The indoor table keeps
 * integers and can be enumerated as typed rows. In both tables each row is one EEPROM page, and
 * the value order matches the column order.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace TalbeNia.Shared
{
    /// <summary>
    /// The EEPROM history of an outdoor system: a table per outdoor unit and per indoor unit.
    /// </summary>
    public class EepromHistoryDataSet : DataSet
    {
        /// <summary>
        /// One outdoor unit's history, one row per EEPROM page: the 5 common values, then the unit's
        /// 52 cells, all strings in this column order.
        /// </summary>
        public class EepromOutdoorDataTable : DataTable
        {
            /// <summary>
            /// The order of this array is the order positional Rows.Add fills values in. Inserting
            /// a name shifts every later value into the wrong column.
            /// </summary>
            private static readonly string[] _columnNames =
            {
                "Time", "TotalHP", "ErrorCode", "ErrorUnit", "CoolHeat",
                "OpMode", "Capa", "HP", "NumberofCom", "Fan",
                "Target_Freq_1", "Order_Freq_1", "Current_Freq_1", "Target_Freq_2", "Order_Freq_2", "Current_Freq_2",
                "Target_Freq_3", "Order_Freq_3", "Current_Freq_3", "High_Pressure", "Low_Pressure",
                "Discharge1", "Discharge2", "Discharge3", "CompTop1", "CompTop2", "CompTop3",
                "CompCurrent1", "CompCurrent2", "CompCurrent3", "_IPM1_Temp_", "_IPM2_Temp_", "_IPM3_Temp_",
                "_Outdoor_Temp_", "CondOut", "_LiquidTubeTemp_", "_Suction_Temp_", "EVI_In", "EVI_Out",
                "MainEEV", "EVIEEV", "HR_EEV", "Refri",
                "Comp1", "Comp2", "CCH1", "CCH2", "HotGas1", "HotGas2", "EEV", "MainCooling", "FourWay",
                "EVIBypass", "EVISol1", "EVISol2", "TestRunFinish", "Suction_Temp2"
            };

            public EepromOutdoorDataTable() : base("EepromOutdoor")
            {
                foreach (string name in _columnNames)
                {
                    // No default value is set, so a cell that is never filled holds DBNull.
                    Columns.Add(name, typeof(string));
                }
            }

            /// <summary>
            /// Reports EepromOutdoorRow as the row type, which DataTable uses when it creates
            /// arrays of rows.
            /// </summary>
            protected override Type GetRowType()
            {
                return typeof(EepromOutdoorRow);
            }

            /// <summary>
            /// Makes every row of this table an EepromOutdoorRow, so callers can cast any row to
            /// it.
            /// </summary>
            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new EepromOutdoorRow(builder);
            }
        }

        public class EepromOutdoorRow : DataRow
        {
            internal EepromOutdoorRow(DataRowBuilder builder) : base(builder)
            {
            }

            /// <summary>
            /// Each getter casts the cell straight to string, so reading a cell left as DBNull
            /// throws an InvalidCastException. Columns without a property here are read by name.
            /// </summary>
            public string NumberofCom { get { return (string)this["NumberofCom"]; } }
            public string Fan { get { return (string)this["Fan"]; } }
            public string Current_Freq_1 { get { return (string)this["Current_Freq_1"]; } }
            public string Current_Freq_2 { get { return (string)this["Current_Freq_2"]; } }
            public string High_Pressure { get { return (string)this["High_Pressure"]; } }
            public string Low_Pressure { get { return (string)this["Low_Pressure"]; } }
            public string Discharge1 { get { return (string)this["Discharge1"]; } }
            public string Discharge2 { get { return (string)this["Discharge2"]; } }
            public string _IPM1_Temp_ { get { return (string)this["_IPM1_Temp_"]; } }
            public string _IPM2_Temp_ { get { return (string)this["_IPM2_Temp_"]; } }
            public string _Outdoor_Temp_ { get { return (string)this["_Outdoor_Temp_"]; } }
            public string CondOut { get { return (string)this["CondOut"]; } }
            public string _LiquidTubeTemp_ { get { return (string)this["_LiquidTubeTemp_"]; } }
            public string _Suction_Temp_ { get { return (string)this["_Suction_Temp_"]; } }
        }

        /// <summary>
        /// One indoor unit's history, one row per EEPROM page: time, room, evaporator-in and
        /// evaporator-out temperatures, and the raw EEV byte.
        /// </summary>
        public class EepromIndoorDataTable : DataTable, IEnumerable<EepromIndoorRow>
        {
            public EepromIndoorDataTable() : base("EepromIndoor")
            {
                foreach (string name in new[] { "Time", "RoomTemp", "EvaIn", "EvaOut", "EEV" })
                {
                    // Integer columns make Rows.Add convert each value to int. A value that cannot
                    // be converted makes Rows.Add throw.
                    Columns.Add(name, typeof(int));
                }
            }

            public void AddEepromIndoorRow(int time, int roomTemp, int evaIn, int evaOut, int eev)
            {
                // Fills all five cells in column order, so rows added here never hold DBNull and
                // the int getters can always unbox them.
                Rows.Add(time, roomTemp, evaIn, evaOut, eev);
            }

            public IEnumerator<EepromIndoorRow> GetEnumerator()
            {
                // Cast succeeds for every row because NewRowFromBuilder creates only
                // EepromIndoorRow.
                return Rows.Cast<EepromIndoorRow>().GetEnumerator();
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            protected override Type GetRowType()
            {
                return typeof(EepromIndoorRow);
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new EepromIndoorRow(builder);
            }
        }

        public class EepromIndoorRow : DataRow
        {
            internal EepromIndoorRow(DataRowBuilder builder) : base(builder)
            {
            }

            /// <summary>
            /// The (int) unbox throws on a DBNull cell. Time and EEV have no property and are read
            /// by column name.
            /// </summary>
            public int RoomTemp { get { return (int)this["RoomTemp"]; } }
            public int EvaIn { get { return (int)this["EvaIn"]; } }
            public int EvaOut { get { return (int)this["EvaOut"]; } }
        }
    }
}
