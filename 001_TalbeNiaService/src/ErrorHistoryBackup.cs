/*
 * Turns logged history pages, each a byte array, into a tab-separated text report saved under an
 * .xls name. It can also keep a raw-data text log and fill DataTable rows. Initialize reads the
 * project key and version, opens the report writer and writes a header whose columns depend on the
 * project key. SaveEEPROMToExcel then goes through the pages using the same key checks, decodes
 * fixed byte offsets with the per-layout Write* helpers, and closes the writers.
 * ExtractOutdoorTables, ExtractIndoorTables and CalculateRefAvgEepromData always read the 488-byte
 * page layout, whatever the key. All output goes through the two shared StreamWriter fields and
 * uses the unit settings in ServiceManager.ConfigService.CurrentMetric.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Text;
using System.Collections.Generic;
using TalbeNia.Shared;
using TalbeNia.Shared.IO;

namespace TalbeNia.Service
{
    /// <summary>
    /// Keeps two writers open between calls, and a null field means that writer is closed. The
    /// Create methods only open a writer while its field is null, so a second Create call without a
    /// Close in between returns false, and later writes still go to the first file.
    /// </summary>
    public class ErrorHistoryBackup
    {
        /// <summary>
        /// Report writer shared by every Write* helper and by both header writers. None of the
        /// helpers checks it for null, so Initialize has to run before SaveEEPROMToExcel.
        /// SaveEEPROMToExcel sets it back to null through CloseExcelFile when it finishes.
        /// </summary>
        private StreamWriter _excelWriter;
        /// <summary>
        /// Raw-data log writer. Only CreateRawDataFile sets it, and SetBaseInfoToRawData and
        /// SaveRawdataToTxt write to it. CloseExcelFile also closes it, so saving the report ends
        /// any raw log that is open.
        /// </summary>
        private StreamWriter _rawdataWriter;

        /// <summary>
        /// Copied from the current project in Initialize and written into both headers as text. The
        /// layout branches read ServiceManager.CurrentProject.Key again on every call, so they
        /// follow a project change made after Initialize, but this copy does not.
        /// </summary>
        private string _modelKey;
        private string _version;

	    /// <summary>
	    /// Directory part of the report path, built in Initialize from the configured record folder
	    /// and the project's regional name.
	    /// </summary>
	    private string _savePath;
	    /// <summary>
	    /// Full report path, public so callers can find the file. It stays set after the writer is
	    /// closed, and only the next Initialize replaces it.
	    /// </summary>
	    public string fullPath;

        private List<EepromHistoryDataSet.EepromOutdoorDataTable> eepromOutTables = new List<EepromHistoryDataSet.EepromOutdoorDataTable>();

        /// <summary>
        /// Both writers start null, which is the state CreateExcelFile and CreateRawDataFile need
        /// before they will open a file.
        /// </summary>
        public ErrorHistoryBackup()
        {
            _excelWriter = null;
            _rawdataWriter = null;
        }

	    /// <summary>
	    /// Must run before SaveEEPROMToExcel, and again before any later save, because saving
	    /// closes the writer. The key and version are read first because SetBaseInfoToExcel writes
	    /// them into the header it produces.
	    /// </summary>
	    public void Initialize() {
		    this._modelKey = ServiceManager.CurrentProject.Key;
		    this._version = ServiceManager.ConfigService.Version;

		    // IOPath.GenerateErrorHistoryDirectory builds the folder from the configured record
		    // folder and the regional name. What it does with a missing folder is decided inside
		    // IOPath.
		    this._savePath = IOPath.GenerateErrorHistoryDirectory(ServiceManager.ConfigService.GetRecordFolderPath(), ServiceManager.CurrentProject.RegionalName);
		    // The folder and file name are joined with a literal backslash, so the path uses
		    // Windows separators. The file name comes from IOPath with the regional name, an "xls"
		    // extension, an "EEPROM" tag and a true flag.
		    this.fullPath = this._savePath + @"\" + IOPath.GenerateFileName(ServiceManager.CurrentProject.RegionalName, @"xls", "EEPROM", true);
		    // The bool result is ignored. If a report writer is already open, no new file is
		    // created and the header below is appended to the file that is already open.
		    CreateExcelFile(fullPath);
		    // The header goes out straight after opening, so it always comes before any data rows
		    // that SaveEEPROMToExcel appends.
		    SetBaseInfoToExcel();
	    }

        /// <summary>
        /// Opens the report in append mode, so an existing file at this path grows instead of being
        /// replaced. Encoding.Default depends on the runtime: the ANSI code page on .NET Framework,
        /// UTF-8 on .NET Core and later. The localized header labels are stored in that encoding.
        /// </summary>
        public bool CreateExcelFile(string filePath)
        {
            if (_excelWriter == null)
            {
                // The second argument, true, means append. If the path's folder does not exist,
                // the StreamWriter constructor throws DirectoryNotFoundException, and nothing here
                // catches it.
                _excelWriter = new StreamWriter(filePath, true, Encoding.Default);
                return true;
            }
            else
            {
                // No exception is thrown when a writer is already open. Only a debug message is
                // written, so callers have to check the false result themselves.
                Debug.WriteLine("EEPROM 엑셀파일을 생성할 수 없습니다.");
                return false;
            }
        }

        /// <summary>
        /// Opens the raw log in append mode with StreamWriter's default encoding, which is UTF-8
        /// without a byte order mark. The report writer uses a different encoding.
        /// </summary>
        public bool CreateRawDataFile(string filePath)
        {
            if (_rawdataWriter == null)
            {
                // After this succeeds, call SetBaseInfoToRawData once, then SaveRawdataToTxt for
                // each received packet.
                _rawdataWriter = new StreamWriter(filePath, true);
                return true;
            }
            else
            {
                // Returns false and keeps the log that is already open. Lines still go to the
                // earlier file until CloseRawDataFile or CloseExcelFile resets the field.
                Debug.WriteLine("EEPROM RawData파일을 생성할 수 없습니다.");
                return false;
            }
        }

        /// <summary>
        /// SaveEEPROMToExcel ends by calling this method, so a finished save always releases both
        /// writers. Any exception from Close is swallowed.
        /// </summary>
        public void CloseExcelFile()
        {
            try
            {
                // Nothing is done when the report writer is already null, even if a raw log is
                // still open. A raw-only session must be ended with CloseRawDataFile.
                if (_excelWriter != null)
                {
                    _excelWriter.Close();
                    // The raw-data file is opened only by CreateRawDataFile, so it may be absent.
                    _rawdataWriter?.Close();
                    // The fields are reset only after both Close calls succeed. That reset is what
                    // lets a later Initialize or CreateRawDataFile open new files.
                    _excelWriter = null;
                    _rawdataWriter = null;
                }
            }
            catch(Exception _e) { }

        }

        /// <summary>
        /// Closes only the raw log and leaves the report writer open. A second call does nothing
        /// because of the null check.
        /// </summary>
        public void CloseRawDataFile()
        {
            try
            {
                if (_rawdataWriter != null)
                {
                    _rawdataWriter.Close();
                    _rawdataWriter = null;
                }
            }
            catch(Exception _e) { }

        }

        /// <summary>
        /// Writes three key=value lines and a blank line at the top of the raw log. It must follow
        /// CreateRawDataFile. If the writer is still null, the NullReferenceException is caught and
        /// nothing is written.
        /// </summary>
        public void SetBaseInfoToRawData()
        {
            try
            {
                // Zero-padded date built by hand: month 3 and day 7 come out as 03 and 07, and the
                // year is padded to four digits. The time of day is not included.
                string date = string.Format("{0,4:D4}-{1,2:D2}-{2,2:D2}", DateTime.Now.Year, DateTime.Now.Month, DateTime.Now.Day);

                _rawdataWriter.WriteLine("ProtocolVersion="+_version);
                _rawdataWriter.WriteLine("ModelName="+_modelKey);
                _rawdataWriter.WriteLine("StartDateStamp="+date);
                _rawdataWriter.WriteLine("");
                
                // Flushing right away puts the header lines on disk before any packet lines, even
                // if the log is never closed properly.
                _rawdataWriter.Flush();
            }
            catch(Exception _e) { }
        }

        /// <summary>
        /// Called only from Initialize, just after the writer is opened, so it does no null check.
        /// The four WriteLine calls end with the writer's default "\r\n".
        /// </summary>
        private void SetBaseInfoToExcel()
       {

            _excelWriter.WriteLine("[Quavilor Electronics System Airconditioner Cycle Information]");
            _excelWriter.WriteLine("Model: "+_modelKey);
            _excelWriter.WriteLine("ProtocolVersion: " + _version);
            // Hours, minutes and seconds are separated by dots, not colons.
            _excelWriter.WriteLine("Save Time: " + DateTime.Now.ToString("yyyy-MM-dd HH.mm.ss"));
            _excelWriter.WriteLine("[Addional Information]");
            // Two bare carriage returns, not full line endings. The column header rows follow
            // immediately.
            _excelWriter.Write("\r\r");
            _excelWriter.Flush();

            // The column header comes after the base info so the data rows that SaveEEPROMToExcel
            // appends line up under it.
            SetDVMsInfoExcel();
        }

        /// <summary>
        /// Writes two header rows. The first row puts a unit label at the first column of each
        /// unit's block and pads the block with tabs. The second row gives one localized label per
        /// data column. The key checks must stay in the same order and use the same strings as in
        /// SaveEEPROMToExcel, because both methods pick the layout the same way. A key added in one
        /// place but not the other falls into the default layout there.
        /// </summary>
        private void SetDVMsInfoExcel()
        {
            // Exact, case-sensitive string comparison against the current project key. A key with
            // any other spelling or extra text falls through to the later branches.
            if (ServiceManager.CurrentProject.Key == "DVM S Eco 789HP")
            {
                // Every branch repeats this null check. When it fails, the branch writes no column
                // header at all, and the only output is the base info.
                if (this._excelWriter != null)
                {
                    // Five tabs skip the five shared columns: time, total HP, error code, error
                    // unit and cool/heat. WriteCommonData fills these in every data row.
                    this._excelWriter.Write("\t\t\t\t\t");
                    this._excelWriter.Write("[OutUnit1]");

                    // Tab padding after the outdoor label. Its length sets the column where the
                    // first indoor label lands.
                    for (int i = 0; i < 53; i++)
                    {
                        this._excelWriter.Write("\t");
                    }

                    // One label per indoor unit, numbered 1 to 64, each followed by four tabs.
                    // This matches the four cells WriteIndoorData writes for each unit.
                    for (int i = 1; i <= 64; i++)
                    {
                        _excelWriter.Write("[I/U" + i + "]");

                        for (int j = 0; j < 4; j++)
                        {
                            this._excelWriter.Write("\t");
                        }
                    }

                    // "\n" ends the label row. The second row starts in the same file position,
                    // and its first five labels line up with the five tabs above.
                    this._excelWriter.Write("\n");

                    // GetAppText and GetDomainText look up the same key in two different LocalText
                    // text sets. Each label is followed by a tab, so each one fills one column.
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("Backup_Abnormal_Time") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTotalHP") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_ErrorCode") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Backup_Abnormal_ErrorUnit") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Backup_Abnormal_CoolHeat") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_OpMode") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_Capa") + "\t");
                    // Some labels are fixed English text rather than LocalText lookups, so they
                    // stay the same in every language.
                    this._excelWriter.Write("HP\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("OutdoorUnitTotalComp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOutdoorFan") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTargetFreq1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOrderFreq1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCurrentFreq1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTargetFreq2") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOrderFreq2") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCurrentFreq2") + "\t");
                    // The third-compressor frequency labels are written as fixed text. They head
                    // the three cells WriteOutdoorData takes from bytes 11 to 13.
                    this._excelWriter.Write("Target Frequency3\t");
                    this._excelWriter.Write("Order Frequency3\t");
                    this._excelWriter.Write("Current Frequency3\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableHighPressure") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableLowPressure") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableDischarge1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableDischarge2") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableDischarge3") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompTop1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompTop2") + "\t");
                    this._excelWriter.Write("Top3\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompressorCurrent1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompressorCurrent2") + "\t");
                    this._excelWriter.Write("Comp3 Current\t");
                    // The three IPM labels head the cells WriteOutdoorData writes from bytes 30 to
                    // 32. Like the temperature columns around them, those are decoded as signed
                    // bytes.
                    this._excelWriter.Write("IPM1\t");
                    this._excelWriter.Write("IPM2\t");
                    this._excelWriter.Write("IPM3\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOutdoorTemp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCondOutTemp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableLiquidTubeTemp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableSuctionTemp1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableEVIIN") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableEVIOUT") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableMainEEV") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableEVIEEV") + "\t");
                    this._excelWriter.Write("HR EEV\t");
                    this._excelWriter.Write("Refri\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableComp1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableComp2") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorCCH1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorCCH2") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_HotGas1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_HotGas2") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_EEVValve") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_MainCooling") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_4Way") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_EVIBypass") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_EVISol1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_EVISol2") + "\t");
                    // Second-to-last outdoor label. The 52 outdoor labels in this row match the 52
                    // cells WriteOutdoorData writes for one outdoor block.
                    this._excelWriter.Write("TestRun Finish\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableSuctionTemp2") + "\t");

                    // Four labels for each of the 64 indoor units, in the order WriteIndoorData
                    // writes its cells: three temperatures and the value scaled by ten.
                    for (int i = 1; i <= 64; i++)
                    {
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_RoomTemp") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_EvaIn") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_EvaOut") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_EEV") + "\t");
                    }

                    // A bare "\r" ends the label row, and every data row written by
                    // SaveEEPROMToExcel ends the same way.
                    this._excelWriter.Write("\r");
                    // The flush puts the whole header on disk before any data row is built.
                    this._excelWriter.Flush();
                }
            }
            else if (ServiceManager.CurrentProject.Key == "EHS Mono Split")
            {
                // This layout has one outdoor block of 21 columns and one indoor block of 22,
                // matching WriteEHSMonoSplitOutdoorData and WriteEHSMonoSplitIndoorData.
                if (this._excelWriter != null)
                {
                    _excelWriter.Write("\t\t\t\t\t");
                    _excelWriter.Write("[OutUnit]");

                    // The outdoor label plus 21 tabs covers the 21 outdoor cells, so the indoor
                    // label lands on the first indoor column.
                    for (int i = 0; i < 21; i++)
                    {
                        _excelWriter.Write("\t");
                    }

                    _excelWriter.Write("[IndoorUnit]");

                    // Twenty-two tabs cover the 22 indoor cells written by
                    // WriteEHSMonoSplitIndoorData.
                    for (int i = 0; i < 22; i++)
                    {
                        _excelWriter.Write("\t");
                    }

                    this._excelWriter.Write("\n");

                    // The five shared labels come first, in the cell order WriteCommonData uses.
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("Backup_Abnormal_Time") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTotalHP") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_ErrorCode") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Backup_Abnormal_ErrorUnit") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Backup_Abnormal_CoolHeat") + "\t");
                    // From here to the main EEV label there are 21 outdoor labels, in
                    // WriteEHSMonoSplitOutdoorData's order: mode, power, byte 2, byte 3 as a
                    // temperature, byte 4 scaled by ten, then the remaining fields.
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_OpMode") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_Capa") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("TestRun_Factor_CurrentComp1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTargetDischarge") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOutdoorFan") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTargetFreq1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOrderFreq1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCurrentFreq1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableDischarge1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompTop1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableIPM1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOutdoorTemp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCondOutTemp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_EvaIn") + "\t");
                    // Tw1, Tw2 and the split/mono label head the cells from bytes 14 to 16. Those
                    // are an offset-by-55 temperature pair and a 0/1 mode byte.
                    this._excelWriter.Write("Tw1\t");
                    this._excelWriter.Write("Tw2\t");
                    this._excelWriter.Write("SPLIT/MONO\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableComp1") + "\t");
                    this._excelWriter.Write("BaseHeater\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("TestRun_Factor_4wayValve") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableMainEEV") + "\t");
                    // The 22 indoor labels start here. The evaporator-in and Tw labels appear
                    // again here because the indoor block has temperature cells of its own.
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_EvaIn") + "\t");
                    this._excelWriter.Write("Tw1\t");
                    this._excelWriter.Write("Tw2\t");
                    this._excelWriter.Write("Tw3\t");
                    this._excelWriter.Write("Tw4\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_WaterTankTemp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Indoor_SetTemp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("EHSMonoSplit_InverterPump") + "\t");
                    // Bit-flag columns begin near here. Each label heads one On/Off cell that
                    // WriteEHSMonoSplitIndoorData takes from a single bit of byte 10 or byte 11.
                    this._excelWriter.Write("FR On/OFF\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("EHSMonoSplit_FRControl") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_2Way") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_2Way2") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_3Way") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_OutingOperation") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Switch_HyrdoFlow") + "\t");
                    this._excelWriter.Write("Back up heater\t");
                    this._excelWriter.Write("Booster Heater\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_SolarPump") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_ExternalThermostat") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_ExternalThermostat2") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_WaterHeaterThermostat") + "\t");
                    this._excelWriter.Write("Thermo On/Off\t");
                    // Row terminator, the same bare "\r" that the data rows use.
                    this._excelWriter.Write("\r");
                    this._excelWriter.Flush();

                }
            }
            else if (ServiceManager.CurrentProject.Key == "EHS TDM Plus")
            {
                // This layout has one outdoor block of 24 columns and 16 indoor blocks of 24
                // columns each. That matches the 24 cells written by WriteEHSTDMOutdoorData and by
                // each WriteEHSTDMIndoorData call.
                if (this._excelWriter != null)
                {
                    _excelWriter.Write("\t\t\t\t\t");
                    _excelWriter.Write("[OutUnit]");

                    // Twenty-four tabs after the outdoor label cover its 24 cells.
                    for (int i = 0; i < 24; i++)
                    {
                        _excelWriter.Write("\t");
                    }

                    for (int i = 0; i < 16; i++)
                    {
                        // Indoor labels here are numbered from 0 to 15. Several other layouts
                        // number their unit labels from 1.
                        _excelWriter.Write("[IndoorUnit " + i + "]");

                        // Twenty-four tabs per indoor label keep each label above the first of
                        // that unit's 24 cells.
                        for (int j = 0; j < 24; j++)
                        {
                            _excelWriter.Write("\t");
                        }
                    }

                    this._excelWriter.Write("\n");

                    // Second row: the five shared labels, then 24 outdoor labels, then 24 labels
                    // for each of the 16 indoor units.
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("Backup_Abnormal_Time") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTotalHP") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_ErrorCode") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Backup_Abnormal_ErrorUnit") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Backup_Abnormal_CoolHeat") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_OpMode") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_Capa") + "\t");
                    // The outdoor labels follow WriteEHSTDMOutdoorData: mode, power, byte 3, byte
                    // 4 scaled by ten, three raw bytes, two pressures, temperatures, then five
                    // On/Off bits.
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("OutdoorUnitTotalComp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOutdoorFan") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTargetFreq1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOrderFreq1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCurrentFreq1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableHighPressure") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableLowPressure") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableDischarge1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompTop1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompressorCurrent1") + "\t");
                    this._excelWriter.Write("IPM1\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOutdoorTemp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCondOutTemp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableLiquidTubeTemp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableSuctionTemp1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableMainEEV") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableEVIEEV") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableComp1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_HotGas1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_4Way") + "\t");
                    this._excelWriter.Write("A2A Valve\t");
                    this._excelWriter.Write("TestRun Finish\t");

                    // The same 24 labels are written once per indoor unit, matching
                    // WriteEHSTDMIndoorData: temperatures, a scaled value, a mode, more
                    // temperatures, a raw byte and twelve On/Off bits.
                    for (int i = 0; i < 16; i++)
                    {
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_RoomTemp") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_EvaIn") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_EvaOut") + "\t");
                        // Fixed English EEV label. It heads the indoor byte 3 cell, which is
                        // multiplied by ten.
                        this._excelWriter.Write("EEV\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_OpMode") + "\t");
                        this._excelWriter.Write("Tw1\t");
                        this._excelWriter.Write("Tw2\t");
                        this._excelWriter.Write("Tw3\t");
                        this._excelWriter.Write("Tw4\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_WaterTankTemp") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Indoor_SetTemp") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("EHSMonoSplit_InverterPump") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_2Way") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_2Way2") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_3Way") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_OutingOperation") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Switch_HyrdoFlow") + "\t");
                        this._excelWriter.Write("Back up heater\t");
                        this._excelWriter.Write("Booster Heater\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_SolarPump") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_ExternalThermostat") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_ExternalThermostat2") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_WaterHeaterThermostat") + "\t");
                        this._excelWriter.Write("Thermo On/Off\t");
                    }

                    // Row terminator, the bare "\r" the data rows also use.
                    this._excelWriter.Write("\r");
                    this._excelWriter.Flush();
                }
            }
            else if (ServiceManager.CurrentProject.Key == "EHS HT 35kW")
            {
                // This layout has a 40-column outdoor block followed by 64 indoor blocks. Its
                // second row has 40 outdoor labels and 4 labels per indoor unit.
                if (this._excelWriter != null)
                {
                    _excelWriter.Write("\t\t\t\t\t");
                    _excelWriter.Write("[OutUnit]");

                    // Forty tabs after the outdoor label, matching the 40 cells
                    // WriteEHSHT35kWOutdoorData writes.
                    for (int i = 0; i < 40; i++)
                    {
                        _excelWriter.Write("\t");
                    }


                    for (int i = 0; i < 64; i++)
                    {
                        // Indoor labels are numbered from 0 to 63.
                        _excelWriter.Write("[IndoorUnit " + i + "]");

                        for (int j = 0; j < 24; j++)
                        {
                            _excelWriter.Write("\t");
                        }
                    }

                    this._excelWriter.Write("\n");


                    // Second row: the five shared labels, then the outdoor labels in
                    // WriteEHSHT35kWOutdoorData's cell order.
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("Backup_Abnormal_Time") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTotalHP") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_ErrorCode") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Backup_Abnormal_ErrorUnit") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Backup_Abnormal_CoolHeat") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_OpMode") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_Capa") + "\t");
                    // Fixed English HP label. It heads the cell for byte 3, which is written as a
                    // raw number.
                    this._excelWriter.Write("HP\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("OutdoorUnitTotalComp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOutdoorFan") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTargetFreq1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOrderFreq1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCurrentFreq1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTargetFreq2") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOrderFreq2") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCurrentFreq2") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableHighPressure") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableLowPressure") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableDischarge1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableDischarge2") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompTop1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompTop2") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompressorCurrent1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompressorCurrent2") + "\t");
                    this._excelWriter.Write("IPM1\t");
                    this._excelWriter.Write("IPM2\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOutdoorTemp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCondOutTemp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableLiquidTubeTemp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableSuctionTemp1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableEVIIN") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableEVIOUT") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableMainEEV") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableEVIEEV") + "\t");
                    // Refrigerant label. It heads the cell for byte 39, which is written as a raw
                    // number after the temperature and scaled-value cells.
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableRefrigerant") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableComp1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableComp2") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorCCH1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorCCH2") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_HotGas1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_4Way") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_EVIBypass") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_EVISol1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_EVISol2") + "\t");
                    this._excelWriter.Write("TestRun Finish\t");

                    // Four labels per indoor unit, matching the four signed temperature cells that
                    // WriteEHSHT35kWIndoorData writes from bytes 0 to 3.
                    for (int i = 0; i < 64; i++)
                    {
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Indoor_SetTemp") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_EvaIn") + "\t");
                        this._excelWriter.Write("Tw1\t");
                        this._excelWriter.Write("Tw2\t");
                    }

                    // Row terminator, the bare "\r" the data rows also use.
                    this._excelWriter.Write("\r");
                    this._excelWriter.Flush();
                }
            }
            else if (ServiceManager.CurrentProject.Key == "EHS HT HTU")
            {
                // This layout has an 18-column outdoor block and 16 indoor blocks of 20 columns.
                // That matches WriteEHSHTHTUOutdoorData and WriteEHSHTHTUIndoorData.
                if (this._excelWriter != null)
                {
                    _excelWriter.Write("\t\t\t\t\t");
                    _excelWriter.Write("[OutUnit]");

                    // Eighteen tabs cover the 18 outdoor cells.
                    for (int i = 0; i < 18; i++)
                    {
                        _excelWriter.Write("\t");
                    }

                    // Indoor labels are numbered from 1 to 16, and there is no space before the
                    // number.
                    for (int i = 1; i <= 16; i++)
                    {
                        _excelWriter.Write("[IndoorUnit"+i+"]");

                        // Twenty tabs per indoor label match the 20 cells of each
                        // WriteEHSHTHTUIndoorData call.
                        for (int j = 0; j < 20; j++)
                        {
                            _excelWriter.Write("\t");
                        }
                    }

                    this._excelWriter.Write("\n");

                    // Second row: the five shared labels, 18 outdoor labels, then 20 labels for
                    // each indoor unit.
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("Backup_Abnormal_Time") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTotalHP") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_ErrorCode") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Backup_Abnormal_ErrorUnit") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Backup_Abnormal_CoolHeat") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_OpMode") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_Capa") + "\t");
                    // This outdoor label set has no fan or second-compressor columns. The helper
                    // reads only bytes 0, 1, 3, 5 to 7, 14 to 18, 21, 24, 27, 30, 31, 33, 36, 40
                    // and 41.
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("OutdoorUnitTotalComp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTargetFreq1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOrderFreq1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCurrentFreq1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableHighPressure") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableLowPressure") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableDischarge1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompTop1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompressorCurrent1") + "\t");
                    this._excelWriter.Write("IPM1\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOutdoorTemp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCondOutTemp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableSuctionTemp1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableMainEEV") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableComp1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_4Way") + "\t");


                    // Twenty labels per unit, in WriteEHSHTHTUIndoorData's order: temperatures
                    // from bytes 1 and 2, byte 3 scaled, the mode from byte 4, four more
                    // temperatures, then twelve bit flags.
                    for (int i = 1; i <= 16; i++)
                    {
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_EvaIn") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_EvaOut") + "\t");
                        this._excelWriter.Write("EEV\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_OpMode") + "\t");
                        this._excelWriter.Write("Tw1\t");
                        this._excelWriter.Write("Tw2\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_WaterTankTemp") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Indoor_SetTemp") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_2Way") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_2Way2") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_3Way") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_OutingOperation") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Switch_HyrdoFlow") + "\t");
                        this._excelWriter.Write("Back up heater\t");
                        this._excelWriter.Write("Booster Heater\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_SolarPump") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_ExternalThermostat") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_ExternalThermostat2") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Hydro_WaterHeaterThermostat") + "\t");
                        this._excelWriter.Write("Thermo On/Off\t");
                    }

                    // Row terminator, the bare "\r" the data rows also use.
                    this._excelWriter.Write("\r");
                    this._excelWriter.Flush();
                }
            }
            else if(ServiceManager.CurrentProject.Key == "CAC Inverter")
            {
                // This layout has one outdoor block and 16 indoor blocks of 7 columns. It matches
                // WriteCACInverterOutdoorData and WriteCACInverterIndoorData.
                if (this._excelWriter != null)
                {
                    _excelWriter.Write("\t\t\t\t\t");
                    _excelWriter.Write("[OutUnit]");

                    // Tab padding after the outdoor label. Its length sets the column where the
                    // first indoor label lands.
                    for(int i=0;i<22;i++)
                    {
                        _excelWriter.Write("\t");
                    }

                    for (int i = 1; i <= 16; i++)
                    {
                        _excelWriter.Write("[IndoorUnit" + i + "]");

                        // Seven tabs per indoor label match the seven cells of each
                        // WriteCACInverterIndoorData call.
                        for (int j = 0; j < 7; j++)
                        {
                            _excelWriter.Write("\t");
                        }
                    }

                    this._excelWriter.Write("\n");

                    // Second row: the five shared labels, then 25 outdoor labels in the cell order
                    // of WriteCACInverterOutdoorData.
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("Backup_Abnormal_Time") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTotalHP") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_ErrorCode") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Backup_Abnormal_ErrorUnit") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Backup_Abnormal_CoolHeat") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_OpMode") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_Capa") + "\t");
                    // Two fan labels. They head the bytes 3 and 4 cells, which the outdoor helper
                    // multiplies by ten.
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOutdoorFan") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOutdoorFan2") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTargetFreq1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOrderFreq1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCurrentFreq1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableDischarge1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTargetDischarge") + "\t");
                    // Looked up with GetAppText, not GetDomainText, so this label comes from the
                    // other LocalText text set.
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("OutdoorTableCompTop1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("TestRun_Factor_CurrentComp1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableIPM1") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOutdoorTemp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCondOutTemp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableMainESCIN") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableMainESCOUT") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableMainEEV") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableMainESCEEV") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableComp1") + "\t");
                    this._excelWriter.Write("BaseHeater\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("TestRun_Factor_4wayValve") + "\t");
                    // The four protection labels at the end head the On/Off cells that come from
                    // bits 0x02, 0x04, 0x08 and 0x10 of outdoor byte 43.
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("Protect_Status_totalcurrent") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("Protect_Status_Discharge") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("Protect_Status_HighEvaTemp") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("Protect_Status_Frozen") + "\t");

                    // Seven labels per indoor unit, matching WriteCACInverterIndoorData: three
                    // temperatures, fan speed, set temperature, operation mode and a value scaled
                    // by ten.
                    for (int i = 1; i <= 16; i++)
                    {
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_RoomTemp") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_EvaIn") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_EvaOut") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Indoor_FanSpeed") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Indoor_SetTemp") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_OpMode") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_IndoorFanRpm") + "\t");
                    }

                    // Row terminator, the bare "\r" the data rows also use.
                    this._excelWriter.Write("\r");
                    this._excelWriter.Flush();
                }
            }
            else if(ServiceManager.CurrentProject.Key.Contains("DVM S Water"))
            {
                // The check above uses Contains, not equality, so every key that includes this
                // text uses the 488-byte layout with WriteWaterOutdoorData. Exact-key branches
                // earlier in the chain are tested first.
                if (this._excelWriter != null)
                {
                	// The five tabs cover the shared columns. Then four outdoor labels follow,
                	// each padded to 52 columns, matching the 52 cells of each
                	// WriteWaterOutdoorData call.
                	this._excelWriter.Write("\t\t\t\t\t");
                    this._excelWriter.Write("[OutUnit1]");
				    for(int i=0;i<52;i++)
				    {
				    	this._excelWriter.Write("\t");
				    }

				    this._excelWriter.Write("[OutUnit2]");
				    for(int i=0;i<52;i++)
				    {
				    	this._excelWriter.Write("\t");
				    }

                    this._excelWriter.Write("[OutUnit3]");
				    for(int i=0;i<52;i++)
				    {
				    	this._excelWriter.Write("\t");
				    }

                    this._excelWriter.Write("[OutUnit4]");
				    for(int i=0;i<52;i++)
				    {
				    	this._excelWriter.Write("\t");
				    }

				    // Sixty-four indoor labels, each spanning four columns, then 16 MCU labels
				    // each spanning three. They match WriteIndoorData and WriteMCUData.
				    for(int i=1;i<=64;i++)
				    {
				    	this._excelWriter.Write("[I/U"+i+"]");

				    	for(int j=0;j<4;j++)
				    	{
				    		this._excelWriter.Write("\t");
				    	}
				    }

				    // The MCU labels head the last 48 columns, filled by the 16 WriteMCUData calls
				    // at page bytes 440 to 487.
				    for(int i=1;i<=16;i++)
				    {
				    	this._excelWriter.Write("[MCU"+i+"]");

				    	for(int j=0;j<3;j++)
				    	{
				    		this._excelWriter.Write("\t");
				    	}
				    }
                    // "\n" ends the label row.
                    this._excelWriter.Write("\n");

                    // Second row: the five shared labels, then the 52 outdoor labels written four
                    // times, once per outdoor block.
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("Backup_Abnormal_Time") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTotalHP") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_ErrorCode") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Backup_Abnormal_ErrorUnit") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Backup_Abnormal_CoolHeat") + "\t");
					// This loop runs four times, once per outdoor block, so the label columns
					// repeat in step with SaveEEPROMToExcel's four WriteWaterOutdoorData calls.
					for(int i=0; i<4; i++)
					{
						this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_OpMode") + "\t");
						this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_Capa") + "\t");
						this._excelWriter.Write("HP\t");
						this._excelWriter.Write(LocalText.GetInstance().GetAppText("OutdoorUnitTotalComp") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOutdoorFan") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTargetFreq1") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOrderFreq1") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCurrentFreq1") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTargetFreq2") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOrderFreq2") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCurrentFreq2") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableHighPressure") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableLowPressure") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableDischarge1") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableDischarge2") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompTop1") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompTop2") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompressorCurrent1") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompressorCurrent2") + "\t");
	                    this._excelWriter.Write("IPM1\t");
	                    this._excelWriter.Write("IPM2\t");
	                    // A water temperature label takes the place the outdoor-temperature label
	                    // has in the default layout. It heads the cell decoded from byte 18.
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableWaterTemp") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCondOutTemp") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableLiquidTubeTemp") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableSuctionTemp1") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableEVIIN") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableEVIOUT") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableMainEEV") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableEVIEEV") + "\t");
	                    // The control-box label heads the byte 38 cell. WriteWaterOutdoorData
	                    // treats that byte as a signed temperature, while WriteOutdoorData writes
	                    // its byte 38 as a raw number.
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableControlBox") + "\t");
	                    this._excelWriter.Write("Refri\t");
	                    this._excelWriter.Write("CBox Fan Output\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableComp1") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableComp2") + "\t");
	                    this._excelWriter.Write("CBox Fan\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorCCH1") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorCCH2") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_HotGas1") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_HotGas2") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_EEVValve") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_MainCooling") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_4Way") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_2Way") + "\t");
	                    // Pump, flow switch and the valve labels around them head On/Off cells
	                    // taken from single bits of outdoor bytes 40 to 42.
	                    this._excelWriter.Write("Pump ON\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_FlowSwitch") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_EVIBypass") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_Liquidtube") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_EVISol1") + "\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_EVISol2") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorUnitHotGasValve") + "\t");
	                    this._excelWriter.Write("TestRun Finish\t");
	                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableSuctionTemp2") + "\t");
	                    
					}

					// Four indoor labels for each of the 64 units.
					for(int i=1; i<=64; i++)
					{
						this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_RoomTemp") + "\t");
						this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_EvaIn") + "\t");
						this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_EvaOut") + "\t");
						this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_EEV") + "\t");
					}

					// Three MCU labels for each of the 16 units: two signed temperatures and the
					// value WriteMCUData multiplies by ten.
					for(int i=1; i<=16; i++)
					{
					    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("MCUUnitDataSubCoolerInTemp") + "\t");
					    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("MCUUnitDataSubCoolerOutTemp") + "\t");
					    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("MCUUnitDataSubCoolEEV") + "\t");
					}

                    // Row terminator, the bare "\r" the data rows also use.
                    this._excelWriter.Write("\r");
                    this._excelWriter.Flush();
                }
            }
            else
            {
                // Every key not matched above lands here, unknown keys included. It is the same
                // 488-byte layout that ExtractOutdoorTables, ExtractIndoorTables and
                // CalculateRefAvgEepromData read.
                if (this._excelWriter != null)
                {
                    // Five tabs for the shared columns, then four outdoor labels padded to 52
                    // columns each.
                    this._excelWriter.Write("\t\t\t\t\t");
                    this._excelWriter.Write("[OutUnit1]");

                    for (int i = 0; i < 52; i++)
                    {
                        this._excelWriter.Write("\t");
                    }

                    this._excelWriter.Write("[OutUnit2]");

                    for (int i = 0; i < 52; i++)
                    {
                        this._excelWriter.Write("\t");
                    }

                    this._excelWriter.Write("[OutUnit3]");

                    for (int i = 0; i < 52; i++)
                    {
                        this._excelWriter.Write("\t");
                    }

                    this._excelWriter.Write("[OutUnit4]");

                    for (int i = 0; i < 52; i++)
                    {
                        this._excelWriter.Write("\t");
                    }


                    // Sixty-four indoor labels spanning four columns each, matching
                    // WriteIndoorData.
                    for (int i = 1; i <= 64; i++)
                    {
                        this._excelWriter.Write("[I/U" + i + "]");

                        for (int j = 0; j < 4; j++)
                        {
                            this._excelWriter.Write("\t");
                        }
                    }

                    // Sixteen MCU labels spanning three columns each, matching WriteMCUData.
                    for (int i = 1; i <= 16; i++)
                    {
                        this._excelWriter.Write("[MCU" + i + "]");

                        for (int j = 0; j < 3; j++)
                        {
                            this._excelWriter.Write("\t");
                        }
                    }
                    // "\n" ends the label row.
                    this._excelWriter.Write("\n");


                    // Second row: the five shared labels first, in WriteCommonData's order.
                    this._excelWriter.Write(LocalText.GetInstance().GetAppText("Backup_Abnormal_Time") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTotalHP") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_ErrorCode") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Backup_Abnormal_ErrorUnit") + "\t");
                    this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Backup_Abnormal_CoolHeat") + "\t");

                    // Fifty-two outdoor labels written once for each of the four outdoor blocks,
                    // matching the four WriteOutdoorData calls per page.
                    for (int i = 0; i < 4; i++)
                    {
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_OpMode") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_Capa") + "\t");
                        this._excelWriter.Write("HP\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetAppText("OutdoorUnitTotalComp") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOutdoorFan") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTargetFreq1") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOrderFreq1") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCurrentFreq1") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableTargetFreq2") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOrderFreq2") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCurrentFreq2") + "\t");
                        this._excelWriter.Write("Target Frequency3\t");
                        this._excelWriter.Write("Order Frequency3\t");
                        this._excelWriter.Write("Current Frequency3\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableHighPressure") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableLowPressure") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableDischarge1") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableDischarge2") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableDischarge3") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompTop1") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompTop2") + "\t");
                        this._excelWriter.Write("Top3\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompressorCurrent1") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCompressorCurrent2") + "\t");
                        this._excelWriter.Write("Comp3 Current\t");
                        this._excelWriter.Write("IPM1\t");
                        this._excelWriter.Write("IPM2\t");
                        this._excelWriter.Write("IPM3\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableOutdoorTemp") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableCondOutTemp") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableLiquidTubeTemp") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableSuctionTemp1") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableEVIIN") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableEVIOUT") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableMainEEV") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableEVIEEV") + "\t");
                        this._excelWriter.Write("HR EEV\t");
                        this._excelWriter.Write("Refri\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableComp1") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableComp2") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorCCH1") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorCCH2") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_HotGas1") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_HotGas2") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_EEVValve") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_MainCooling") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_4Way") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_EVIBypass") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_EVISol1") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Valve_EVISol2") + "\t");
                        this._excelWriter.Write("TestRun Finish\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("OutdoorTableSuctionTemp2") + "\t");
                    }

                    // Four indoor labels for each of the 64 indoor units.
                    for (int i = 1; i <= 64; i++)
                    {
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_RoomTemp") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_EvaIn") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_EvaOut") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("Idiom_EEV") + "\t");
                    }

                    // Three MCU labels for each of the 16 MCU units.
                    for (int i = 1; i <= 16; i++)
                    {
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("MCUUnitDataSubCoolerInTemp") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("MCUUnitDataSubCoolerOutTemp") + "\t");
                        this._excelWriter.Write(LocalText.GetInstance().GetDomainText("MCUUnitDataSubCoolEEV") + "\t");
                    }

                    // Row terminator, the bare "\r" the data rows also use.
                    this._excelWriter.Write("\r");
                    this._excelWriter.Flush();
                }

            }
        }

        /// <summary>
        /// Builds the five shared values for the table extractors. It reads the first eight bytes
        /// of the page directly, without using an offset. Unlike WriteCommonData, it does no unit
        /// conversion and adds no "Sec" suffix. A zero time is shown as "Ref".
        /// </summary>
        private string[] ExtractCommonData(byte[] thisPage)
        {
            
            int tmpValue;
            // Fixed size of five: time, total HP, error code, error unit and operation mode.
            // Callers put these in front of each table row.
            string[] commonValue = new string[5];
            
            // A time of 0xFFFF means no value and becomes "-".
            if(thisPage[0] == 0xff && thisPage[1] == 0xff)
            {
                commonValue[0] = "-";
            }
            else if(thisPage[0] == 0x00 && thisPage[1]==0x00)
            {
                // Both time bytes zero becomes "Ref". ExtractIndoorTables later parses this slot
                // as a number, and for "Ref" or "-" that parse fails, so the row's time stays 0.
                commonValue[0] = "Ref";
            }
            else
            {
                // Little-endian: low byte plus high byte times 256. For example, 0x2C and 0x01
                // give 44 + 256 = 300, written as "300".
                tmpValue = thisPage[0] + thisPage[1]*256;
                commonValue[0] = tmpValue.ToString();
            }

            if(thisPage[2] == 0xff && thisPage[3] == 0xff)
            {
                commonValue[1] = "-";
            }
            else
            {
                // Total HP is decoded the same little-endian way. Here it is the raw integer,
                // while WriteCommonData passes it through the Power unit setting.
                tmpValue = thisPage[2] + thisPage[3]*256;
                commonValue[1] = tmpValue.ToString();
            }

            if(thisPage[4] == 0xff && thisPage[5] == 0xff)
            {
                commonValue[2] = "-";
            }
            else
            {
                tmpValue = thisPage[4] + thisPage[5]*256;
                commonValue[2] = tmpValue.ToString();
            }

            // The error-unit byte is written as a raw number. Only 0xFF means no value here.
            if(thisPage[6] == 0xff)
            {
                commonValue[3] = "-";
            }
            else
            {
                commonValue[3] =  thisPage[6].ToString();
            }


            string opMode;
            // Operation mode: 0 Stop, 1 Cool, 2 Heat, 0x21 MainCool, 0x22 MainHeat. Any other
            // code, including 0xFF, becomes "-".
            switch(thisPage[7])
            {
                case 0x00:
                    opMode = "Stop";
                    break;
                case 0x01:
                    opMode = "Cool";
                    break;
                case 0x02:
                    opMode = "Heat";
                    break;
                case 0x21:
                    opMode = "MainCool";
                    break;
                case 0x22:
                    opMode = "MainHeat";
                    break;
                default:
                    opMode = "-";
                    break;
            }
            commonValue[4] = opMode;

            return commonValue;
        }

        /// <summary>
        /// Writes one tab-separated row per page and picks the byte layout by project key, using
        /// the same checks as SetDVMsInfoExcel. Each helper reads absolute indexes offset+k and
        /// does not change offset, so this method moves offset forward by each block's size. A page
        /// shorter than its layout throws IndexOutOfRangeException. Nothing here catches it, so the
        /// writer is left open. An empty list leaves only the header, which is then flushed and
        /// closed.
        /// </summary>
        public void SaveEEPROMToExcel(List<byte[]> dataList)
        {
            byte[] thisPage;
            int offset;

            // Page layout: 8 shared bytes, one 44-byte outdoor block, then 64 indoor blocks of 4
            // bytes, 308 bytes in all.
            if (ServiceManager.CurrentProject.Key == "DVM S Eco 789HP")
            {
                foreach (byte[] eachArray in dataList)
                {
                    thisPage = eachArray;
                    offset = 0;

                    // Every layout starts with the eight shared bytes at offset 0, so
                    // WriteCommonData always writes the first five cells of a row.
                    WriteCommonData(thisPage, offset, 8);
                    offset += 8; //8byte
                    WriteOutdoorData(thisPage, offset, 44);
                    offset += 44; //44byte

                    // Indoor blocks start at byte 52 and take 4 bytes each: unit 0 is at 52 and
                    // unit 63 at 304.
                    for (int i = 0; i < 64; i++)
                    {
                        WriteIndoorData(thisPage, offset, 4);

                        offset += 4;
                    }

                    // A bare "\r" ends each data row, the same terminator as the header rows.
                    _excelWriter.Write("\r");
                }
            }
            else if (ServiceManager.CurrentProject.Key == "EHS Mono Split")
            {
                // Page layout: 8 shared bytes, a 20-byte outdoor block at byte 8, and a 12-byte
                // indoor block at byte 28, 40 bytes in all.
                foreach (byte[] eachArray in dataList)
                {
                    thisPage = eachArray;
                    offset = 0;

                    WriteCommonData(thisPage, offset, 8);
                    offset += 8; //8byte
                    WriteEHSMonoSplitOutdoorData(thisPage, offset, 20);
                    offset += 20; //20byte
                    WriteEHSMonoSplitIndoorData(thisPage, offset, 12);
                    offset += 12;

                    _excelWriter.Write("\r");
                }
            }
            else if (ServiceManager.CurrentProject.Key == "EHS TDM Plus")
            {
                // Page layout: 8 shared bytes, a 44-byte outdoor block, and 16 indoor blocks of 16
                // bytes from byte 52, 308 bytes in all.
                foreach (byte[] eachArray in dataList)
                {
                    thisPage = eachArray;
                    offset = 0;

                    WriteCommonData(thisPage, offset, 8);
                    offset += 8; //8byte
                    WriteEHSTDMOutdoorData(thisPage, offset, 44);
                    offset += 44; //44byte

                    for (int i = 0; i < 16; i++)
                    {
                        // Each call reads up to offset+15, so the last unit, at byte 292, reaches
                        // byte 307.
                        WriteEHSTDMIndoorData(thisPage, offset, 16);

                        offset += 16;
                    }

                    _excelWriter.Write("\r");
                }
            }
            else if (ServiceManager.CurrentProject.Key == "EHS HT 35kW")
            {
                // Page layout: 8 shared bytes, a 44-byte outdoor block, and 64 indoor blocks of 4
                // bytes from byte 52, 308 bytes in all.
                foreach (byte[] eachArray in dataList)
                {
                    thisPage = eachArray;
                    offset = 0;

                    WriteCommonData(thisPage, offset, 8);
                    offset += 8; //8byte
                    // This helper takes no count. Offset still moves forward by the full 44 bytes,
                    // although the helper reads no further than offset+42.
                    WriteEHSHT35kWOutdoorData(thisPage, offset);
                    offset += 44; //44byte

                    for (int i = 0; i < 64; i++)
                    {
                        WriteEHSHT35kWIndoorData(thisPage, offset);

                        offset += 4;
                    }

                    _excelWriter.Write("\r");
                }
            }
            else if (ServiceManager.CurrentProject.Key == "EHS HT HTU")
            {
                // Page layout: 8 shared bytes, a 44-byte outdoor block, and 16 indoor blocks of 16
                // bytes from byte 52, 308 bytes in all.
                foreach (byte[] eachArray in dataList)
                {
                    thisPage = eachArray;
                    offset = 0;

                    WriteCommonData(thisPage, offset, 8);
                    offset += 8; //8byte
                    WriteEHSHTHTUOutdoorData(thisPage, offset);
                    offset += 44; //44byte

                    for (int i = 0; i < 16; i++)
                    {
                        WriteEHSHTHTUIndoorData(thisPage, offset);

                        offset += 16;
                    }

                    _excelWriter.Write("\r");
                }
            }
            else if(ServiceManager.CurrentProject.Key == "CAC Inverter")
            {
                // Page layout: 8 shared bytes, a 44-byte outdoor block, and 16 indoor blocks of 8
                // bytes from byte 52, 180 bytes in all.
                foreach (byte[] eachArray in dataList)
                {
                    thisPage = eachArray;
                    offset = 0;

                    WriteCommonData(thisPage, offset, 8);
                    offset += 8; //8byte
                    WriteCACInverterOutdoorData(thisPage, offset, 44);
                    offset += 44; //44byte

                    for (int i = 0; i < 16; i++)
                    {
                        WriteCACInverterIndoorData(thisPage, offset, 8);

                        offset += 8;
                    }

                    _excelWriter.Write("\r");
                }
            }
            else if (ServiceManager.CurrentProject.Key.Contains("DVM S Water"))
            {
                // Page layout: 8 shared bytes, four outdoor blocks of 44 bytes at 8, 52, 96 and
                // 140, 64 indoor blocks of 4 bytes from 184, and 16 MCU blocks of 3 bytes from
                // 440. That makes 488 bytes.
                foreach (byte[] eachArray in dataList)
                {
                    thisPage = eachArray;
                    offset = 0;

                    WriteCommonData(thisPage, offset, 8);
                    offset += 8; //8byte

                    // Four outdoor blocks are written even when the system has fewer outdoor
                    // units. Blocks whose bytes are all 0xFF show up mostly as "-" cells.
                    for (int i = 0; i < 4; i++)
                    {
                        WriteWaterOutdoorData(thisPage, offset, 44);
                        offset += 44; //44byte
                    }

                    for (int i = 0; i < 64; i++)
                    {
                        WriteIndoorData(thisPage, offset, 4);
                        offset += 4;
                    }

                    for (int i = 0; i < 16; i++)
                    {
                        // The MCU blocks come last. The final call reads bytes 485 to 487, so each
                        // page must be at least 488 bytes long.
                        WriteMCUData(thisPage, offset, 3);

                        offset += 3;
                    }

                    _excelWriter.Write("\r");
                }
            }
            else
            {
                // Default layout, the same 488 bytes as the branch above, decoded with
                // WriteOutdoorData instead of WriteWaterOutdoorData.
                foreach (byte[] eachArray in dataList)
                {
                    thisPage = eachArray;
                    offset = 0;

                    WriteCommonData(thisPage, offset, 8);
                    offset += 8; //8byte

                    for (int i = 0; i < 4; i++)
                    {
                        WriteOutdoorData(thisPage, offset, 44);
                        offset += 44; //44byte
                    }
                    

                    // Indoor blocks start at byte 184, which is 8 + 4 × 44. This is the same start
                    // offset ExtractIndoorTables uses.
                    for (int i = 0; i < 64; i++)
                    {
                        WriteIndoorData(thisPage, offset, 4);
                        offset += 4;
                    }

                    for (int i = 0; i < 16; i++)
                    {
                        WriteMCUData(thisPage, offset, 3);

                        offset += 3;
                    }

                    _excelWriter.Write("\r");
                
                }
            }
            
            // Flushes, then closes both writers and resets the fields. Calling this method again
            // without a new Initialize would throw NullReferenceException on the first Write.
            _excelWriter.Flush();
            CloseExcelFile();
        }

        /// <summary>
        /// Writes four cells, one per byte at offset to offset+3. Each is a signed temperature, or
        /// "-" when the byte is 0xFF.
        /// </summary>
        private void WriteEHSHT35kWIndoorData(byte[] thisPage, int offset)
        {
            string tmpStr;
            int tmpVal;

            if (thisPage[offset] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset];
                // The byte is read as 0 to 255 and values above 127 are turned negative. For
                // example, 0xF6 = 246 becomes 246 - 256 = -10.
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                // The value is treated as Celsius. It is converted only when the Temperature
                // setting is Fahrenheit; otherwise the number is written unchanged.
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 1] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 1];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 2] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 2];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 3] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 3];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
        }

        /// <summary>
        /// Writes 40 cells from one 44-byte outdoor block. It skips bytes 11 to 13, 20, 23, 26, 29
        /// and 38. The cell order matches this layout's header row.
        /// </summary>
        private void WriteEHSHT35kWOutdoorData(byte[] thisPage, int offset)
        {
            int tmpVal;
            string tmpStr;

            // The mode byte is decoded by GetOutdoorModeStringValue. Codes above 0x16 come back as
            // "-".
            tmpStr = GetOutdoorModeStringValue(thisPage, offset);
            _excelWriter.Write(tmpStr + "\t");

            if (thisPage[offset + 1] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Power is a single unscaled byte. With the Btu or tons setting it goes through
                // Metric.Convert from kW; otherwise the number is written as is.
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Power, thisPage[offset + 1]);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 2] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Capacity byte, converted from kW when the CoolingCapa setting is Btu or tons.
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.CoolingCapa, thisPage[offset + 2]);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 3] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 3].ToString() + "\t");
            }

            if (thisPage[offset + 4] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Scaled by ten, so a byte of 42 is written as 420. The highest value, 254, gives
                // 2540.
                tmpVal = thisPage[offset + 4] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }

            if (thisPage[offset + 5] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 5].ToString() + "\t");
            }
            if (thisPage[offset + 6] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 6].ToString() + "\t");
            }
            if (thisPage[offset + 7] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 7].ToString() + "\t");
            }
            if (thisPage[offset + 8] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 8].ToString() + "\t");
            }
            if (thisPage[offset + 9] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 9].ToString() + "\t");
            }
            if (thisPage[offset + 10] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 10].ToString() + "\t");
            }

            double tmpCalVal;
            // Sixteen-bit little-endian value divided by ten. For example, 0xC8 and 0x00 give 200,
            // then 20.0. Only both bytes equal to 0xFF means missing, so 0xFF and 0x00 still
            // decode to 25.5.
            if (thisPage[offset + 14] == 0xff && thisPage[offset + 15] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 14] + thisPage[offset + 15] * 256;
                tmpCalVal = (double)tmpVal / 10;
                // The decoded number is passed as MPa, and it is converted only when the Pressure
                // setting is psi or psia.
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Pressure, tmpCalVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 16] == 0xff && thisPage[offset + 17] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 16] + thisPage[offset + 17] * 256;
                tmpCalVal = (double)tmpVal / 10;
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Pressure, tmpCalVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 18] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Single unsigned byte treated as Celsius. There is no sign handling here, so 0xF6
                // is passed on as 246.
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 18]);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 19] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 19]);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 21] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 21]);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 22] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 22]);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 24] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Bytes 24 and 25 are written as plain numbers, with no unit conversion or
                // scaling.
                _excelWriter.Write(thisPage[offset + 24].ToString() + "\t");
            }
            if (thisPage[offset + 25] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 25].ToString() + "\t");
            }

            if (thisPage[offset + 27] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 27]);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 28] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 28]);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 30] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // The (sbyte) cast reads the byte as signed right away, so 0xF6 becomes -10. Bytes
                // 30 to 35 all go through this path before unit conversion.
                tmpVal = (sbyte)thisPage[offset + 30];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 31] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = (sbyte)thisPage[offset + 31];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 32] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = (sbyte)thisPage[offset + 32];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 33] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = (sbyte)thisPage[offset + 33];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 34] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = (sbyte)thisPage[offset + 34];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 35] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = (sbyte)thisPage[offset + 35];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 36] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Bytes 36 and 37 are multiplied by ten the same way as byte 4.
                tmpVal = thisPage[offset + 36] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }
            if (thisPage[offset + 37] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 37] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }

            if (thisPage[offset + 39] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 39].ToString() + "\t");
            }

            // Each bit test writes its own On/Off cell. Byte 40 uses bits 0x02, 0x04, 0x20 and
            // 0x40. For example, 0x06 gives On, On, Off, Off.
            if ((thisPage[offset + 40] & 0x02) == 0x02)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 40] & 0x04) == 0x04)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 40] & 0x20) == 0x20)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 40] & 0x40) == 0x40)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            // From byte 41 only bits 0x01 and 0x10 are written here. WriteOutdoorData also writes
            // bits 0x02, 0x04 and 0x08.
            if ((thisPage[offset + 41] & 0x01) == 0x01)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 41] & 0x10) == 0x10)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            // Byte 42 gives four cells, from bits 0x01, 0x08, 0x10 and 0x80, and these are the
            // last cells of the block.
            if ((thisPage[offset + 42] & 0x01) == 0x01)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 42] & 0x08) == 0x08)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 42] & 0x10) == 0x10)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 42] & 0x80) == 0x80)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
        }

        /// <summary>
        /// Writes 20 cells from one 16-byte indoor block. It starts at byte 1, and bytes 0, 7, 8
        /// and 11 to 13 are not read.
        /// </summary>
        private void WriteEHSHTHTUIndoorData(byte[] thisPage, int offset)
        {
            string tmpStr;
            int tmpVal;
            
            if (thisPage[offset + 1] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Same signed conversion as the other indoor helpers: 0xF6 becomes -10 before the
                // Celsius value is converted.
                tmpVal = thisPage[offset + 1];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 2] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 2];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 3] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Scaled by ten: 35 becomes 350.
                tmpVal = thisPage[offset + 3] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }

            if (thisPage[offset + 4] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // The mode checks run in order and the first match wins. For example, 0x05 matches
                // 0x01 and gives the heat text, and 0x08 gives the fan text. A byte with none of
                // the tested bits set gives "-".
                tmpVal = thisPage[offset + 4];
                tmpStr = "-";
                if ((tmpVal & 0x01) == 0x01) { tmpStr = LocalText.GetInstance().GetDomainText("Idiom_OpHeat"); }
                else if((tmpVal & 0x02) == 0x02){ tmpStr = LocalText.GetInstance().GetDomainText("Idiom_OpCool"); }
                else if((tmpVal & 0x06) == 0x06){ tmpStr = LocalText.GetInstance().GetDomainText("Idiom_OpDry"); }
                else if((tmpVal & 0x08) == 0x08){ tmpStr = LocalText.GetInstance().GetDomainText("Idiom_OpFan"); }
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 5] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 5];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 6] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 6];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 9] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 9];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 10] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 10];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }


            // Twelve flag cells: eight from the bits of byte 14, lowest bit first, then four from
            // the low bits of byte 15. A set bit writes On and a clear bit writes Off.
            if ((thisPage[offset + 14] & 0x01) == 0x01)
            {
                _excelWriter.Write("On\t");
            }
            else if ((thisPage[offset + 14] & 0x01) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }

            if ((thisPage[offset + 14] & 0x02) == 0x02)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 14] & 0x02) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 14] & 0x04) == 0x04)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 14] & 0x04) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 14] & 0x08) == 0x08)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 14] & 0x08) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 14] & 0x10) == 0x10)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 14] & 0x10) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 14] & 0x20) == 0x20)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 14] & 0x20) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 14] & 0x40) == 0x40)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 14] & 0x40) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 14] & 0x80) == 0x80)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 14] & 0x80) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            // Only the four low bits of byte 15 are written, which finishes the 20-cell block.
            if ((thisPage[offset + 15] & 0x01) == 0x01)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 15] & 0x01) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 15] & 0x02) == 0x02)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 15] & 0x02) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 15] & 0x04) == 0x04)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 15] & 0x04) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 15] & 0x08) == 0x08)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 15] & 0x08) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }

        }

        /// <summary>
        /// Writes 18 cells from one 44-byte outdoor block. It reads bytes 0, 1, 3, 5 to 7, 14 to
        /// 18, 21, 24, 27, 30, 31, 33, 36, 40 and 41.
        /// </summary>
        private void WriteEHSHTHTUOutdoorData(byte[] thisPage, int offset)
        {
            int tmpVal;
            string tmpStr;

            tmpStr = GetOutdoorModeStringValue(thisPage, offset);
            _excelWriter.Write(tmpStr + "\t");

            if (thisPage[offset + 1] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Power, thisPage[offset + 1]);
                _excelWriter.Write(tmpStr + "\t");
            }

            // Byte 2, the capacity byte in other layouts, is skipped. The next cell comes from
            // byte 3, written as a raw number.
            if (thisPage[offset + 3] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 3].ToString() + "\t");
            }

            if (thisPage[offset + 5] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 5].ToString() + "\t");
            }
            if (thisPage[offset + 6] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 6].ToString() + "\t");
            }
            if (thisPage[offset + 7] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 7].ToString() + "\t");
            }

            double tmpCalVal;
            // Sixteen-bit little-endian pressure divided by ten. It is written as "-" only when
            // both bytes are 0xFF.
            if (thisPage[offset + 14] == 0xff && thisPage[offset + 15] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 14] + thisPage[offset + 15] * 256;
                tmpCalVal = (double)tmpVal / 10;
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Pressure, tmpCalVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 16] == 0xff && thisPage[offset + 17] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {   
                tmpVal = thisPage[offset + 16] + thisPage[offset + 17] * 256;
                tmpCalVal = (double)tmpVal / 10;
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Pressure, tmpCalVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 18] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 18]);
                _excelWriter.Write(tmpStr + "\t");
            }
            
            if (thisPage[offset + 21] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 21]);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 24] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 24].ToString() + "\t");
            }

            if (thisPage[offset + 27] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 27]);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 30] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // The sbyte cast makes values from 0x80 upward negative: 0xEC becomes -20.
                tmpVal = (sbyte)thisPage[offset + 30];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 31] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = (sbyte)thisPage[offset + 31];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 33] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = (sbyte)thisPage[offset + 33];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 36] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 36] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }
            
            // The last two cells come from bit 0x02 of byte 40 and bit 0x10 of byte 41.
            if ((thisPage[offset + 40] & 0x02) == 0x02)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }

            if ((thisPage[offset + 41] & 0x10) == 0x10)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
        }

        /// <summary>
        /// Writes 24 cells from one 16-byte indoor block. Bytes 0 to 11 become numbers or a mode,
        /// and bytes 14 and 15 become twelve flags. Bytes 12 and 13 are not read.
        /// </summary>
        private void WriteEHSTDMIndoorData(byte[] thisPage, int offset, int count)
        {
            string tmpStr;
            int tmpVal;

            if (thisPage[offset] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 1] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 1];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            
            if (thisPage[offset + 2] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 2];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 3] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Byte 3 is multiplied by ten, like the EEV-style columns in the other indoor
                // helpers.
                tmpVal = thisPage[offset + 3] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }

            if (thisPage[offset + 4] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // The mode bits are tested in the same order as in WriteEHSHTHTUIndoorData, so the
                // lowest set bit decides the text. For example, 0x09 gives the heat text.
                tmpVal = thisPage[offset + 4];
                tmpStr = "-";
                if ((tmpVal & 0x01) == 0x01) { tmpStr = LocalText.GetInstance().GetDomainText("Idiom_OpHeat"); }
                else if ((tmpVal & 0x02) == 0x02) { tmpStr = LocalText.GetInstance().GetDomainText("Idiom_OpCool"); }
                else if ((tmpVal & 0x06) == 0x06) { tmpStr = LocalText.GetInstance().GetDomainText("Idiom_OpDry"); }
                else if ((tmpVal & 0x08) == 0x08) { tmpStr = LocalText.GetInstance().GetDomainText("Idiom_OpFan"); }
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 5] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 5];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 6] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 6];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            
            if (thisPage[offset + 7] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Bytes 7 to 10 are more signed temperatures: 0xFB becomes -5.
                tmpVal = thisPage[offset + 7];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 8] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 8];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 9] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 9];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 10] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 10];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 11] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Byte 11 is written as a raw number with no conversion.
                _excelWriter.Write(thisPage[offset + 11].ToString() + "\t");
            }

            // Twelve On/Off cells: eight from byte 14 starting at bit 0x01, then four from the low
            // bits of byte 15.
            if ((thisPage[offset + 14] & 0x01) == 0x01)
            {
                _excelWriter.Write("On\t");
            }
            else if ((thisPage[offset + 14] & 0x01) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }

            if ((thisPage[offset + 14] & 0x02) == 0x02)
            {
                _excelWriter.Write("On\t");
            }
            else if ((thisPage[offset + 14] & 0x02) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 14] & 0x04) == 0x04)
            {
                _excelWriter.Write("On\t");
            }
            else if ((thisPage[offset + 14] & 0x04) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 14] & 0x08) == 0x08)
            {
                _excelWriter.Write("On\t");
            }
            else if ((thisPage[offset + 14] & 0x08) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 14] & 0x10) == 0x10)
            {
                _excelWriter.Write("On\t");
            }
            else if ((thisPage[offset + 14] & 0x10) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 14] & 0x20) == 0x20)
            {
                _excelWriter.Write("On\t");
            }
            else if ((thisPage[offset + 14] & 0x20) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 14] & 0x40) == 0x40)
            {
                _excelWriter.Write("On\t");
            }
            else if ((thisPage[offset + 14] & 0x40) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 14] & 0x80) == 0x80)
            {
                _excelWriter.Write("On\t");
            }
            else if ((thisPage[offset + 14] & 0x80) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 15] & 0x01) == 0x01)
            {
                _excelWriter.Write("On\t");
            }
            else if ((thisPage[offset + 15] & 0x01) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 15] & 0x02) == 0x02)
            {
                _excelWriter.Write("On\t");
            }
            else if ((thisPage[offset + 15] & 0x02) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 15] & 0x04) == 0x04)
            {
                _excelWriter.Write("On\t");
            }
            else if ((thisPage[offset + 15] & 0x04) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 15] & 0x08) == 0x08)
            {
                _excelWriter.Write("On\t");
            }
            else if ((thisPage[offset + 15] & 0x08) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }

        }

        /// <summary>
        /// Writes 24 cells from a 44-byte outdoor block. The mode switch below is the same table as
        /// GetOutdoorModeStringValue, so a new mode code must be added in every copy.
        /// </summary>
        private void WriteEHSTDMOutdoorData(byte[] thisPage, int offset, int count)
        {
            int tmpVal;
            string tmpStr;
            switch (thisPage[offset])
            {
                case 0x00:
                    tmpStr = "Stop";
                    break;
                case 0x01:
                    tmpStr = "Safety";
                    break;
                case 0x02:
                    tmpStr = "Normal";
                    break;
                case 0x03:
                    tmpStr = "Balance";
                    break;
                case 0x04:
                    tmpStr = "Recovery";
                    break;
                case 0x05:
                    tmpStr = "Deice";
                    break;
                case 0x06:
                    tmpStr = "CompDown";
                    break;
                case 0x07:
                    tmpStr = "Prohibit";
                    break;
                case 0x08:
                    tmpStr = "Line Jig";
                    break;
                case 0x09:
                    tmpStr = "PCB Jig";
                    break;
                case 0x0A:
                    tmpStr = "Test";
                    break;
                case 0x0B:
                    tmpStr = "Charge";
                    break;
                case 0x0C:
                    tmpStr = "PumpDown";
                    break;
                case 0x0D:
                    tmpStr = "PumpOut";
                    break;
                case 0x0E:
                    tmpStr = "Vaccum";
                    break;
                case 0x0F:
                    tmpStr = "CaloyJig";
                    break;
                case 0x10:
                    tmpStr = "PumpDownStop";
                    break;
                case 0x11:
                    tmpStr = "Sub Stop";
                    break;
                case 0x12:
                    tmpStr = "CheckPipe";
                    break;
                case 0x13:
                    tmpStr = "CheckRef";
                    break;
                case 0x14:
                    tmpStr = "FTP Jig";
                    break;
                case 0x15:
                    tmpStr = "NonStopHeatCoolChange";
                    break;
                case 0x16:
                    tmpStr = "AutoInspect";
                    break;
                default:
                    tmpStr = "-";
                    break;
            }

            _excelWriter.Write(tmpStr + "\t");

            if (thisPage[offset + 1] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Power byte, converted from kW only for the Btu or tons setting.
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Power, thisPage[offset + 1]);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 3] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Byte 2 is skipped. Byte 3 is written raw, and byte 4 follows multiplied by ten.
                _excelWriter.Write(thisPage[offset + 3].ToString() + "\t");
            }

            if (thisPage[offset + 4] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 4] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }

            if (thisPage[offset + 5] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 5].ToString() + "\t");
            }
            if (thisPage[offset + 6] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 6].ToString() + "\t");
            }
            if (thisPage[offset + 7] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 7].ToString() + "\t");
            }

            double tmpCalVal;
            if (thisPage[offset + 14] == 0xff && thisPage[offset + 15] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Little-endian 16-bit pressure divided by ten, for example 0x2C and 0x01 give
                // 300, then 30.0. Only when both bytes are 0xFF is it written as "-".
                tmpVal = thisPage[offset + 14] + thisPage[offset + 15] * 256;
                tmpCalVal = (double)tmpVal / 10;
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Pressure, tmpCalVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 16] == 0xff && thisPage[offset + 17] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 16] + thisPage[offset + 17] * 256;
                tmpCalVal = (double)tmpVal / 10;
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Pressure, tmpCalVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 18] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Bytes 18, 21 and 27 are unsigned temperatures: the byte is passed to the Celsius
                // conversion without sign handling.
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 18]);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 21] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 21]);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 24] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 24].ToString() + "\t");
            }

            if (thisPage[offset + 27] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 27]);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 30] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // This helper reads the byte as an int, not through an sbyte cast, so values from
                // 128 to 254 are made negative by subtracting 256.
                tmpVal = thisPage[offset + 30];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 31] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 31];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 32] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 32];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 33] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 33];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 36] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Bytes 36 and 37 are written multiplied by ten.
                tmpVal = thisPage[offset + 36] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }
            if (thisPage[offset + 37] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 37] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }

            // Five flag cells: bit 0x02 of byte 40, bits 0x01 and 0x10 of byte 41, and bits 0x01
            // and 0x80 of byte 42.
            if ((thisPage[offset + 40] & 0x02) == 0x02)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }

            if ((thisPage[offset + 41] & 0x01) == 0x01)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 41] & 0x10) == 0x10)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }

            if ((thisPage[offset + 42] & 0x01) == 0x01)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }

            
            if ((thisPage[offset + 42] & 0x80) == 0x80)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
        }

        /// <summary>
        /// Writes three cells for one MCU block: two signed temperatures from bytes 0 and 1, and
        /// byte 2 multiplied by ten. Each is "-" when its byte is 0xFF.
        /// </summary>
        private void WriteMCUData(byte[] thisPage, int offset, int count)
        {
            string tmpStr;
            int tmpVal;

            if (thisPage[offset] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 1] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 1];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            
            if (thisPage[offset + 2] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Byte 2 is scaled: 12 becomes 120.
                tmpVal = thisPage[offset + 2] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }
        }

        /// <summary>
        /// Writes four cells for one 4-byte indoor block: three signed Celsius temperatures, then
        /// byte 3 multiplied by ten. A 0xFF byte becomes "-".
        /// </summary>
        private void WriteIndoorData(byte[] thisPage, int offset, int count)
        {
            string tmpStr;
            int tmpVal;

            if (thisPage[offset] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Two's-complement conversion: a byte above 127 has 256 subtracted, so 0xFE
                // becomes -2.
                tmpVal = thisPage[offset];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 1] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 1];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            
            if (thisPage[offset + 2] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 2];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 3] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Byte 3 is written multiplied by ten, so 0x1E (30) becomes 300. It gets no unit
                // conversion.
                tmpVal = thisPage[offset + 3] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }
        }

        /// <summary>
        /// Writes 52 cells from one 44-byte outdoor block. Several bytes give several cells: the
        /// two pressure bytes give one cell each pair, and bytes 40 to 42 give thirteen flag cells.
        /// </summary>
        private void WriteOutdoorData(byte[] thisPage, int offset, int count)
        {
            int tmpVal;
            string tmpStr;
            switch (thisPage[offset])
            {
                case 0x00:
                    tmpStr = "Stop";
                    break;
                case 0x01:
                    tmpStr = "Safety";
                    break;
                case 0x02:
                    tmpStr = "Normal";
                    break;
                case 0x03:
                    tmpStr = "Balance";
                    break;
                case 0x04:
                    tmpStr = "Recovery";
                    break;
                case 0x05:
                    tmpStr = "Deice";
                    break;
                case 0x06:
                    tmpStr = "CompDown";
                    break;
                case 0x07:
                    tmpStr = "Prohibit";
                    break;
                case 0x08:
                    tmpStr = "Line Jig";
                    break;
                case 0x09:
                    tmpStr = "PCB Jig";
                    break;
                case 0x0A:
                    tmpStr = "Test";
                    break;
                case 0x0B:
                    tmpStr = "Charge";
                    break;
                case 0x0C:
                    tmpStr = "PumpDown";
                    break;
                case 0x0D:
                    tmpStr = "PumpOut";
                    break;
                case 0x0E:
                    tmpStr = "Vaccum";
                    break;
                case 0x0F:
                    tmpStr = "CaloyJig";
                    break;
                case 0x10:
                    tmpStr = "PumpDownStop";
                    break;
                case 0x11:
                    tmpStr = "Sub Stop";
                    break;
                case 0x12:
                    tmpStr = "CheckPipe";
                    break;
                case 0x13:
                    tmpStr = "CheckRef";
                    break;
                case 0x14:
                    tmpStr = "FTP Jig";
                    break;
                case 0x15:
                    tmpStr = "NonStopHeatCoolChange";
                    break;
                case 0x16:
                    tmpStr = "AutoInspect";
                    break;
                default:
                    tmpStr = "-";
                    break;
            }

            _excelWriter.Write(tmpStr + "\t");

            if (thisPage[offset + 1] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Byte 1 is the power value and byte 2 the capacity value. Each is converted from
                // kW only when its unit setting is Btu or tons.
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Power, thisPage[offset + 1]);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 2] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.CoolingCapa, thisPage[offset + 2]);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 3] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Bytes 3 to 13 are each written as a raw number, with "-" when the byte is 0xFF.
                _excelWriter.Write(thisPage[offset + 3].ToString() + "\t");
            }
            if (thisPage[offset + 4] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 4].ToString() + "\t");
            }

            if (thisPage[offset + 5] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 5].ToString() + "\t");
            }
            if (thisPage[offset + 6] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 6].ToString() + "\t");
            }
            if (thisPage[offset + 7] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 7].ToString() + "\t");
            }

            if (thisPage[offset + 8] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 8].ToString() + "\t");
            }
            if (thisPage[offset + 9] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 9].ToString() + "\t");
            }
            if (thisPage[offset + 10] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 10].ToString() + "\t");
            }
            if (thisPage[offset + 11] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 11].ToString() + "\t");
            }
            if (thisPage[offset + 12] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 12].ToString() + "\t");
            }
            if (thisPage[offset + 13] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 13].ToString() + "\t");
            }

            double tmpCalVal;
            if (thisPage[offset + 14] == 0xff && thisPage[offset + 15] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Little-endian 16-bit value divided by ten and passed as MPa. For example, 0x90
                // and 0x01 give 400, then 40.0.
                tmpVal = thisPage[offset + 14] + thisPage[offset + 15] * 256;
                tmpCalVal = (double)tmpVal / 10;
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Pressure, tmpCalVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 16] == 0xff && thisPage[offset + 17] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 16] + thisPage[offset + 17] * 256;
                tmpCalVal = (double)tmpVal / 10;
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Pressure, tmpCalVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            
            if (thisPage[offset + 18] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Bytes 18 to 23 are treated as unsigned Celsius temperatures, so a byte such as
                // 0xF0 is passed on as 240.
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 18]);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 19] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 19]);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 20] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 20]);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 21] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 21]);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 22] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 22]);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 23] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 23]);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 24] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Bytes 24 to 26 are plain numbers, written with no conversion.
                _excelWriter.Write(thisPage[offset + 24].ToString() + "\t");
            }
            if (thisPage[offset + 25] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 25].ToString() + "\t");
            }

            if (thisPage[offset + 26] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 26].ToString() + "\t");
            }

            if (thisPage[offset + 27] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Bytes 27 to 29 are unsigned Celsius temperatures again.
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 27]);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 28] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 28]);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 29] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 29]);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 30] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Bytes 30 to 35 are read through an sbyte cast, so 0x80 to 0xFE give -128 to -2
                // before the Celsius conversion.
                tmpVal = (sbyte)thisPage[offset + 30];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 31] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = (sbyte)thisPage[offset + 31];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 32] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = (sbyte)thisPage[offset + 32];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 33] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = (sbyte)thisPage[offset + 33];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 34] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = (sbyte)thisPage[offset + 34];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 35] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = (sbyte)thisPage[offset + 35];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 36] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Bytes 36 and 37 are multiplied by ten. Bytes 38 and 39 follow as raw numbers.
                tmpVal = thisPage[offset + 36] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }
            if (thisPage[offset + 37] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 37] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }

            if (thisPage[offset + 38] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 38].ToString() + "\t");
            }
            if (thisPage[offset + 39] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 39].ToString() + "\t");
            }

            // Thirteen flag cells: bits 0x02, 0x04, 0x20 and 0x40 of byte 40, bits 0x01 to 0x10 of
            // byte 41, and bits 0x01, 0x08, 0x10 and 0x80 of byte 42.
            if ((thisPage[offset + 40] & 0x02) == 0x02)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 40] & 0x04) == 0x04)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 40] & 0x20) == 0x20)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 40] & 0x40) == 0x40)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 41] & 0x01) == 0x01)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 41] & 0x02) == 0x02)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 41] & 0x04) == 0x04)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 41] & 0x08) == 0x08)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }

            if ((thisPage[offset + 41] & 0x10) == 0x10)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 42] & 0x01) == 0x01)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 42] & 0x08) == 0x08)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }

            if ((thisPage[offset + 42] & 0x10) == 0x10)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 42] & 0x80) == 0x80)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }

            // The last cell is byte 43 as a signed temperature, for example 0xFA gives -6, or "-"
            // when the byte is 0xFF.
            if (thisPage[offset + 43] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 43];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
        }

        /// <summary>
        /// Writes the five shared cells from bytes offset to offset+7: time with a "Sec" suffix,
        /// total HP through the Power unit setting, error code, error unit, and operation mode.
        /// </summary>
        private void WriteCommonData(byte[] thisPage, int offset, int count)
        {
            int tmpVal;

            if (thisPage[offset] == 0xff && thisPage[offset + 1] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Little-endian seconds: 0x2C and 0x01 give 300, written as "300Sec". Only 0xFF in
                // both bytes is written as "-".
                tmpVal = thisPage[offset] + thisPage[offset + 1] * 256;
                _excelWriter.Write(tmpVal.ToString() + "Sec\t");
            }


            string tmpStr;

            if (thisPage[offset + 2] == 0xff && thisPage[offset + 3] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 2] + thisPage[offset + 3] * 256;
                // Total HP is a 16-bit value. It is converted from kW only when the Power setting
                // is Btu or tons.
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Power, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 4] == 0xff && thisPage[offset + 5] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 4] + thisPage[offset + 5] * 256;
                // The error code is written as a plain 16-bit number. For example, 0x65 and 0x00
                // give 101.
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }

            if (thisPage[offset + 6] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 6].ToString() + "\t");
            }

            // Same mode table as ExtractCommonData, so a new code has to be added in both places.
            switch (thisPage[offset+7])
            {
                case 0x00:
                    tmpStr = "Stop";
                    break;
                case 0x01:
                    tmpStr = "Cool";
                    break;
                case 0x02:
                    tmpStr = "Heat";
                    break;
                case 0x21:
                    tmpStr = "MainCool";
                    break;
                case 0x22:
                    tmpStr = "MainHeat";
                    break;
                default:
                    tmpStr = "-";
                    break;
            }
            _excelWriter.Write(tmpStr + "\t");
        }

        /// <summary>
        /// Writes 22 cells from the 12-byte indoor block. Bytes 0 to 6 are signed temperatures,
        /// byte 7 raw, byte 8 a 0/1 flag, byte 9 raw, and the bits of bytes 10 and 11 become flags.
        /// </summary>
        private void WriteEHSMonoSplitIndoorData(byte[] thisPage, int offset, int count)
        {
            string tmpStr;
            int tmpVal;

            if (thisPage[offset] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 1] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 1];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            
            if (thisPage[offset + 2] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 2];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 3] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Each of bytes 0 to 6 is converted the same way. For example, 0xF8 becomes -8,
                // and then goes through the Celsius conversion.
                tmpVal = thisPage[offset + 3];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 4] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 4];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 5] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 5];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 6] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 6];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 7] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Byte 7 is written unchanged.
                _excelWriter.Write(thisPage[offset + 7].ToString() + "\t");
            }
            // Only exactly 1 gives On and exactly 0 gives Off. Any other value, including 0xFF,
            // gives "-".
            if (thisPage[offset + 8] == 0x01)
            {
                _excelWriter.Write("On\t");
            }
            else if (thisPage[offset + 8] == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("-\t");
            }
            if (thisPage[offset + 9] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 9].ToString() + "\t");
            }

            // Eight flag cells from byte 10, lowest bit first. A set bit writes On and a clear bit
            // writes Off.
            if ((thisPage[offset + 10] & 0x01) == 0x01)
            {
                _excelWriter.Write("On\t");
            }
            else if ((thisPage[offset + 10] & 0x01) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }

            if ((thisPage[offset + 10] & 0x02) == 0x02)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 10] & 0x02) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 10] & 0x04) == 0x04)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 10] & 0x04) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 10] & 0x08) == 0x08)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 10] & 0x08) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 10] & 0x10) == 0x10)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 10] & 0x10) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 10] & 0x20) == 0x20)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 10] & 0x20) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 10] & 0x40) == 0x40)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 10] & 0x40) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 10] & 0x80) == 0x80)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 10] & 0x80) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            // Four more flag cells from the low bits of byte 11, the last cells of the row.
            if ((thisPage[offset + 11] & 0x01) == 0x01)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 11] & 0x01) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 11] & 0x02) == 0x02)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 11] & 0x02) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 11] & 0x04) == 0x04)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 11] & 0x04) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
            if ((thisPage[offset + 11] & 0x08) == 0x08)
            {
                _excelWriter.Write("On\t");
            }
            else if((thisPage[offset + 11] & 0x08) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("\t");
            }
        }

        /// <summary>
        /// Writes 21 cells from the 20-byte outdoor block. It has a mode, scaled and raw bytes,
        /// temperatures stored with an offset of 55, a split/mono byte, three flags and a 16-bit
        /// value.
        /// </summary>
        private void WriteEHSMonoSplitOutdoorData(byte[] thisPage, int offset, int count)
        {
            int tmpVal;
            string tmpStr;
            switch (thisPage[offset])
            {
                case 0x00:
                    tmpStr = "Stop";
                    break;
                case 0x01:
                    tmpStr = "Safety";
                    break;
                case 0x02:
                    tmpStr = "Normal";
                    break;
                case 0x03:
                    tmpStr = "Balance";
                    break;
                case 0x04:
                    tmpStr = "Recovery";
                    break;
                case 0x05:
                    tmpStr = "Deice";
                    break;
                case 0x06:
                    tmpStr = "CompDown";
                    break;
                case 0x07:
                    tmpStr = "Prohibit";
                    break;
                case 0x08:
                    tmpStr = "Line Jig";
                    break;
                case 0x09:
                    tmpStr = "PCB Jig";
                    break;
                case 0x0A:
                    tmpStr = "Test";
                    break;
                case 0x0B:
                    tmpStr = "Charge";
                    break;
                case 0x0C:
                    tmpStr = "PumpDown";
                    break;
                case 0x0D:
                    tmpStr = "PumpOut";
                    break;
                case 0x0E:
                    tmpStr = "Vaccum";
                    break;
                case 0x0F:
                    tmpStr = "CaloyJig";
                    break;
                case 0x10:
                    tmpStr = "PumpDownStop";
                    break;
                case 0x11:
                    tmpStr = "Sub Stop";
                    break;
                case 0x12:
                    tmpStr = "CheckPipe";
                    break;
                case 0x13:
                    tmpStr = "CheckRef";
                    break;
                case 0x14:
                    tmpStr = "FTP Jig";
                    break;
                case 0x15:
                    tmpStr = "NonStopHeatCoolChange";
                    break;
                case 0x16:
                    tmpStr = "AutoInspect";
                    break;
                default:
                    tmpStr = "-";
                    break;
            }

            _excelWriter.Write(tmpStr + "\t");

            if (thisPage[offset + 1] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Power, thisPage[offset + 1]);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 2] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Byte 2 is written raw. Byte 3 is the only unsigned temperature in this block
                // that is not offset by 55.
                _excelWriter.Write(thisPage[offset + 2].ToString() + "\t");
            }

            if (thisPage[offset + 3] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 3]);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 4] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Byte 4 is multiplied by ten, so 45 becomes 450.
                tmpVal = thisPage[offset + 4] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }

            if (thisPage[offset + 5] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 5].ToString() + "\t");
            }
            if (thisPage[offset + 6] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 6].ToString() + "\t");
            }
            if (thisPage[offset + 7] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 7].ToString() + "\t");
            }

            if (thisPage[offset + 8] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Byte 8 has 55 subtracted but no unit conversion. For example, 80 becomes 25 and
                // 30 becomes -25.
                tmpVal = thisPage[offset + 8] - 55;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }

            if (thisPage[offset + 9] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Bytes 9 to 15 have 55 subtracted before the Celsius conversion. For example, a
                // byte of 95 becomes 40 before any Fahrenheit conversion.
                tmpVal = thisPage[offset + 9] - 55;
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 10] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 10] - 55;
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 11] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 11] - 55;
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 12] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 12] - 55;
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 13] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 13] - 55;
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 14] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 14] - 55;
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 15] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 15] - 55;
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            // Byte 16: 0 is written as SPLIT, 1 as MONO, and any other value as "-".
            switch (thisPage[offset + 16])
            {
                case 0x00:
                    tmpStr = "SPLIT";
                    break;
                case 0x01:
                    tmpStr = "MONO";
                    break;
                default:
                    tmpStr = "-";
                    break;
            }
            _excelWriter.Write(tmpStr + "\t");
            
            // Byte 17 gives three flag cells, from bits 0x02, 0x08 and 0x10.
            if ((thisPage[offset + 17] & 0x02) == 0x02)
            {
                _excelWriter.Write("On\t");
            }
            else if ((thisPage[offset + 17] & 0x02) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("-\t");
            }
            if ((thisPage[offset + 17] & 0x08) == 0x08)
            {
                _excelWriter.Write("On\t");
            }
            else if ((thisPage[offset + 17] & 0x08) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("-\t");
            }
            if ((thisPage[offset + 17] & 0x10) == 0x10)
            {
                _excelWriter.Write("On\t");
            }
            else if ((thisPage[offset + 17] & 0x10) == 0x00)
            {
                _excelWriter.Write("Off\t");
            }
            else
            {
                _excelWriter.Write("-\t");
            }
            if (thisPage[offset + 18] == 0xff && thisPage[offset + 19] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Bytes 18 and 19 are a little-endian 16-bit number written raw: 0xE8 and 0x03
                // give 1000.
                tmpVal = thisPage[offset + 18] + thisPage[offset + 19] * 256;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }
        }

        /// <summary>
        /// Writes seven cells from an 8-byte indoor block. Byte 3 is not read: the cells are three
        /// signed temperatures, a fan-speed code, a set temperature, a mode code and byte 7
        /// multiplied by ten.
        /// </summary>
        private void WriteCACInverterIndoorData(byte[] thisPage, int offset, int count)
        {
            string tmpStr;
            int tmpVal;

            if (thisPage[offset] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 1] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 1];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            
            if (thisPage[offset + 2] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 2];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            // Fan code: 0 to 4 become Auto, Low, Mid, High, Turbo, and 0xFE becomes Fan Stop.
            // Anything else, including 0xFF, becomes "-".
            switch(thisPage[offset+4])
            {
                case 0x00:
                    tmpStr = "Auto";
                    break;
                case 0x01:
                    tmpStr = "Low";
                    break;
                case 0x02:
                    tmpStr = "Mid";
                    break;
                case 0x03:
                    tmpStr = "High";
                    break;
                case 0x04:
                    tmpStr = "Turbo";
                    break;
                case 0xFE:
                    tmpStr = "Fan Stop";
                    break;
                default:
                    tmpStr = "-";
                    break;
            }
            _excelWriter.Write(tmpStr + "\t");

            if (thisPage[offset + 5] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Byte 5 is the set temperature, converted as signed, so 0xF0 becomes -16.
                tmpVal = thisPage[offset + 5];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            // Mode code: 1 to 4 are the plain modes and 0x0B to 0x0E the automatic ones. 0 gives
            // "Unknown", and any other value gives "-".
            switch (thisPage[offset + 6])
            {
                case 0x00:
                    tmpStr = "Unknown";
                    break;
                case 0x01:
                    tmpStr = "Cool";
                    break;
                case 0x02:
                    tmpStr = "Dry";
                    break;
                case 0x03:
                    tmpStr = "Fan";
                    break;
                case 0x04:
                    tmpStr = "Heat";
                    break;
                case 0x0B:
                    tmpStr = "Auto Cool";
                    break;
                case 0x0C:
                    tmpStr = "Auto Dry";
                    break;
                case 0x0D:
                    tmpStr = "Auto Fan";
                    break;
                case 0x0E:
                    tmpStr = "Auto Heat";
                    break;
                default:
                    tmpStr = "-";
                    break;
            }
            _excelWriter.Write(tmpStr + "\t");
            

            if (thisPage[offset + 7] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Byte 7 is multiplied by ten: 110 becomes 1100.
                tmpVal = thisPage[offset + 7] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }

        }


        /// <summary>
        /// Writes 25 cells from a 44-byte outdoor block. The layout differs from the other outdoor
        /// helpers: power is a 16-bit value, and several temperatures are read as signed bytes.
        /// </summary>
        private void WriteCACInverterOutdoorData(byte[] thisPage, int offset, int count)
        {
            int tmpVal;
            string tmpStr;
            switch (thisPage[offset])
            {
                case 0x00:
                    tmpStr = "Stop";
                    break;
                case 0x01:
                    tmpStr = "Safety";
                    break;
                case 0x02:
                    tmpStr = "Normal";
                    break;
                case 0x03:
                    tmpStr = "Balance";
                    break;
                case 0x04:
                    tmpStr = "Recovery";
                    break;
                case 0x05:
                    tmpStr = "Deice";
                    break;
                case 0x06:
                    tmpStr = "CompDown";
                    break;
                case 0x07:
                    tmpStr = "Prohibit";
                    break;
                case 0x08:
                    tmpStr = "Line Jig";
                    break;
                case 0x09:
                    tmpStr = "PCB Jig";
                    break;
                case 0x0A:
                    tmpStr = "Test";
                    break;
                case 0x0B:
                    tmpStr = "Charge";
                    break;
                case 0x0C:
                    tmpStr = "PumpDown";
                    break;
                case 0x0D:
                    tmpStr = "PumpOut";
                    break;
                case 0x0E:
                    tmpStr = "Vaccum";
                    break;
                case 0x0F:
                    tmpStr = "CaloyJig";
                    break;
                case 0x10:
                    tmpStr = "PumpDownStop";
                    break;
                case 0x11:
                    tmpStr = "Sub Stop";
                    break;
                case 0x12:
                    tmpStr = "CheckPipe";
                    break;
                case 0x13:
                    tmpStr = "CheckRef";
                    break;
                case 0x14:
                    tmpStr = "FTP Jig";
                    break;
                case 0x15:
                    tmpStr = "NonStopHeatCoolChange";
                    break;
                case 0x16:
                    tmpStr = "AutoInspect";
                    break;
                default:
                    tmpStr = "-";
                    break;
            }

            _excelWriter.Write(tmpStr + "\t");

            if (thisPage[offset + 1] == 0xff && thisPage[offset + 2] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Power is little-endian 16-bit from bytes 1 and 2, then converted from kW for the
                // Btu or tons setting. For example, 0x10 and 0x00 give 16.
                tmpVal = thisPage[offset + 1] + thisPage[offset + 2] * 256;
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Power, tmpVal);
                _excelWriter.Write(tmpStr.ToString() + "\t");
            }

            if (thisPage[offset + 3] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // The two fan bytes, 3 and 4, are each multiplied by ten.
                tmpVal = thisPage[offset + 3] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }
            if (thisPage[offset + 4] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 4] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }

            if (thisPage[offset + 5] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 5].ToString() + "\t");
            }
            if (thisPage[offset + 6] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 6].ToString() + "\t");
            }
            if (thisPage[offset + 7] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 7].ToString() + "\t");
            }

            if (thisPage[offset + 18] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Bytes 18, 19, 21, 27, 30, 31, 34 and 35 are signed Celsius temperatures, each
                // "-" when the byte is 0xFF.
                tmpVal = thisPage[offset + 18];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 19] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 19];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 21] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 21];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 24] == 0xff && thisPage[offset + 25] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset+24] + thisPage[offset + 25] * 256;
                // Bytes 24 and 25 give a little-endian value divided by ten, written with no unit
                // conversion. For example, 0x7B and 0x00 give 12.3.
                double calVal = (double)tmpVal / 10;
                _excelWriter.Write(calVal.ToString() + "\t");
            }

            if (thisPage[offset + 27] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 27];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 30] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 30];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 31] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 31];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 34] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 34];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 35] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 35];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 36] == 0xff && thisPage[offset + 37] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Bytes 36 and 37 are a raw little-endian 16-bit number. Byte 38 that follows is
                // multiplied by ten.
                tmpVal = thisPage[offset + 36] + thisPage[offset + 37] * 256;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }

            if (thisPage[offset + 38] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 38] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }
            // Seven flag cells: bit 0x02 of byte 40, bits 0x08 and 0x10 of byte 41, and bits 0x02
            // to 0x10 of byte 43.
            if ((thisPage[offset + 40] & 0x02) == 0x02)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }

            if ((thisPage[offset + 41] & 0x08) == 0x08)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 41] & 0x10) == 0x10)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }

            if ((thisPage[offset + 43] & 0x02) == 0x02)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 43] & 0x04) == 0x04)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }

            if ((thisPage[offset + 43] & 0x08) == 0x08)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 43] & 0x10) == 0x10)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
        }

        /// <summary>
        /// Writes 52 cells from a 44-byte outdoor block, for keys that pass the Contains check. It
        /// reads mostly the same bytes as WriteOutdoorData but writes a different set of flag bits.
        /// It treats byte 38 as a signed temperature, and it skips bytes 11 to 13, 20, 23, 26 and
        /// 29.
        /// </summary>
        private void WriteWaterOutdoorData(byte[] thisPage, int offset, int count)
        {
            int tmpVal;
            string tmpStr;
            switch (thisPage[offset])
            {
                case 0x00:
                    tmpStr = "Stop";
                    break;
                case 0x01:
                    tmpStr = "Safety";
                    break;
                case 0x02:
                    tmpStr = "Normal";
                    break;
                case 0x03:
                    tmpStr = "Balance";
                    break;
                case 0x04:
                    tmpStr = "Recovery";
                    break;
                case 0x05:
                    tmpStr = "Deice";
                    break;
                case 0x06:
                    tmpStr = "CompDown";
                    break;
                case 0x07:
                    tmpStr = "Prohibit";
                    break;
                case 0x08:
                    tmpStr = "Line Jig";
                    break;
                case 0x09:
                    tmpStr = "PCB Jig";
                    break;
                case 0x0A:
                    tmpStr = "Test";
                    break;
                case 0x0B:
                    tmpStr = "Charge";
                    break;
                case 0x0C:
                    tmpStr = "PumpDown";
                    break;
                case 0x0D:
                    tmpStr = "PumpOut";
                    break;
                case 0x0E:
                    tmpStr = "Vaccum";
                    break;
                case 0x0F:
                    tmpStr = "CaloyJig";
                    break;
                case 0x10:
                    tmpStr = "PumpDownStop";
                    break;
                case 0x11:
                    tmpStr = "Sub Stop";
                    break;
                case 0x12:
                    tmpStr = "CheckPipe";
                    break;
                case 0x13:
                    tmpStr = "CheckRef";
                    break;
                case 0x14:
                    tmpStr = "FTP Jig";
                    break;
                case 0x15:
                    tmpStr = "NonStopHeatCoolChange";
                    break;
                case 0x16:
                    tmpStr = "AutoInspect";
                    break;
                default:
                    tmpStr = "-";
                    break;
            }
            _excelWriter.Write(tmpStr + "\t");

            if (thisPage[offset + 1] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Power and capacity bytes, converted from kW only for the Btu or tons setting.
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Power, thisPage[offset + 1]);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 2] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.CoolingCapa, thisPage[offset + 2]);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 3] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Bytes 3 to 10 are raw numbers. Bytes 11 to 13 are not read in this layout.
                _excelWriter.Write(thisPage[offset + 3].ToString() + "\t");
            }
            if (thisPage[offset + 4] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 4].ToString() + "\t");
            }

            if (thisPage[offset + 5] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 5].ToString() + "\t");
            }
            if (thisPage[offset + 6] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 6].ToString() + "\t");
            }
            if (thisPage[offset + 7] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 7].ToString() + "\t");
            }

            if (thisPage[offset + 8] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 8].ToString() + "\t");
            }
            if (thisPage[offset + 9] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 9].ToString() + "\t");
            }
            if (thisPage[offset + 10] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 10].ToString() + "\t");
            }

            double tmpCalVal;
            if (thisPage[offset + 14] == 0xff && thisPage[offset + 15] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Little-endian 16-bit pressure divided by ten and passed as MPa. It is "-" only
                // when both bytes are 0xFF.
                tmpVal = thisPage[offset + 14] + thisPage[offset + 15] * 256;
                tmpCalVal = (double)tmpVal / 10;
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Pressure, tmpCalVal);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 16] == 0xff && thisPage[offset + 17] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 16] + thisPage[offset + 17] * 256;
                tmpCalVal = (double)tmpVal / 10;
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Pressure, tmpCalVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            
            if (thisPage[offset + 18] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Bytes 18, 19, 21, 22, 27 and 28 are unsigned Celsius temperatures, with no sign
                // handling.
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 18]);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 19] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 19]);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 21] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 21]);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 22] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 22]);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 24] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 24].ToString() + "\t");
            }
            if (thisPage[offset + 25] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 25].ToString() + "\t");
            }

            if (thisPage[offset + 27] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 27]);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 28] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, thisPage[offset + 28]);
                _excelWriter.Write(tmpStr + "\t");
            }

            if (thisPage[offset + 30] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Bytes 30 to 35 are read as int and made negative when above 127. For example,
                // 200 becomes -56.
                tmpVal = thisPage[offset + 30];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 31] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 31];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 32] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 32];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 33] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 33];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 34] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 34];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 35] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 35];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 36] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Bytes 36 and 37 are multiplied by ten.
                tmpVal = thisPage[offset + 36] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }
            if (thisPage[offset + 37] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                tmpVal = thisPage[offset + 37] * 10;
                _excelWriter.Write(tmpVal.ToString() + "\t");
            }

            if (thisPage[offset + 38] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Byte 38 is signed here, heading the control-box column. Byte 39 after it is raw.
                tmpVal = thisPage[offset + 38];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
            if (thisPage[offset + 39] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                _excelWriter.Write(thisPage[offset + 39].ToString() + "\t");
            }

            // Twenty flag cells: six bits of byte 40, all eight bits of byte 41, and six bits of
            // byte 42 (0x01, 0x02, 0x08, 0x10, 0x40, 0x80). The order matches this layout's header
            // row.
            if ((thisPage[offset + 40] & 0x01) == 0x01)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 40] & 0x02) == 0x02)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 40] & 0x04) == 0x04)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 40] & 0x10) == 0x10)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 40] & 0x20) == 0x20)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 40] & 0x40) == 0x40)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 41] & 0x01) == 0x01)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 41] & 0x02) == 0x02)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 41] & 0x04) == 0x04)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 41] & 0x08) == 0x08)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 41] & 0x10) == 0x10)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 41] & 0x20) == 0x20)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 41] & 0x40) == 0x40)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 41] & 0x80) == 0x80)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }

            if ((thisPage[offset + 42] & 0x01) == 0x01)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 42] & 0x02) == 0x02)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 42] & 0x08) == 0x08)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 42] & 0x10) == 0x10)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 42] & 0x40) == 0x40)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }
            if ((thisPage[offset + 42] & 0x80) == 0x80)
            {
                _excelWriter.Write("On\t");
            }
            else
            {
                _excelWriter.Write("Off\t");
            }

            if (thisPage[offset + 43] == 0xff)
            {
                _excelWriter.Write("-\t");
            }
            else
            {
                // Byte 43 is the final cell, a signed temperature.
                tmpVal = thisPage[offset + 43];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tmpStr = ChangeUnitToString(ServiceManager.ConfigService.CurrentMetric.Temperature, tmpVal);
                _excelWriter.Write(tmpStr + "\t");
            }
        }

        /// <summary>
        /// Appends one line per received packet. The line is "RCV/", the time stamp as
        /// hours:minutes:seconds.hundredths, "/", a tab, then the data bytes as
        /// ByteUtility.ToString formats them with a space separator. It needs CreateRawDataFile
        /// first; a null writer throws here, since nothing catches the error.
        /// </summary>
        public void SaveRawdataToTxt(BytesReceiveEventArgs e)
        {
            string strBefore =
                    string.Format("RCV/" + e.TimeStamp.ToString("HH:mm:ss.ff") + "/\t");
            
            // Uses the full length of e.Data, so an empty packet gives only the prefix and tab.
            string strAfter = ByteUtility.ToString(e.Data, e.Data.Length, " ");

            _rawdataWriter.WriteLine(strBefore + strAfter  );
            // Each line is flushed at once, so the log is complete up to the last packet even
            // without a Close.
            _rawdataWriter.Flush();
        }

        /// <summary>
        /// Returns four outdoor tables, one per outdoor block. Each page adds one row to each table
        /// at offsets 8, 52, 96 and 140, so it always assumes the 488-byte layout whatever the
        /// project key. An empty page list returns four empty tables.
        /// </summary>
        public List<EepromHistoryDataSet.EepromOutdoorDataTable> ExtractOutdoorTables(List<byte[]> eepromData)
        {
            List<EepromHistoryDataSet.EepromOutdoorDataTable> tableList = new List<EepromHistoryDataSet.EepromOutdoorDataTable>();
            // Exactly four tables are made, to match the four blocks read per page below.
            tableList.Add(new EepromHistoryDataSet.EepromOutdoorDataTable());
            tableList.Add(new EepromHistoryDataSet.EepromOutdoorDataTable());
            tableList.Add(new EepromHistoryDataSet.EepromOutdoorDataTable());
            tableList.Add(new EepromHistoryDataSet.EepromOutdoorDataTable());

            foreach(byte[] thisPage in eepromData)
            {
                // Reset for each page. After the loop it reaches 184, where the indoor blocks
                // begin.
                int offset = 8;
                // The shared values are decoded once per page and put in front of the row in all
                // four tables.
                string[] commonData = ExtractCommonData(thisPage);
                for(int i=0;i<4;i++)
                {
                    WriteTestRunOutdoorData(tableList[i], commonData, thisPage, offset);
                    offset += 44;
                }

            }

            return tableList;
        }

        /// <summary>
        /// Returns 64 indoor tables, one per indoor unit. Each page adds one row to each table from
        /// four bytes starting at 184 + 4 × unit. For example, unit 10 reads bytes 224 to 227.
        /// </summary>
        public List<EepromHistoryDataSet.EepromIndoorDataTable> ExtractIndoorTables(List<byte[]> eepromData)
        {
            List<EepromHistoryDataSet.EepromIndoorDataTable> tableList = new List<EepromHistoryDataSet.EepromIndoorDataTable>();
            for (int i = 0; i < 64; i++)
            {
                EepromHistoryDataSet.EepromIndoorDataTable thisTable = new EepromHistoryDataSet.EepromIndoorDataTable();
                tableList.Add(thisTable);
            }
                    

            foreach(byte[] thisPage in eepromData)
            {
                // 184 is 8 shared bytes plus four 44-byte outdoor blocks, the same start offset
                // the report uses for indoor data.
                int offset = 184;
                string[] commonData = ExtractCommonData(thisPage);
                for(int i=0;i<64;i++)
                {
                    WriteTestRunIndoorData(tableList[i], commonData, thisPage, offset);
                    offset += 4;
                
                }
            }
            

            return tableList;
        }

        /// <summary>
        /// Builds one 57-value row: the five shared strings, then 52 strings decoded from a 44-byte
        /// block. The table must have at least 57 columns, otherwise DataRowCollection.Add throws
        /// ArgumentException.
        /// </summary>
        private void WriteTestRunOutdoorData(
            EepromHistoryDataSet.EepromOutdoorDataTable eepromOutdoorDataTable,
            string[] commonData,
            byte[] thisPage,
            int offset)
        {
            int tmpVal;
            string tmpStr;

            // Fifty-two slots. The loop below first fills slots 0 to 50 with the raw byte at the
            // same offset. The code after it overwrites most of them, and any slot it leaves alone
            // keeps that text. Slot 51 starts null.
            string[] tableData = new string[52];
            

            for (int i = 0; i < 51; i++)
            {
                tableData[i] = thisPage[offset + i].ToString();
            }
            // Slot 0 is replaced with the mode text from the same table as
            // GetOutdoorModeStringValue.
            switch (thisPage[offset])
            {
                case 0x00:
                    tmpStr = "Stop";
                    break;
                case 0x01:
                    tmpStr = "Safety";
                    break;
                case 0x02:
                    tmpStr = "Normal";
                    break;
                case 0x03:
                    tmpStr = "Balance";
                    break;
                case 0x04:
                    tmpStr = "Recovery";
                    break;
                case 0x05:
                    tmpStr = "Deice";
                    break;
                case 0x06:
                    tmpStr = "CompDown";
                    break;
                case 0x07:
                    tmpStr = "Prohibit";
                    break;
                case 0x08:
                    tmpStr = "Line Jig";
                    break;
                case 0x09:
                    tmpStr = "PCB Jig";
                    break;
                case 0x0A:
                    tmpStr = "Test";
                    break;
                case 0x0B:
                    tmpStr = "Charge";
                    break;
                case 0x0C:
                    tmpStr = "PumpDown";
                    break;
                case 0x0D:
                    tmpStr = "PumpOut";
                    break;
                case 0x0E:
                    tmpStr = "Vaccum";
                    break;
                case 0x0F:
                    tmpStr = "CaloyJig";
                    break;
                case 0x10:
                    tmpStr = "PumpDownStop";
                    break;
                case 0x11:
                    tmpStr = "Sub Stop";
                    break;
                case 0x12:
                    tmpStr = "CheckPipe";
                    break;
                case 0x13:
                    tmpStr = "CheckRef";
                    break;
                case 0x14:
                    tmpStr = "FTP Jig";
                    break;
                case 0x15:
                    tmpStr = "NonStopHeatCoolChange";
                    break;
                case 0x16:
                    tmpStr = "AutoInspect";
                    break;
                default:
                    tmpStr = "-";
                    break;
            }
            tableData[0] = tmpStr;

            double calVal;
            // Slot 14 gets bytes 14 and 15 as a little-endian value divided by ten, unless both
            // are 0xFF. From here on the slot number is lower than the byte index: bytes 16 and 17
            // go to slot 15, and any byte k of 18 or more goes to slot k-2.
            if (thisPage[offset + 14] != 0xff || thisPage[offset + 15] != 0xff )
            {
                tmpVal = thisPage[offset + 14] + thisPage[offset + 15] * 256;
                // No unit conversion is done here. For example, 0xC8 and 0x00 are stored as "20".
                calVal = (double)tmpVal / 10;
                tableData[14] = calVal.ToString();
            }

            if (thisPage[offset + 16] != 0xff || thisPage[offset + 17] != 0xff  )
            {
                tmpVal = thisPage[offset + 16] + thisPage[offset + 17] * 256;
                calVal = (double)tmpVal / 10;
                tableData[15] = calVal.ToString();
            }
            
            //Temp!=0xff
            if (thisPage[offset + 18] != 0xff)
            {
                // Bytes 18 to 29 go into slots 16 to 27 as unsigned numbers, with no unit
                // conversion.
                tableData[16] = thisPage[offset + 18].ToString();
            }

            if (thisPage[offset + 19] != 0xff )
            {
                tableData[17] = thisPage[offset + 19].ToString();
            }

            if (thisPage[offset + 20] != 0xff  )
            {
                tableData[18] = thisPage[offset + 20].ToString();
            }

            if (thisPage[offset + 21] != 0xff  )
            {
                tableData[19] = thisPage[offset + 21].ToString();
            }

            if (thisPage[offset + 22] != 0xff  )
            {
                tableData[20] = thisPage[offset + 22].ToString();
            }

            if (thisPage[offset + 23] != 0xff  )
            {
                tableData[21] = thisPage[offset + 23].ToString();
            }

            if (thisPage[offset + 24] != 0xff  )
            {
                tableData[22] = thisPage[offset + 24].ToString();
            }
            if (thisPage[offset + 25] != 0xff  )
            {
                tableData[23] = thisPage[offset + 25].ToString();
            }

            if (thisPage[offset + 26] != 0xff )
            {
                tableData[24] = thisPage[offset + 26].ToString();
            }

            if (thisPage[offset + 27] != 0xff  )
            {
                tableData[25] = thisPage[offset + 27].ToString();
            }

            if (thisPage[offset + 28] != 0xff  )
            {
                tableData[26] = thisPage[offset + 28].ToString();
            }

            if (thisPage[offset + 29] != 0xff  )
            {
                tableData[27] = thisPage[offset + 29].ToString();
            }

            if ( thisPage[offset + 30] != 0xff  )
            {
                // The sbyte cast makes bytes 30 to 35 signed, so 0xF6 is stored as "-10" in slots
                // 28 to 33.
                tmpVal = (sbyte)thisPage[offset + 30];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tableData[28] = tmpVal.ToString();
            }

            if ( thisPage[offset + 31] != 0xff   )
            {
                tmpVal = (sbyte)thisPage[offset + 31];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tableData[29] = tmpVal.ToString();
            }

            if ( thisPage[offset + 32] != 0xff   )
            {
                tmpVal = (sbyte)thisPage[offset + 32];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tableData[30] = tmpVal.ToString();
            }

            if ( thisPage[offset + 33] != 0xff   )
            {
                tmpVal = (sbyte)thisPage[offset + 33];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tableData[31] = tmpVal.ToString();
            }
            if (thisPage[offset + 34] != 0xff  )
            {
                tmpVal = (sbyte)thisPage[offset + 34];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tableData[32] = tmpVal.ToString();
            }

            if (thisPage[offset + 35] != 0xff   )
            {
                tmpVal = (sbyte)thisPage[offset + 35];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tableData[33] = tmpVal.ToString();
            }

            if (thisPage[offset + 36] != 0xff   )
            {
                // Slots 34 and 35 hold bytes 36 and 37 multiplied by ten, so 42 becomes "420".
                tableData[34] = (thisPage[offset + 36] * 10).ToString();
            }

            if (thisPage[offset + 37] != 0xff   )
            {
                tableData[35] = (thisPage[offset + 37] * 10).ToString();
            }

            if (thisPage[offset + 38] != 0xff   )
            {
                // Slots 36 and 37 hold bytes 38 and 39 as raw numbers.
                tableData[36] = thisPage[offset + 38].ToString();
            }

            if (thisPage[offset + 39] != 0xff  )
            {
                tableData[37] = thisPage[offset + 39].ToString();
            }

            // Slots 38 to 50 hold "On" or "Off", from the same thirteen bits of bytes 40 to 42
            // that WriteOutdoorData writes, in the same order.
            if ((thisPage[offset + 40] & 0x02) == 0x02)
            {
                tableData[38] = "On";
            }
            else
            {
                tableData[38] = "Off";
            }
            if ((thisPage[offset + 40] & 0x04) == 0x04)
            {
                tableData[39] = "On";
            }
            else
            {
                tableData[39] = "Off";
            }
            if ((thisPage[offset + 40] & 0x20) == 0x20)
            {
                tableData[40] = "On";
            }
            else
            {
                tableData[40] = "Off";
            }
            if ((thisPage[offset + 40] & 0x40) == 0x40)
            {
                tableData[41] = "On";
            }
            else
            {
                tableData[41] = "Off";
            }
            if ((thisPage[offset + 41] & 0x01) == 0x01)
            {
                tableData[42] = "On";
            }
            else
            {
                tableData[42] = "Off";
            }
            if ((thisPage[offset + 41] & 0x02) == 0x02)
            {
                tableData[43] = "On";
            }
            else
            {
                tableData[43] = "Off";
            }
            if ((thisPage[offset + 41] & 0x04) == 0x04)
            {
                tableData[44] = "On";
            }
            else
            {
                tableData[44] = "Off";
            }
            if ((thisPage[offset + 41] & 0x08) == 0x08)
            {
                tableData[45] = "On";
            }
            else
            {
                tableData[45] = "Off";
            }

            if ((thisPage[offset + 41] & 0x10) == 0x10)
            {
                tableData[46] = "On";
            }
            else
            {
                tableData[46] = "Off";
            }
            if ((thisPage[offset + 42] & 0x01) == 0x01)
            {
                tableData[47] = "On";
            }
            else
            {
                tableData[47] = "Off";
            }
            if ((thisPage[offset + 42] & 0x08) == 0x08)
            {
                tableData[48] = "On";
            }
            else
            {
                tableData[48] = "Off";
            }

            if ((thisPage[offset + 42] & 0x10) == 0x10)
            {
                tableData[49] = "On";
            }
            else
            {
                tableData[49] = "Off";
            }
            if ((thisPage[offset + 42] & 0x80) == 0x80)
            {
                tableData[50] = "On";
            }
            else
            {
                tableData[50] = "Off";
            }

            // Slot 51 is byte 43 as a signed number. When that byte is 0xFF the slot stays null.
            if ( thisPage[offset + 43] != 0xff  )
            {
                tmpVal = thisPage[offset + 43];
                if (tmpVal > 127)
                {
                    tmpVal = tmpVal - 256;
                }
                tableData[51] = tmpVal.ToString();
            }

            List<string> finalData = new List<string>();
            
            // The five shared strings come first, so the table's first five columns hold time,
            // total HP, error code, error unit and mode.
            finalData.AddRange(commonData);
            finalData.AddRange(tableData);
            eepromOutdoorDataTable.Rows.Add(finalData.ToArray());
        }

        /// <summary>
        /// Adds one indoor row of five integers: the time, three signed temperatures from the
        /// block's bytes 0 to 2, and byte 3 unchanged.
        /// </summary>
        private void WriteTestRunIndoorData(
            EepromHistoryDataSet.EepromIndoorDataTable thisTable, 
            string[] commonData,
            byte[] thisPage,
            int offset)
        {
            int[] indoorData = new int[5];
            try
            {
                // Int32.Parse fails on the "-" and "Ref" texts from ExtractCommonData. The catch
                // keeps slot 0 at its default 0, so both cases store 0 as the time.
                indoorData[0] = Int32.Parse(commonData[0]);
                
            }
            catch
            {
                // Only a debug message is written. The row is still added with a time of 0.
                Debug.WriteLine("ERROR NOT STRING : " + commonData[0]);
            }
            
            for (int i = 0; i < 3; i++)
            {
                // Each of the first three bytes is converted to signed: 0xF6 becomes -10, and 0xFF
                // becomes -1 because there is no separate missing-value check here.
                indoorData[i + 1] = thisPage[offset + i];
                if (indoorData[i + 1] > 127)
                {
                    indoorData[i + 1] = indoorData[i + 1] - 256;
                }
            }
            // Byte 3 is stored raw. Unlike the report, it is not multiplied by ten.
            indoorData[4] = thisPage[offset + 3];

            thisTable.AddEepromIndoorRow(indoorData[0],indoorData[1],indoorData[2],indoorData[3],indoorData[4]);
        }

        /// <summary>
        /// Builds one synthetic 488-byte page from several pages. Each outdoor field is averaged
        /// over the pages where it is not 0xFF, and all bytes from 184 on are zero. The list must
        /// hold at least six pages, because index 5 is read directly; with fewer, it throws
        /// ArgumentOutOfRangeException.
        /// </summary>
        public byte[] CalculateRefAvgEepromData(List<byte[]> _eepromData)
        {
            // 488 = 8 shared bytes + 4 × 44 outdoor + 64 × 4 indoor + 16 × 3 MCU, the same size as
            // the default report page.
            byte[] calcAvgData = new byte[488];

            int addr = 8;
            int totalSuctionTemp1 = 0;
            int totalSuctionTemp2 = 0;
            int protectNumber = 0;
            int protectNumber2 = 0;
            int protectNumber3 = 0;
            int totalDelay = 0;

            //8byte
            calcAvgData[0] = _eepromData[0][0];
            calcAvgData[1] = _eepromData[0][1];

            // The time bytes, 0 and 1, come from the first page. Bytes 2 to 7 (HP, error code,
            // error unit, mode) come from page 5 and are not averaged.
            for (int i = 2; i < 8; i++)
            {
                calcAvgData[i] = _eepromData[5][i];
            }
            
            //44byte

            int calcTemp=0;
            // Runs four times, with addr at 8, 52, 96 and 140, once per outdoor block. It ends
            // when addr reaches 184.
            while(addr<184)
            {
                // The running sums and skip counters are reset for each block, so one block's
                // missing values never affect another block.
                totalSuctionTemp1 = 0;
                totalSuctionTemp2 = 0;
                protectNumber = 0;
                protectNumber2 = 0;
                protectNumber3 = 0;
                totalDelay = 0;

                //OperationMode
                calcAvgData[addr] = _eepromData[5][addr];

                // Block bytes 0 to 4 are copied from page 5 and not averaged.
                calcAvgData[addr+1] = _eepromData[5][addr+1];
                
                calcAvgData[addr+2] = _eepromData[5][addr+2];
                
                calcAvgData[addr+3] = _eepromData[5][addr+3];

                calcAvgData[addr+4] = _eepromData[5][addr+4];

                // Bytes 5 to 12 are averaged byte by byte, leaving out pages where the byte is
                // 0xFF. Byte 13 is never assigned here, so it stays 0 from the array's creation.
                for (int i = 5; i < 13; i++)
                {
                    int calc = 0;
                    int calcSkip = 0;
                    for (int j = 0; j < _eepromData.Count; j++)
                    {
                        if (_eepromData[j][addr + i] != 0xFF)
                        {
                            calc = calc + _eepromData[j][addr + i];
                        }
                        else { calcSkip++; }
                        
                    }
                    // Integer division truncates. For example, values 20, 0xFF and 31 give
                    // (20+31)/2 = 25. If every page has 0xFF, the result is 0xFF, which keeps the
                    // missing marker.
                    calcAvgData[addr + i] = (byte)(calcSkip == _eepromData.Count ? 0xFF : calc / (_eepromData.Count-calcSkip));
                }

                for (int i = 0; i < _eepromData.Count; i++)
                {
                    // A 16-bit pair counts only when neither byte is 0xFF. The report itself
                    // treats a pair as missing only when both bytes are 0xFF.
                    if (_eepromData[i][addr + 14] != 0xFF && _eepromData[i][addr + 15] != 0xFF)
                    {
                        totalSuctionTemp1 += _eepromData[i][addr + 14] + _eepromData[i][addr + 15] * 256;
                    }
                    else { protectNumber++; }
                }
                
                // The average is taken over the counted pages, or 0xFFFF when none count. For
                // example, pairs giving 300 and 302 average to 301.
                calcTemp = protectNumber == _eepromData.Count ? 0xFFFF : totalSuctionTemp1 / (_eepromData.Count-protectNumber);
                
                // Split back into little-endian form: 301 is 0x012D, stored as 0x2D then 0x01.
                // 0xFFFF becomes two 0xFF bytes.
                calcAvgData[addr + 14] = (byte)(calcTemp & 0xFF);
                calcAvgData[addr + 15] = (byte)((calcTemp >> 8) & 0xFF);
                
                for (int i = 0; i < _eepromData.Count; i++)
                {
                    if (_eepromData[i][addr + 16] != 0xFF && _eepromData[i][addr + 17] != 0xFF)
                    {
                        totalSuctionTemp2 += _eepromData[i][addr + 16] + _eepromData[i][addr + 17] * 256;
                    }
                    else { protectNumber2++; }
                }
                // Same rule for the second pair, bytes 16 and 17. It uses its own skip counter, so
                // the two pairs can have different numbers of counted pages.
                calcTemp = protectNumber2 == _eepromData.Count ? 0xFFFF : totalSuctionTemp2 / (_eepromData.Count-protectNumber2);

                calcAvgData[addr + 16] = (byte)(calcTemp & 0xFF);
                calcAvgData[addr + 17] = (byte)((calcTemp >> 8) & 0xFF);

                //18 - 39
                for (int i = 18; i < 40; i++)
                {
                    // Bytes 18 to 39 use the same per-byte average as bytes 5 to 12. Bytes 30 to
                    // 35, which the report reads as signed, are averaged as unsigned values from 0
                    // to 254.
                    int calc = 0;
                    int calcSkip = 0;
                    for (int j = 0; j < _eepromData.Count; j++)
                    {
                        if (_eepromData[j][addr + i] != 0xFF)
                        {
                            calc += _eepromData[j][addr + i];
                        }else {calcSkip++;}
                    }
                    calcAvgData[addr + i] = (byte)(calcSkip == _eepromData.Count ? 0xFF : calc / (_eepromData.Count-calcSkip));
                }

                //No AVG
                calcAvgData[addr + 40] = _eepromData[5][addr + 40];
                // Bit-flag bytes 40 to 42 are copied from page 5, because an average of flag masks
                // would not keep the individual bits.
                calcAvgData[addr + 41] = _eepromData[5][addr + 41];
                calcAvgData[addr + 42] = _eepromData[5][addr + 42];

                // Byte 43 is averaged the same way, and is 0xFF only when every page has 0xFF
                // there.
                for (int j = 0; j < _eepromData.Count; j++)
                {
                    if (_eepromData[j][addr + 43] != 0xFF)
                    {
                        totalDelay += _eepromData[j][addr + 43];
                    }else {protectNumber3++;}
                }
                calcAvgData[addr + 43] = (byte)(protectNumber3 == _eepromData.Count ? 0xFF : totalDelay / (_eepromData.Count-protectNumber3));
                // Moves to the next outdoor block.
                addr+=44;
            }

            // Zeroes the indoor and MCU area, bytes 184 to 487. A new byte array is already
            // zero-filled, so those bytes are 0 whether or not the source pages had data there.
            for (int i = 184; i < 488; i++)
            {
                calcAvgData[i] = 0;
            }
            
            return calcAvgData;
        }

        /// <summary>
        /// The thisMetric argument is the unit the user has chosen. Values are taken to be Celsius,
        /// kW or MPa, and Metric.Convert turns them into Fahrenheit, Btu, tons, psi or psia when
        /// one of those is selected. Any other setting returns the number unchanged.
        /// double.ToString uses the current culture, so the decimal separator follows the machine's
        /// locale.
        /// </summary>
        private string ChangeUnitToString(MeasureType thisMetric, double value)
        {
            double returnValue;
            switch (thisMetric)
            {
                case MeasureType.Fahrenheit:
                    returnValue = Metric.Convert(MeasureType.Celsius, MeasureType.Fahrenheit, value);
                    return returnValue.ToString();
                    
                case MeasureType.Btu:
                    returnValue = Metric.Convert(MeasureType.kW, MeasureType.Btu, value);
                    return returnValue.ToString();
                    
                case MeasureType.psi:
                    returnValue = Metric.Convert(MeasureType.MPa, MeasureType.psi, value);
                    return returnValue.ToString();
                    
                case MeasureType.psia:
                    returnValue = Metric.Convert(MeasureType.MPa, MeasureType.psia, value);
                    return returnValue.ToString();
                case MeasureType.tons:
                    returnValue = Metric.Convert(MeasureType.kW, MeasureType.tons, value);
                    return returnValue.ToString();
                default:
                    // No conversion for the base units. For example, 20.5 with an MPa setting is
                    // written as "20.5", or "20,5" under a culture that uses a comma.
                    return value.ToString();
            }



        }

        /// <summary>
        /// Turns an outdoor mode code at thisPage[offset] into text. Codes 0x00 to 0x16 have names
        /// and anything else gives "-". The inline switches in the other outdoor helpers and in
        /// WriteTestRunOutdoorData hold the same table.
        /// </summary>
        private string GetOutdoorModeStringValue(byte[] thisPage, int offset)
        {
            string tmpStr;
            switch (thisPage[offset])
            {
                case 0x00:
                    tmpStr = "Stop";
                    break;
                case 0x01:
                    tmpStr = "Safety";
                    break;
                case 0x02:
                    tmpStr = "Normal";
                    break;
                case 0x03:
                    tmpStr = "Balance";
                    break;
                case 0x04:
                    tmpStr = "Recovery";
                    break;
                case 0x05:
                    tmpStr = "Deice";
                    break;
                case 0x06:
                    tmpStr = "CompDown";
                    break;
                case 0x07:
                    tmpStr = "Prohibit";
                    break;
                case 0x08:
                    tmpStr = "Line Jig";
                    break;
                case 0x09:
                    tmpStr = "PCB Jig";
                    break;
                case 0x0A:
                    tmpStr = "Test";
                    break;
                case 0x0B:
                    tmpStr = "Charge";
                    break;
                case 0x0C:
                    tmpStr = "PumpDown";
                    break;
                case 0x0D:
                    tmpStr = "PumpOut";
                    break;
                case 0x0E:
                    tmpStr = "Vaccum";
                    break;
                case 0x0F:
                    tmpStr = "CaloyJig";
                    break;
                case 0x10:
                    tmpStr = "PumpDownStop";
                    break;
                case 0x11:
                    tmpStr = "Sub Stop";
                    break;
                case 0x12:
                    tmpStr = "CheckPipe";
                    break;
                case 0x13:
                    tmpStr = "CheckRef";
                    break;
                case 0x14:
                    tmpStr = "FTP Jig";
                    break;
                case 0x15:
                    tmpStr = "NonStopHeatCoolChange";
                    break;
                case 0x16:
                    tmpStr = "AutoInspect";
                    break;
                default:
                    tmpStr = "-";
                    break;
            }
            return tmpStr;
        }
    }
}
