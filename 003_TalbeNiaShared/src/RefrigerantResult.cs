/*
 * Averages stored history readings into one summary per outdoor unit and one per indoor unit. Each
 * table passed in fills the array slot with the same index. Every numeric field is summed over the
 * table's rows and then divided by the row count.
 */
using System;
using System.Collections.Generic;
using System.Globalization;

namespace TalbeNia.Shared
{
    public class RefrigerantResult
    {
        /// <summary>
        /// Fixed at four outdoor and 64 indoor slots; passing more tables than that throws
        /// IndexOutOfRangeException, and slots beyond the number of tables passed stay null.
        /// </summary>
        public OutdoorRefrigerantData[] _outdata = new OutdoorRefrigerantData[4];
        public IndoorRefrigerantData[] _indoorData = new IndoorRefrigerantData[64];

        /// <summary>
        /// Both lists are read in order, and a table's position in its list decides which array
        /// slot it fills.
        /// </summary>
        public RefrigerantResult(List<EepromHistoryDataSet.EepromOutdoorDataTable> outdoorData, List<EepromHistoryDataSet.EepromIndoorDataTable> indoorData)
        {
            for (int i = 0; i < outdoorData.Count; i++)
            {
                EepromHistoryDataSet.EepromOutdoorDataTable outTable = outdoorData[i];

                _outdata[i] = new OutdoorRefrigerantData();

                foreach (EepromHistoryDataSet.EepromOutdoorRow row in outTable.Rows)
                {
                    // The compressor count is assigned rather than summed, so the last row's value
                    // is what remains.
                    _outdata[i].CompCount   = int.Parse(row.NumberofCom);
                    // Outdoor cells arrive as text and are parsed with the invariant culture, so
                    // "12.5" reads as twelve and a half whatever the user's locale.
                    _outdata[i].Tdb         += Double.Parse(row._Outdoor_Temp_, CultureInfo.InvariantCulture);
                    _outdata[i].FanStep     += Double.Parse(row.Fan, CultureInfo.InvariantCulture);
                    _outdata[i].Pd          += Double.Parse(row.High_Pressure, CultureInfo.InvariantCulture);
                    _outdata[i].Ps          += Double.Parse(row.Low_Pressure, CultureInfo.InvariantCulture);
                    _outdata[i].Hz1         += Double.Parse(row.Current_Freq_1, CultureInfo.InvariantCulture);
                    _outdata[i].Hz2         += Double.Parse(row.Current_Freq_2, CultureInfo.InvariantCulture);
                    _outdata[i].Td1         += Double.Parse(row.Discharge1, CultureInfo.InvariantCulture);
                    _outdata[i].Td2         += Double.Parse(row.Discharge2, CultureInfo.InvariantCulture);
                    _outdata[i].Tipm1       += Double.Parse(row._IPM1_Temp_, CultureInfo.InvariantCulture);
                    _outdata[i].Tipm2       += Double.Parse(row._IPM2_Temp_, CultureInfo.InvariantCulture);
                    _outdata[i].Tliquid     += Double.Parse(row._LiquidTubeTemp_, CultureInfo.InvariantCulture);
                    _outdata[i].Tcondout    += Double.Parse(row.CondOut, CultureInfo.InvariantCulture);
                    _outdata[i].Ts          += Double.Parse(row._Suction_Temp_, CultureInfo.InvariantCulture);
                }

                // Sums become means here: two rows holding 30 and 34 give a sum of 64, then 32.
                _outdata[i].Tdb         /= outTable.Rows.Count;
                _outdata[i].FanStep     /= outTable.Rows.Count;
                _outdata[i].Pd          /= outTable.Rows.Count;
                _outdata[i].Ps          /= outTable.Rows.Count;
                _outdata[i].Hz1         /= outTable.Rows.Count;
                _outdata[i].Hz2         /= outTable.Rows.Count;
                _outdata[i].Tipm1       /= outTable.Rows.Count;
                _outdata[i].Tipm2       /= outTable.Rows.Count;
                _outdata[i].Td1         /= outTable.Rows.Count;
                _outdata[i].Td2         /= outTable.Rows.Count;
                _outdata[i].Tliquid     /= outTable.Rows.Count;
                _outdata[i].Tcondout    /= outTable.Rows.Count;
                _outdata[i].Ts          /= outTable.Rows.Count;
            }

            for (int i = 0; i < indoorData.Count; i++)
            {
                EepromHistoryDataSet.EepromIndoorDataTable inTabel = indoorData[i];

                _indoorData[i] = new IndoorRefrigerantData();

                // Indoor values are added as the rows hold them, with no parsing.
                foreach (EepromHistoryDataSet.EepromIndoorRow row in inTabel)
                {
                    _indoorData[i].Tdb          += row.RoomTemp;
                    _indoorData[i].Tevapin      += row.EvaIn;
                    _indoorData[i].Tevapout     += row.EvaOut;
                }

                // Same averaging as for outdoor units, over the indoor table's row count.
                _indoorData[i].Tdb          /= inTabel.Rows.Count;
                _indoorData[i].Tevapin      /= inTabel.Rows.Count;
                _indoorData[i].Tevapout     /= inTabel.Rows.Count;
            }
        }
    }
}
