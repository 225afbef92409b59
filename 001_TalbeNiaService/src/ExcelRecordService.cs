/*
 * Records periodic snapshots of device gadget values into an in-memory Excel workbook and saves it
 * to a dated backup folder. Start builds one sheet per device with a header row, subscribes to
 * device-added events and starts a Windows Forms timer. Each tick appends a timestamped row to
 * every sheet it finds for a device, and every fifth tick writes the workbook to disk. When a
 * saved file grows past 3 MiB, the current recording ends, the file is renamed and a fresh
 * recording starts with the same BackupInfo. Stop saves once more, tears down the timer and
 * subscriptions, and renames the file to include the project key.
 */
#region
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Threading;
using C1.C1Excel;
using TalbeNia.Shared;
using TalbeNia.Shared.IO;
using Timer = System.Windows.Forms.Timer;
using TalbeNia.Communicator;
using System.Diagnostics;
#endregion


namespace TalbeNia.Service
{
	public class ExcelRecordService
	{

		#region member fields

		/// <summary>
		/// Recreated by each StartRecord and null until the first Start, which makes ApplyNewDevice
		/// do nothing before then.
		/// </summary>
		private C1XLBook _workBook;
		private BackupInfo _backupInfo;
		/// <summary>
		/// Keyed by "Class Address" and ordered by SheetCompare. The tick writes only to devices
		/// found here, and ExportToFile re-adds these sheets to the workbook in this order before
		/// saving.
		/// </summary>
		private SortedList<string, XLSheet> _sortedSheets;
		private bool _isStarted = false;
		/// <summary>
		/// _filePath is the file being written. _origFileName keeps that same path for MoveFile,
		/// while _updatedFileName is the target name that TrendDataFileName and MoveFile edit.
		/// </summary>
		private string _filePath = null;
		private string _origFileName = null;
		private string _updatedFileName = null;

        /// <summary>
        /// The setter inserts "_" plus the value before the last extension, so "D:\b\T.xls" with
        /// "A" becomes "D:\b\T_A.xls", and a second set with "B" gives "T_A_B.xls". It needs
        /// StartRecord to have run, since the field is null before then, and the name must contain
        /// a dot. Only the stored name changes here; the file itself is moved by MoveFile.
        /// </summary>
        public string TrendDataFileName
        {
            get { return _updatedFileName; }
            set
            {
                // The last element of Split and the LastIndexOf cut both use the final dot, so the
                // extension appears once.
                string[] array = _updatedFileName.Split('.');
                int fileExtIndex = _updatedFileName.LastIndexOf(".");
                _updatedFileName = _updatedFileName.Substring(0, fileExtIndex);
                _updatedFileName = _updatedFileName + "_" + value + "." + array[array.Length-1];
            }
        }

		private Timer _timer = new Timer();
		/// <summary>
		/// Counts ticks since the last save and is compared with _saveCount. With a configured
		/// interval of 10 seconds, the workbook is saved every 50 seconds.
		/// </summary>
		private int _timerLoopCount = 0;
		private int _saveCount = 5;
		private int _newFileCount = 5;
		/// <summary>
		/// Next data row. It starts at 1 because row 0 holds the headers written by ApplyNewDevice,
		/// and FinishRecord resets it to 1.
		/// </summary>
		private int _rowCount = 1;

		//for File locking. please don't remove.
		FileStream _readOnlyFileLock = null;


		private bool Print = true;
		#endregion


		#region constructor

		public ExcelRecordService()
		{
		}

		#endregion


		#region private methods

		/// <summary>
		/// The folder is the backup directory plus today's date, so recordings started on different
		/// days land in different folders.
		/// </summary>
		private void StartRecord(BackupInfo info)
		{
			//create Directory
			string backupDir = info.BackupDirectory + "\\" + DateTime.Now.ToString("yyyy-MM-dd");
			if (!Directory.Exists(backupDir)) 
			{
				Directory.CreateDirectory(backupDir);

			}

			//create File
            string fileName = IOPath.GenerateFileName(info.ModelName, "xls", "Trend", false);
            _filePath = backupDir + "\\" + fileName;

            _origFileName = _filePath;
            _updatedFileName = _filePath;

			//create workBook and sorted list
			_sortedSheets = new SortedList<string, XLSheet>(new SheetCompare());
			_workBook = new C1XLBook();
			_workBook.Author = "Quavilor S-NET pro2";

            foreach (ControlUnit thisControlUnit in ServiceManager.ControlLayerService.ControlUnits.Values)
			{
                foreach (DeviceUnit thisDeviceUnit in thisControlUnit.DeviceUnits.Values)
				{
					//set Definition 
					if (thisDeviceUnit.GadgetEntities.Count == 0)
					{
						thisDeviceUnit.GadgetEntities = ServiceManager.DisplayService.GetGadgetEntities(thisDeviceUnit.Address.Key);
					}
					ApplyNewDevice(thisDeviceUnit);
				}
			}

			// attach event
			ServiceManager.ServiceStateChanged += ServiceManager_ServiceStateChanged;
			ServiceManager.DeviceUnitService.DeviceAdded += DeviceUnitService_DeviceAdded;

			// A fresh timer replaces any earlier one, so a value set through Interval before Start
			// is overwritten by the configured interval, converted from seconds to milliseconds.
			_timer = new Timer();
            _timer.Interval = ServiceManager.ConfigService.GetExcelRecordInterval() * 1000;
			_timer.Tick += _winTimer_Tick;
			_timer.Start();
		}
		
		private void _winTimer_Tick(object sender, EventArgs e)
		{
			// With no control units, no row is written and neither the row nor the save counter
			// advances.
			if (ServiceManager.ControlLayerService.ControlUnits.Values.Count == 0)
			{
				return;
			}

			string addrstr;
            XLSheet thisSheet;
			int colCount;
			// The device collections are read under DeviceUnitService's lock so they are not
			// changed during the loop.
			lock (ServiceManager.DeviceUnitService.DevicesLock)
			{
                foreach(ControlUnit thisCU in ServiceManager.ControlLayerService.ControlUnits.Values)
                {
                    foreach (DeviceUnit thisDU in thisCU.DeviceUnits.Values)
                    {
                        addrstr = thisDU.Address.Class.ToString() + " " + thisDU.Address;

                        // Devices that never went through ApplyNewDevice have no sheet and are
                        // skipped.
                        if (!_sortedSheets.ContainsKey(addrstr)) continue;

                        thisSheet = _sortedSheets[addrstr];

                        //write data
                        colCount = 1;
                        // colCount starts at 1 to match the header columns, leaving column 0 for
                        // the time.
                        foreach (GadgetEntity thisEntity in ServiceManager.DisplayService.GetGadgetEntities(thisDU.Address.Key))
                        {
                            double _parseValue;
                            // Numeric text is rounded to one decimal, so "23.46" is stored as
                            // 23.5. Null or non-numeric values write the entity's own ToString
                            // text rather than its Value.
                            if (thisEntity.Value != null && double.TryParse(thisEntity.Value.ToString(), out _parseValue))
                            {
                                double _val = _parseValue;
                                _val = Math.Round(_val, 1);
                                thisSheet[_rowCount, colCount++].Value = _val;
                            }
                            else
                            {
                                thisSheet[_rowCount, colCount++].Value = thisEntity.ToString();
                            }
                        }
                        // Column 0 gets the current time, shown as HH:mm:ss, with a new style
                        // object for each row.
                        XLStyle style = new XLStyle(_workBook);
                        style.BorderRight = XLLineStyleEnum.Medium;
                        style.BorderBottom = XLLineStyleEnum.Thin;
                        style.AlignHorz = XLAlignHorzEnum.Center;
                        style.Format = "HH:mm:ss";
                        style.BackColor = Color.LightGray;

                        thisSheet[_rowCount, 0].Style = style;
                        thisSheet[_rowCount, 0].Value = System.DateTime.Now;
                    }
                }
			}

			// The row advances once per tick for all sheets, so the same row index in every sheet
			// belongs to the same tick.
			_rowCount++;
			_timerLoopCount++;

			//when save count achieves.
			if (_timerLoopCount == _saveCount)
			{
				try
				{
					ExportToFile();
				}
				catch (Exception ex)
				{
                    Debug.WriteLine(ex.Message);
				}
				finally
				{
					_timerLoopCount = 0;
				}
			}
		}

        /// <summary>
        /// Creates the device's sheet with a header row: column 0 is "Time" with width 70, then one
        /// 40-wide column per gadget entity, labelled "Name (unit)" when GetEntityUnit finds a
        /// unit. When the sheet already exists, no second sheet is added.
        /// </summary>
        public void ApplyNewDevice(DeviceUnit thisDeviceUnit)
		{
			string sheetName = thisDeviceUnit.Address.Class.ToString() + " " + thisDeviceUnit.Address;
			if (_workBook != null && !string.IsNullOrEmpty(sheetName))
			{
				if (!_workBook.Sheets.Contains(sheetName))
				{
                    XLSheet thisSheet = _workBook.Sheets.Add(sheetName);
					_sortedSheets.Add(sheetName, thisSheet);

                    XLColumn column = new XLColumn();
                    column.Width = 70;

                    XLStyle style = new XLStyle(_workBook);
                    style.BackColor = Color.Orange;
                    style.Font = new Font("Arial", 10, FontStyle.Bold);
                    style.AlignHorz = XLAlignHorzEnum.Center;
                    style.AlignVert = XLAlignVertEnum.Center;
                    style.BorderBottom = XLLineStyleEnum.Medium;
                    style.BorderRight = XLLineStyleEnum.Thin;
                    style.Rotation = 180;

                    thisSheet.Columns.Add(column);
                    thisSheet[0, 0].SetValue("Time", style);

                    int colIndex = 1;
                    foreach (GadgetEntity thisEntity in thisDeviceUnit.GadgetEntities)
                    {
                        XLColumn column2 = new XLColumn();
                        column2.Style = GetContentStyle();
						column2.Width = 40;
                        thisSheet.Columns.Add(column2);
                        string tempUnit = GetEntityUnit(thisEntity);
                        // An empty unit means no unit matched, so the label is the bare name.
                        // GetEntityUnit runs a second time for the label.
                        if (tempUnit.Equals("")) thisSheet[0, colIndex].Value = thisEntity.Name;
                        else thisSheet[0, colIndex].Value = thisEntity.Name + " (" + GetEntityUnit(thisEntity) + ")";
                        thisSheet[0, colIndex].Style = GetHeaderStyle();
                        colIndex++;
                    }
				}
			}
		}

		/// <summary>
		/// Each call builds a new style, so every header cell gets its own XLStyle instance.
		/// </summary>
		private XLStyle GetHeaderStyle()
		{
			return new XLStyle(_workBook)
			{
				BackColor = Color.Yellow,
				Font = new Font("Arial", 10, FontStyle.Bold),
				AlignHorz = XLAlignHorzEnum.Center,
				AlignVert = XLAlignVertEnum.Center,
				BorderBottom = XLLineStyleEnum.Medium,
				BorderRight = XLLineStyleEnum.Thin,
				Rotation = 180
			};
		}

		private XLStyle GetContentStyle()
		{
			return new XLStyle(_workBook)
			{
				AlignHorz = XLAlignHorzEnum.Center,
				AlignVert = XLAlignVertEnum.Center
			};
		}

		/// <summary>
		/// Maps the protocol ID to a unit from the current metric configuration using
		/// case-insensitive substring tests, where the first matching group wins and no match gives
		/// "". The order matters: "VAR_OUT_SENSOR_HIGHPRESS" also contains "VAR_OUT_SENSOR", but
		/// the pressure group is tested first, so it gets the pressure unit rather than the
		/// temperature unit.
		/// </summary>
		private string GetEntityUnit(GadgetEntity thisEntity)
		{
			string result = "";
			string upperID = thisEntity.ProtocolID.ToString().ToUpper();
			if (upperID.Contains("VAR_OUT_SENSOR_HIGHPRESS") ||
                    upperID.Contains("VAR_OUT_SENSOR_LOWPRESS") ||
                    upperID.Contains("VAR_OUT_SENSOR_MIDPRESS") ||
                    upperID.Contains("VAR_IN_CHILLER_PHE"))
            {
                result = Metric.ToString(ServiceManager.ConfigService.CurrentMetric.Pressure);
            }
            else
            if (upperID.Contains("VAR_IN_TEMP") || 
                upperID.Contains("TEMPERATURE") || 
                upperID.Contains("VAR_OUT_SENSOR") ||
                upperID.Contains("VAR_OUT_CONTROL_DSH1") ||
                upperID.Contains("VAR_OUT_CONTROL_TARGET_DISCHARGE") ||
                upperID.Contains("VAR_OUT_MCU_SENSOR") ||
                upperID.Contains("VAR_OUTCD__SENSOR_EVIIN")
                )
            {
                result = Metric.ToString(ServiceManager.ConfigService.CurrentMetric.Temperature);
            }
            else if (upperID.Contains("VAR_OUT_INSTALL_CAPA"))
			{
				result = Metric.ToString(ServiceManager.ConfigService.CurrentMetric.CoolingCapa);
			}
			else
            if (upperID.Contains("VAR_IN_CAPACITY") || 
				upperID.Contains("VAR_OUT_PRODUCT_OPTION_CAPA") ||
				upperID.Contains("LVAR_OUT_CONTROL_WATTMETER_1W_1MIN_SUM"))
			{
				result = Metric.ToString(ServiceManager.ConfigService.CurrentMetric.Power);
			}

			return result;
		}


		/// <summary>
		/// Tears down without saving; Stop and ExportToFile save before calling it. The counters
		/// return to their starting values so the next Start writes from row 1, and closing the
		/// lock handle releases the file before it is moved.
		/// </summary>
		private void FinishRecord()
		{
			ServiceManager.ServiceStateChanged -= ServiceManager_ServiceStateChanged;
			ServiceManager.DeviceUnitService.DeviceAdded -= DeviceUnitService_DeviceAdded;

			_isStarted = false;
			_rowCount = 1;
			_timerLoopCount = 0;
			_saveCount = 5;
			_newFileCount = 5;
			_timer.Stop();
			_timer.Tick -= _winTimer_Tick;

			if (_readOnlyFileLock != null)
			{
				_readOnlyFileLock.Close();
				_readOnlyFileLock = null;
			}
		}

		/// <summary>
		/// An empty sheet list writes nothing. Otherwise the sheets are cleared and re-added from
		/// _sortedSheets, so the saved order follows SheetCompare rather than insertion order.
		/// </summary>
		private void ExportToFile()
		{
            if (_sortedSheets.Count == 0) return;

            _workBook.Sheets.Clear();
            foreach (XLSheet sheet in _sortedSheets.Values)
            {
                _workBook.Sheets.Add(sheet);
            }

            // This process's own lock handle is closed before Save writes to the same path.
            if (_readOnlyFileLock != null)
            {
                _readOnlyFileLock.Close();
                _readOnlyFileLock = null;
            }

            _workBook.Save(_filePath);

            // Reopened after each save with write access and FileShare.Read, so until the next
            // save or FinishRecord other openers can only read the file.
            _readOnlyFileLock = File.Open(_filePath, FileMode.Open, FileAccess.Write, FileShare.Read);

            FileInfo finfo = new FileInfo(_filePath);

            // 파일의 용량이 3MB 넘으면 새로운 파일 생성.
            if (finfo.Length > 3145728)
            {
                _backupInfo.ModelKey = ServiceManager.CurrentProject.Key;
                _backupInfo.ModelName = ServiceManager.CurrentProject.RegionalName;
                _isStarted = false;
                FinishRecord();
                MoveAndUpdateExcelFile();
                Start(_backupInfo);
            }
        }

        /// <summary>
        /// Builds the target by replacing the literal text "DVM S NASA" anywhere in the path with
        /// the project key, and moves the file only if it exists.
        /// </summary>
        public void MoveAndUpdateExcelFile()
		{
			string key = _filePath.Replace("DVM S NASA", ServiceManager.CurrentProject.Key);
			FileInfo file = new FileInfo(_filePath);
			if (System.IO.File.Exists(_filePath))
			{
				file.MoveTo(key);
			}
		}

        private void DeviceUnitService_DeviceAdded(object sender, DeviceAddedEventArgs e)
		{
			DeviceUnit thisDeviceUnit = e.Device;
			ApplyNewDevice(thisDeviceUnit);
		}

		/// <summary>
		/// Only logs the new state; neither branch acts.
		/// </summary>
		private void ServiceManager_ServiceStateChanged(object sender, ServiceStateEventArgs e)
		{
            Debug.WriteLine("Status Changed : " + e.State.ToString());
            if (e.State == ServiceState.Run)
            {

            }
            else if (e.State == ServiceState.Ready)
            {
            }
		}
		#endregion


		#region public methods

		/// <summary>
		/// The BackupInfo is kept so ExportToFile can restart with it. _isStarted is set only after
		/// StartRecord returns, so an exception there leaves it false.
		/// </summary>
		public void Start(BackupInfo info)
		{
			_backupInfo = info;
			StartRecord(info);
			_isStarted = true;
		}

		/// <summary>
		/// Runs only when started: a final save, teardown, then a rename through MoveFile when a
		/// current project exists. Further Stop calls do nothing.
		/// </summary>
		public void Stop()
		{
			if (_isStarted)
			{
                ExportToFile();
				FinishRecord();

                if (ServiceManager.CurrentProject != null)
                {
                    MoveFile();
                }

 			}
			_isStarted = false;

		}

        /// <summary>
        /// Cuts _updatedFileName at its last two "-" characters, keeps the tail from the last "-"
        /// including the extension, drops the segment between them and inserts the project key
        /// there. Example: "a-b-c-d.xls" with key K gives subKey "-d.xls", then "a-b-c", then
        /// "a-b", and the result is "a-b-K-d.xls". The path needs at least two "-" characters, and
        /// the file moved is _origFileName.
        /// </summary>
        public void MoveFile()
        {
            FileInfo origFileInfo = new FileInfo(_origFileName);
            string replaceKey = ServiceManager.CurrentProject.Key;
            //2017-08-17_09-23-48.xls

            int lastIndexOf = _updatedFileName.LastIndexOf("-");
            int length = _updatedFileName.Length - lastIndexOf;
            string subKey = _updatedFileName.Substring(lastIndexOf, length);

            int excelIndex = _updatedFileName.LastIndexOf("-");
            _updatedFileName = _updatedFileName.Substring(0, excelIndex);

            // A "_N/A" in the tail is removed, so "-d_N/A.xls" becomes "-d.xls".
            if (subKey.Contains("N/A"))
            {
                subKey = subKey.Replace("_N/A", string.Empty);
            }

            _updatedFileName = _updatedFileName.Substring(0, _updatedFileName.LastIndexOf("-"));
            _updatedFileName = _updatedFileName + "-" + replaceKey + subKey;
            
            
            if (System.IO.File.Exists(_origFileName))
            {
                origFileInfo.MoveTo(_updatedFileName);
            }
        }

		/// <summary>
		/// Converts seconds to milliseconds on the current timer. Since StartRecord replaces the
		/// timer, the value lasts only until the next Start.
		/// </summary>
		public int Interval
		{
            set { _timer.Interval = value * 1000; }
		}

		#endregion
	}
}
