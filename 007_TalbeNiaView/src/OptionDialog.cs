/*
 * Shows the options dialog and saves any changes back to the configuration service. The
 * constructor reads the language, market region, units and data recording settings from
 * ServiceManager.ConfigService and LocalText, and copies them into the controls. The OK handler
 * compares each control with its stored value and writes only the values that differ. Only
 * language, region and unit changes set IsResultChanged, so the caller can read that flag and
 * LocaleInformation after the dialog closes; Cancel writes nothing.
 */
using TalbeNia.Shared;
using System;
using System.Windows.Forms;
using TalbeNia.Service;
using System.Globalization;
using System.Resources;
using System.IO;
using Infragistics.Win;


namespace TalbeNia.View
{
    public partial class OptionDialog : Form
    {
        /// <summary>
        /// Starts as the culture passed to the constructor and is replaced in the OK handler only
        /// when the language selection moved.
        /// </summary>
        private CultureInfo _thisCultureInfo;
        private Region _thisRegion;

        /// <summary>
        /// Set to true only by the language, region and unit sections of the OK handler; changes to
        /// the recording settings leave it false.
        /// </summary>
        bool _isResultChanged = false;
        /// <summary>
        /// Stays -1 until InitializeLanguageComboBox records the starting selection; the OK handler
        /// compares the current index against it.
        /// </summary>
        int _initialSelectedLanguageIndex = -1;

        /// <summary> Design에서 입력한 Code 를 Clear 하기 위한 변수 </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// InitializeComponent must run first so the controls exist, and _thisCultureInfo must be
        /// assigned before InitializeLanguageComboBox, which compares culture names against it.
        /// </summary>
        public OptionDialog(CultureInfo thisCultureInfo)
        {
            InitializeComponent();

            _thisCultureInfo = thisCultureInfo;
            InitializeLanguageComboBox();


            // 선택할 국가 초기화
            _thisRegion = ServiceManager.ConfigService.MarketDivisionPref.GetCurrentRegion();

            foreach (Region regionKey in ServiceManager.ConfigService.MarketDivisionPref.Regions.Values)
                _uiRegionComboBox.Items.Add(regionKey);
            // The combo shows this as its selection only if the region returned equals one of the
            // items just added.
            _uiRegionComboBox.SelectedItem = ServiceManager.ConfigService.MarketDivisionPref.GetCurrentRegion();

            // 단위 초기화
            Metric metric = ServiceManager.ConfigService.CurrentMetric;

            // Any temperature other than Celsius checks Fahrenheit, and any power unit other than
            // kW checks Btu.
            if (metric.Temperature == MeasureType.Celsius)
                _uiRadioCelcius.Checked = true;
            else
                _uiRadioFahrenheit.Checked = true;

            if (metric.Power == MeasureType.kW)
                _uiRadiokW.Checked = true;
            else
                _uiRadioBtu.Checked = true;

            // There is no default case, so a pressure unit outside these three leaves every
            // pressure radio unchecked.
            switch (metric.Pressure)
            {
                case MeasureType.kgfcm2:
                    _uiRadiokgfcm2.Checked = true;
                    break;
                case MeasureType.kPa:
                    _uiRadiokPa.Checked = true;
                    break;
                case MeasureType.psi:
                    _uiRadioPsi.Checked = true;
                    break;
            }

            // Dialog and label texts come from the application table, while the three unit group
            // captions come from the domain table.
            this.Text = LocalText.GetInstance().GetAppText("MainMenu_Option");
            _uiReginalSetting.Text = LocalText.GetInstance().GetAppText("DlgOption_RegionSetting");
            ultraLabel1.Text = LocalText.GetInstance().GetAppText("DlgOption_Language");
            ultraLabel2.Text = LocalText.GetInstance().GetAppText("DlgOption_MarketRegion");
            _uiUnitOfMeasure.Text = LocalText.GetInstance().GetAppText("DlgOption_Unit");
            _uiTempUnitGroup.Text = LocalText.GetInstance().GetDomainText("Idiom_Temperature");
            _uiPowerGroup.Text = LocalText.GetInstance().GetDomainText("Idiom_UnitPower");
            _uiPressureGroup.Text = LocalText.GetInstance().GetDomainText("Idiom_UnitPressure");
            _uiDataRecording.Text = LocalText.GetInstance().GetAppText("DlgOption_DataRecording");
            _uiRecordFolder.Text = LocalText.GetInstance().GetAppText("DlgOption_DataRecording_Folder");
            _uiFindFolderButton.Text = LocalText.GetInstance().GetAppText("Idiom_FindFolderButton");
            _uiExcelInterval.Text = LocalText.GetInstance().GetAppText("DlgOption_DataRecording_ExcelInterval");
            _uiMaxFolderSize.Text = LocalText.GetInstance().GetAppText("DlgOption_DataRecording_MaxFolderSize");
            _uiAutoRecordCheck.Text = LocalText.GetInstance().GetAppText("DlgOption_DataRecording_AutoRecord");
            _uiOKButton.Text = LocalText.GetInstance().GetAppText("Idiom_OK");
            _uiCancelButton.Text = LocalText.GetInstance().GetAppText("Idiom_Cancel");

            // The path box is read-only, so only the browse button can change this text before OK
            // saves it.
            _uiRecordFolderPath.Text = ServiceManager.ConfigService.GetRecordFolderPath();

            // Selects the item whose integer DataValue equals the stored interval. A stored value
            // missing from the list, such as 7, leaves nothing selected, and the OK handler then
            // leaves the interval unchanged.
            foreach (ValueListItem item in _uiExcelIntervalSelect.Items)
            {
                if (ServiceManager.ConfigService.GetExcelRecordInterval() == (int)item.DataValue)
                {
                    _uiExcelIntervalSelect.SelectedItem = item;
                    break;
                }
            }

            // Matches the stored size against the designer values 100, 250, 500, 1024, 2048, 10240
            // and 10240000; a size not in that list leaves the selection empty.
            foreach (ValueListItem item in _uiFolderSizeSelect.Items)
            {
                if (ServiceManager.ConfigService.GetRecordFolderSize() == (int)item.DataValue)
                {
                    _uiFolderSizeSelect.SelectedItem = item;
                    break;
                }
            }

            _uiAutoRecordCheck.Checked = ServiceManager.ConfigService.GetAutoRecordEnable();

        }
        /// <summary>
        /// Adds one item per supported culture symbol, shown as NativeName(EnglishName). A symbol
        /// that CultureInfo rejects is skipped by the empty catch. The selection is the item whose
        /// Name exactly matches the current culture. If none matches, the "en" item is chosen, and
        /// index 0 if there is no "en" item either. For example, a current culture of "en-US" does
        /// not match the "en" item by name, so it falls back to that item's index.
        /// </summary>
        private void InitializeLanguageComboBox()
        {
            bool isSameLocale = false;
            int systemCultureIndex = 0;
            foreach (string cultureSymbol in LocalText.GetInstance().SupportCultureSymbols)
            {
                try
                {
                    CultureInfo cultureInfo = new CultureInfo(cultureSymbol);

                    ComboItem item = new ComboItem();
                    item.text = cultureInfo.NativeName + "(" + cultureInfo.EnglishName + ")";
                    item.cultureInfo = cultureInfo;
                    int tempIndex = _uiLanguageCombo.Items.Add(item);

                    if (cultureSymbol == "en")
                        systemCultureIndex = tempIndex;

                    if (cultureInfo.Name == _thisCultureInfo.Name)
                    {
                        _uiLanguageCombo.SelectedIndex = tempIndex;
                        isSameLocale = true;
                    }
                }
                catch { }
            }

            if (isSameLocale == false)
                _uiLanguageCombo.SelectedIndex = systemCultureIndex;

            // Stored so the OK handler can tell whether the user picked a different language.
            _initialSelectedLanguageIndex = _uiLanguageCombo.SelectedIndex;
        }

        /// <summary>
        /// Returns the constructor's culture unless OK saved a different language.
        /// </summary>
        public CultureInfo LocaleInformation
        {
            get { return _thisCultureInfo; }
        }
        public bool IsResultChanged
        {
            get
            {
                return _isResultChanged;
            }
        }


        /// <summary>
        /// ToString returns text, and the ComboBox displays that value for each item.
        /// </summary>
        private class ComboItem
        {
            public string text;
            public string isoName;
            public CultureInfo cultureInfo;

            public override string ToString()
            {
                return text;
            }
        }

        /// <summary>
        /// Saves the settings in this order: language, region, folder path, units, Excel interval,
        /// folder size, auto-record. Each section writes only when its value differs from the
        /// stored one.
        /// </summary>
        private void _uiOKButton_Click(object sender, EventArgs e)
        {
            #region Culture Info 정보 수정 및 저장
            if (_uiLanguageCombo.SelectedIndex != _initialSelectedLanguageIndex)
            {
                _thisCultureInfo = (_uiLanguageCombo.SelectedItem as ComboItem).cultureInfo;

                // LocaleInformation already returns the newly chosen culture here, because it was
                // assigned on the line before.
                ConfigurationRegistry.SetLocateRegistry("Software\\S-NET pro2\\Locale", LocaleInformation);
                _isResultChanged = true;
            }
            #endregion

            #region MarketDivision Preference 정보 수정 및 저장            
            if (_uiRegionComboBox.SelectedText == "No Region")
            {
                // Close does not return from this handler, so the sections below still run.
                this.Close();
            }
            else if (_uiRegionComboBox.SelectedItem != ServiceManager.ConfigService.MarketDivisionPref.GetCurrentRegion())
            {
                _isResultChanged = true;
                // The != above compares object references, because SelectedItem is typed as
                // object; the region is then changed by its Key.
                ServiceManager.ConfigService.MarketDivisionPref.ChangeRegion((_uiRegionComboBox.SelectedItem as Region).Key);
            }
            #endregion

            #region Data Recording 정보 수정 및 저장

            // A changed path is saved but does not set _isResultChanged.
            if (_uiRecordFolderPath.Text != ServiceManager.ConfigService.GetRecordFolderPath())
            {
                ServiceManager.ConfigService.SetRecordFolderPath(_uiRecordFolderPath.Text);
            }

            #endregion

            #region 단위 정보 수정 및 저장

            // Radio buttons in one group are exclusive, so each field is set by at most one
            // branch. If no button in a group is checked, that field keeps its value from new
            // Metric().
            Metric newMetric = new Metric();

            if (_uiRadioFahrenheit.Checked == true)
            {
                newMetric.Temperature = MeasureType.Fahrenheit;
            }
            if (_uiRadioCelcius.Checked == true)
            {
                newMetric.Temperature = MeasureType.Celsius;
            }
            if (_uiRadiokW.Checked == true)
            {
                newMetric.Power = MeasureType.kW;
            }
            if (_uiRadioBtu.Checked == true)
            {
                newMetric.Power = MeasureType.Btu;
            }
            if (_uiRadiokgfcm2.Checked == true)
            {
                newMetric.Pressure = MeasureType.kgfcm2;
            }
            if (_uiRadiokPa.Checked == true)
            {
                newMetric.Pressure = MeasureType.kPa;
            }
            else if (_uiRadioPsi.Checked == true)
            {
                newMetric.Pressure = MeasureType.psi;
            }

            // Comparing the serialized strings detects a change in any of the three units at once.
            if (newMetric.Serialize() != ServiceManager.ConfigService.CurrentMetric.Serialize())
            {
                _isResultChanged = true;
                ServiceManager.ConfigService.CurrentMetric = newMetric;
            }

            #endregion
            #region 레코드 엑셀 인터벌 타임 수정 및 저장

            if (_uiExcelIntervalSelect.SelectedItem != null)
            {
                // The cast assumes an integer DataValue, which the designer's items supply.
                int selected_time = (int)_uiExcelIntervalSelect.SelectedItem.DataValue;

                if (selected_time != ServiceManager.ConfigService.GetExcelRecordInterval())
                {
                    ServiceManager.ConfigService.SetExcelRecordInterval(selected_time);
                }
            }
            #endregion
            #region 레코드 폴더 최대 사이즈 수정 및 저장

            if (_uiFolderSizeSelect.SelectedItem != null)
            {
                int selected_size = (int)_uiFolderSizeSelect.SelectedItem.DataValue;

                if (selected_size != ServiceManager.ConfigService.GetRecordFolderSize())
                {
                    ServiceManager.ConfigService.SetRecordFolderSize(selected_size);
                    // Runs only when the size limit changed, and only after the new limit is
                    // stored.
                    ServiceManager.ConfigService.DeleteOverRecordFiles();
                }
            }
            #endregion
            #region Auto 레코드 활성 수정 및 저장

            if (_uiAutoRecordCheck.Checked != ServiceManager.ConfigService.GetAutoRecordEnable())
            {
                ServiceManager.ConfigService.SetAutoRecordEnable(_uiAutoRecordCheck.Checked);
            }
            #endregion

            this.Close();
        }

        /// <summary>
        /// Closes without writing anything, so IsResultChanged stays false and LocaleInformation
        /// keeps the constructor's culture.
        /// </summary>
        private void _uiCancelButton_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        #region Design에서 입력한 Code 를 Clear 하기 위한 코드
        /// <summary>
        /// Disposes the designer component container if one was assigned, then lets the form
        /// release its controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        /// <summary>
        /// Lets the user pick a record folder. The path is shown in the box only if it is under 165
        /// characters and Directory.CreateDirectory succeeds; that call does nothing for a folder
        /// that already exists. The new path is saved only when OK is pressed.
        /// </summary>
        private void _uiFindFolderButton_Click(object sender, EventArgs e)
        {
            FolderBrowserDialog fd = new FolderBrowserDialog();

            fd.Description = LocalText.GetInstance().GetAppText("DlgOption_DataRecording_FindFolder");
            fd.ShowNewFolderButton = true;
            bool isValid = true;

            if (fd.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                // For example, a 170-character path is rejected with the long-path message and the
                // box keeps its old value.
                if (fd.SelectedPath.Length < 165)
                {
                    try
                    {
                        Directory.CreateDirectory(fd.SelectedPath);
                    }
                    catch (Exception ex)
                    {
                        // The failure is logged, and a warning is shown instead of updating the
                        // path.
                        SystemLogger.WriteLine(ex, false);
                        isValid = false;
                    }

                    if (isValid)
                    {
                        _uiRecordFolderPath.Text = fd.SelectedPath;
                    }
                    else
                    {
                        MessageBox.Show(@"Invalid Directory !!", LocalText.GetInstance().GetAppText("Idiom_Warning"), MessageBoxButtons.OK);
                    }
                }
                else
                {
                    MessageBox.Show(LocalText.GetInstance().GetAppText("MSGLongFilePath"));
                }
            }

            return;
        }
    }
}
