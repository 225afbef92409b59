namespace TalbeNia.Shared.Localize {
    internal partial class StringResource {

        internal static string InstallationCodeSelector_Option_6_1 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_6_1", resourceCulture);
            }
        }

        internal static string InstallationCodeSelector_Option_6_2 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_6_2", resourceCulture);
            }
        }

        internal static string InstallationCodeSelector_Option_6_3 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_6_3", resourceCulture);
            }
        }

        internal static string InstallationCodeSelector_Option_6_4 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_6_4", resourceCulture);
            }
        }

        internal static string InstallationCodeSelector_Option_8_0 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_8_0", resourceCulture);
            }
        }

        internal static string InstallationCodeSelector_Option_8_1 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_8_1", resourceCulture);
            }
        }

        internal static string InstallationCodeSelector_Option_8_2 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_8_2", resourceCulture);
            }
        }

        internal static string InstallationCodeSelector_Option_9_0 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_9_0", resourceCulture);
            }
        }

        internal static string InstallationCodeSelector_Option_9_1 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_9_1", resourceCulture);
            }
        }

        internal static string InstallationCodeSelector_Option_9_3 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_9_3", resourceCulture);
            }
        }

        internal static string InstalledIndoorUnit {
            get {
                return ResourceManager.GetString("InstalledIndoorUnit", resourceCulture);
            }
        }

        internal static string InstalledOutdoorUnit {
            get {
                return ResourceManager.GetString("InstalledOutdoorUnit", resourceCulture);
            }
        }

        internal static string InstalledUnitsInfo {
            get {
                return ResourceManager.GetString("InstalledUnitsInfo", resourceCulture);
            }
        }

        internal static string Inverter1DBCodeVersion {
            get {
                return ResourceManager.GetString("Inverter1DBCodeVersion", resourceCulture);
            }
        }

        internal static string Inverter2DBCodeVersion {
            get {
                return ResourceManager.GetString("Inverter2DBCodeVersion", resourceCulture);
            }
        }

        internal static string MainFrame_MainTitleDescription {
            get {
                return ResourceManager.GetString("MainFrame_MainTitleDescription", resourceCulture);
            }
        }

        internal static string MainFrame_MainTitleDescription_TCOM {
            get {
                return ResourceManager.GetString("MainFrame_MainTitleDescription_TCOM", resourceCulture);
            }
        }

        internal static string MainFrame_TitleDescription {
            get {
                return ResourceManager.GetString("MainFrame_TitleDescription", resourceCulture);
            }
        }

        internal static string MainFrame_StatusPanel_CommandDisableToolTip {
            get {
                return ResourceManager.GetString("MainFrame_StatusPanel_CommandDisableToolTip", resourceCulture);
            }
        }

        internal static string MainFrame_StatusPanel_CommandEnableToolTip {
            get {
                return ResourceManager.GetString("MainFrame_StatusPanel_CommandEnableToolTip", resourceCulture);
            }
        }

        internal static string MainFrame_StatusPanel_CommandEnableToolTip_TCOM {
            get {
                return ResourceManager.GetString("MainFrame_StatusPanel_CommandEnableToolTip_TCOM", resourceCulture);
            }
        }

        internal static string MainMenu_CloseReplay {
            get {
                return ResourceManager.GetString("MainMenu_CloseReplay", resourceCulture);
            }
        }

        internal static string MainMenu_Exit {
            get {
                return ResourceManager.GetString("MainMenu_Exit", resourceCulture);
            }
        }

        internal static string MainMenu_FailStartProject {
            get {
                return ResourceManager.GetString("MainMenu_FailStartProject", resourceCulture);
            }
        }

        internal static string MainMenu_FailStartProjectLong {
            get {
                return ResourceManager.GetString("MainMenu_FailStartProjectLong", resourceCulture);
            }
        }

        internal static string MainMenu_MsgCannotOpenFile {
            get {
                return ResourceManager.GetString("MainMenu_MsgCannotOpenFile", resourceCulture);
            }
        }

        internal static string MainMenu_MsgControlUnit {
            get {
                return ResourceManager.GetString("MainMenu_MsgControlUnit", resourceCulture);
            }
        }

        internal static string MainMenu_MsgDataBackup {
            get {
                return ResourceManager.GetString("MainMenu_MsgDataBackup", resourceCulture);
            }
        }

        internal static string MainMenu_MsgErrorHistoryTimeout {
            get {
                return ResourceManager.GetString("MainMenu_MsgErrorHistoryTimeout", resourceCulture);
            }
        }

        internal static string MainMenu_MsgFileNotExist {
            get {
                return ResourceManager.GetString("MainMenu_MsgFileNotExist", resourceCulture);
            }
        }

        internal static string MainMenu_MsgInvalidPort {
            get {
                return ResourceManager.GetString("MainMenu_MsgInvalidPort", resourceCulture);
            }
        }

        internal static string MainMenu_MsgInvalidProjectFile {
            get {
                return ResourceManager.GetString("MainMenu_MsgInvalidProjectFile", resourceCulture);
            }
        }

        internal static string MainMenu_MsgNotExistOrNotValid {
            get {
                return ResourceManager.GetString("MainMenu_MsgNotExistOrNotValid", resourceCulture);
            }
        }

        internal static string MainMenu_MsgOptionWriter {
            get {
                return ResourceManager.GetString("MainMenu_MsgOptionWriter", resourceCulture);
            }
        }

        internal static string MainMenu_MsgProjectFileNotExist {
            get {
                return ResourceManager.GetString("MainMenu_MsgProjectFileNotExist", resourceCulture);
            }
        }

        internal static string MainMenu_MsgProjectFolderNotExist {
            get {
                return ResourceManager.GetString("MainMenu_MsgProjectFolderNotExist", resourceCulture);
            }
        }

        internal static string MainMenu_MsgSelectDevice {
            get {
                return ResourceManager.GetString("MainMenu_MsgSelectDevice", resourceCulture);
            }
        }

        internal static string MainMenu_MsgStartSerial {
            get {
                return ResourceManager.GetString("MainMenu_MsgStartSerial", resourceCulture);
            }
        }

        internal static string MainMenu_MsgTrendResetView {
            get {
                return ResourceManager.GetString("MainMenu_MsgTrendResetView", resourceCulture);
            }
        }

        internal static string MainMenu_NewReplayStart {
            get {
                return ResourceManager.GetString("MainMenu_NewReplayStart", resourceCulture);
            }
        }

        internal static string MainMenu_OpenRecordFile {
            get {
                return ResourceManager.GetString("MainMenu_OpenRecordFile", resourceCulture);
            }
        }

        internal static string MainMenu_Option {
            get {
                return ResourceManager.GetString("MainMenu_Option", resourceCulture);
            }
        }

        internal static string MainMenu_ProgramRestart {
            get {
                return ResourceManager.GetString("MainMenu_ProgramRestart", resourceCulture);
            }
        }

        internal static string MainMenu_RecentlyUsed {
            get {
                return ResourceManager.GetString("MainMenu_RecentlyUsed", resourceCulture);
            }
        }

        internal static string MainMenu_RecordOpenDlgFilter {
            get {
                return ResourceManager.GetString("MainMenu_RecordOpenDlgFilter", resourceCulture);
            }
        }

        internal static string MainMenu_RecordOpenDlgFilter_TCOM {
            get {
                return ResourceManager.GetString("MainMenu_RecordOpenDlgFilter_TCOM", resourceCulture);
            }
        }

        internal static string MainMenu_RecordOpenDlgTitle {
            get {
                return ResourceManager.GetString("MainMenu_RecordOpenDlgTitle", resourceCulture);
            }
        }

        internal static string MainMenu_RecordOpenDlgTitle_AS {
            get {
                return ResourceManager.GetString("MainMenu_RecordOpenDlgTitle_AS", resourceCulture);
            }
        }

        internal static string MainMenu_RecordOpenDlgTitle_TCOM {
            get {
                return ResourceManager.GetString("MainMenu_RecordOpenDlgTitle_TCOM", resourceCulture);
            }
        }

        internal static string MainMenu_SelectModel {
            get {
                return ResourceManager.GetString("MainMenu_SelectModel", resourceCulture);
            }
        }

        internal static string MainMenu_StartSerialDlg_Msg {
            get {
                return ResourceManager.GetString("MainMenu_StartSerialDlg_Msg", resourceCulture);
            }
        }

        internal static string MCUUnitData {
            get {
                return ResourceManager.GetString("MCUUnitData", resourceCulture);
            }
        }

        internal static string MCUUnitDataAAddress {
            get {
                return ResourceManager.GetString("MCUUnitDataAAddress", resourceCulture);
            }
        }

        internal static string MCUUnitDataACool {
            get {
                return ResourceManager.GetString("MCUUnitDataACool", resourceCulture);
            }
        }

        internal static string MCUUnitDataAEEV {
            get {
                return ResourceManager.GetString("MCUUnitDataAEEV", resourceCulture);
            }
        }

        internal static string MCUUnitDataAHeat {
            get {
                return ResourceManager.GetString("MCUUnitDataAHeat", resourceCulture);
            }
        }

        internal static string MCUUnitDataBAddress {
            get {
                return ResourceManager.GetString("MCUUnitDataBAddress", resourceCulture);
            }
        }

        internal static string MCUUnitDataBCool {
            get {
                return ResourceManager.GetString("MCUUnitDataBCool", resourceCulture);
            }
        }

        internal static string MCUUnitDataBEEV {
            get {
                return ResourceManager.GetString("MCUUnitDataBEEV", resourceCulture);
            }
        }

        internal static string MCUUnitDataBHeat {
            get {
                return ResourceManager.GetString("MCUUnitDataBHeat", resourceCulture);
            }
        }

        internal static string MCUUnitDataCAddress {
            get {
                return ResourceManager.GetString("MCUUnitDataCAddress", resourceCulture);
            }
        }

        internal static string MCUUnitDataCCool {
            get {
                return ResourceManager.GetString("MCUUnitDataCCool", resourceCulture);
            }
        }

        internal static string MCUUnitDataCEEV {
            get {
                return ResourceManager.GetString("MCUUnitDataCEEV", resourceCulture);
            }
        }

        internal static string MCUUnitDataCHeat {
            get {
                return ResourceManager.GetString("MCUUnitDataCHeat", resourceCulture);
            }
        }

        internal static string MCUUnitDataDAddress {
            get {
                return ResourceManager.GetString("MCUUnitDataDAddress", resourceCulture);
            }
        }

        internal static string MCUUnitDataDCool {
            get {
                return ResourceManager.GetString("MCUUnitDataDCool", resourceCulture);
            }
        }

        internal static string MCUUnitDataDEEV {
            get {
                return ResourceManager.GetString("MCUUnitDataDEEV", resourceCulture);
            }
        }

        internal static string MCUUnitDataDHeat {
            get {
                return ResourceManager.GetString("MCUUnitDataDHeat", resourceCulture);
            }
        }

        internal static string MCUUnitDataEAddress {
            get {
                return ResourceManager.GetString("MCUUnitDataEAddress", resourceCulture);
            }
        }

        internal static string MCUUnitDataECool {
            get {
                return ResourceManager.GetString("MCUUnitDataECool", resourceCulture);
            }
        }

        internal static string MCUUnitDataEEEV {
            get {
                return ResourceManager.GetString("MCUUnitDataEEEV", resourceCulture);
            }
        }

        internal static string MCUUnitDataEHeat {
            get {
                return ResourceManager.GetString("MCUUnitDataEHeat", resourceCulture);
            }
        }

        internal static string MCUUnitDataFAddress {
            get {
                return ResourceManager.GetString("MCUUnitDataFAddress", resourceCulture);
            }
        }

        internal static string MCUUnitDataFCool {
            get {
                return ResourceManager.GetString("MCUUnitDataFCool", resourceCulture);
            }
        }

        internal static string MCUUnitDataFEEV {
            get {
                return ResourceManager.GetString("MCUUnitDataFEEV", resourceCulture);
            }
        }

        internal static string MCUUnitDataFHeat {
            get {
                return ResourceManager.GetString("MCUUnitDataFHeat", resourceCulture);
            }
        }

        internal static string MCUUnitDataLBV {
            get {
                return ResourceManager.GetString("MCUUnitDataLBV", resourceCulture);
            }
        }

        internal static string MCUUnitDataSubCoolEEV {
            get {
                return ResourceManager.GetString("MCUUnitDataSubCoolEEV", resourceCulture);
            }
        }

        internal static string MCUUnitDataSubCoolerInTemp {
            get {
                return ResourceManager.GetString("MCUUnitDataSubCoolerInTemp", resourceCulture);
            }
        }

        internal static string MCUUnitDataSubCoolerOutTemp {
            get {
                return ResourceManager.GetString("MCUUnitDataSubCoolerOutTemp", resourceCulture);
            }
        }

        internal static string MenuAddOn_AbnormalDataBackup_NotSupported {
            get {
                return ResourceManager.GetString("MenuAddOn_AbnormalDataBackup_NotSupported", resourceCulture);
            }
        }

        internal static string MenuAddOn_AbnormalDataBackup_ProgressBar {
            get {
                return ResourceManager.GetString("MenuAddOn_AbnormalDataBackup_ProgressBar", resourceCulture);
            }
        }

        internal static string MenuAddOn_AbnormalDataBackup_ProgressBarSubject {
            get {
                return ResourceManager.GetString("MenuAddOn_AbnormalDataBackup_ProgressBarSubject", resourceCulture);
            }
        }

        internal static string MenuAddOn_EEPROMWrite_NotSupported {
            get {
                return ResourceManager.GetString("MenuAddOn_EEPROMWrite_NotSupported", resourceCulture);
            }
        }

        internal static string MenuAddOn_RefrigerantDetect_NotSupported {
            get {
                return ResourceManager.GetString("MenuAddOn_RefrigerantDetect_NotSupported", resourceCulture);
            }
        }

        internal static string MenuAddOn_Title {
            get {
                return ResourceManager.GetString("MenuAddOn_Title", resourceCulture);
            }
        }

        internal static string MenuAddOn_Tools_AddressChange {
            get {
                return ResourceManager.GetString("MenuAddOn_Tools_AddressChange", resourceCulture);
            }
        }

        internal static string MenuAddOn_Tools_AddressChange_NACK {
            get {
                return ResourceManager.GetString("MenuAddOn_Tools_AddressChange_NACK", resourceCulture);
            }
        }

        internal static string MenuAddOn_Tools_AutoStartUp {
            get {
                return ResourceManager.GetString("MenuAddOn_Tools_AutoStartUp", resourceCulture);
            }
        }

        internal static string MenuAddOn_Tools_Controller {
            get {
                return ResourceManager.GetString("MenuAddOn_Tools_Controller", resourceCulture);
            }
        }

        internal static string MenuAddOn_Tools_Controller_NetworkError {
            get {
                return ResourceManager.GetString("MenuAddOn_Tools_Controller_NetworkError", resourceCulture);
            }
        }

        internal static string MenuAddOn_Tools_EEPROMWriter {
            get {
                return ResourceManager.GetString("MenuAddOn_Tools_EEPROMWriter", resourceCulture);
            }
        }

        internal static string MenuAddOn_Tools_IndoorOptionWriter {
            get {
                return ResourceManager.GetString("MenuAddOn_Tools_IndoorOptionWriter", resourceCulture);
            }
        }

        internal static string MenuAddOn_Tools_RefrigerantDetect {
            get {
                return ResourceManager.GetString("MenuAddOn_Tools_RefrigerantDetect", resourceCulture);
            }
        }

        internal static string MenuAddOn_Tools_Title {
            get {
                return ResourceManager.GetString("MenuAddOn_Tools_Title", resourceCulture);
            }
        }

        internal static string MenuAddOn_Tools_TrackingInfo {
            get {
                return ResourceManager.GetString("MenuAddOn_Tools_TrackingInfo", resourceCulture);
            }
        }

        internal static string MenuAddOn_Update_requestconnect {
            get {
                return ResourceManager.GetString("MenuAddOn_Update_requestconnect", resourceCulture);
            }
        }

        internal static string MenuBackup_Directory_Location {
            get {
                return ResourceManager.GetString("MenuBackup_Directory_Location", resourceCulture);
            }
        }

        internal static string MenuBackup_Directory_Open {
            get {
                return ResourceManager.GetString("MenuBackup_Directory_Open", resourceCulture);
            }
        }

        internal static string MenuBackup_Directory_Open_ErrorExplorer {
            get {
                return ResourceManager.GetString("MenuBackup_Directory_Open_ErrorExplorer", resourceCulture);
            }
        }

        internal static string MenuBackup_Directory_Open_FolderNotExsting {
            get {
                return ResourceManager.GetString("MenuBackup_Directory_Open_FolderNotExsting", resourceCulture);
            }
        }

        internal static string MenuBackup_Network_AbnormalBackup {
            get {
                return ResourceManager.GetString("MenuBackup_Network_AbnormalBackup", resourceCulture);
            }
        }

        internal static string MenuBackup_Network_Start {
            get {
                return ResourceManager.GetString("MenuBackup_Network_Start", resourceCulture);
            }
        }

        internal static string MenuBackup_Network_Start_End {
            get {
                return ResourceManager.GetString("MenuBackup_Network_Start_End", resourceCulture);
            }
        }

        internal static string MenuGird_Export_WriteExcel {
            get {
                return ResourceManager.GetString("MenuGird_Export_WriteExcel", resourceCulture);
            }
        }

        internal static string MenuGraph_Graph_Add {
            get {
                return ResourceManager.GetString("MenuGraph_Graph_Add", resourceCulture);
            }
        }

        internal static string MenuGraph_Graph_Delete {
            get {
                return ResourceManager.GetString("MenuGraph_Graph_Delete", resourceCulture);
            }
        }

        internal static string MenuGraph_Graph_Title {
            get {
                return ResourceManager.GetString("MenuGraph_Graph_Title", resourceCulture);
            }
        }

        internal static string MenuGraph_InputOnlyNumber {
            get {
                return ResourceManager.GetString("MenuGraph_InputOnlyNumber", resourceCulture);
            }
        }

        internal static string MenuGraph_SelectMaxItems {
            get {
                return ResourceManager.GetString("MenuGraph_SelectMaxItems", resourceCulture);
            }
        }

        internal static string MenuGraph_TimeLine_Cumulate {
            get {
                return ResourceManager.GetString("MenuGraph_TimeLine_Cumulate", resourceCulture);
            }
        }

        internal static string MenuGraph_TimeLine_Span {
            get {
                return ResourceManager.GetString("MenuGraph_TimeLine_Span", resourceCulture);
            }
        }

        internal static string MenuGraph_TimeLine_Title {
            get {
                return ResourceManager.GetString("MenuGraph_TimeLine_Title", resourceCulture);
            }
        }

        internal static string MenuGraph_Title {
            get {
                return ResourceManager.GetString("MenuGraph_Title", resourceCulture);
            }
        }

        internal static string MenuGraph_View_Add {
            get {
                return ResourceManager.GetString("MenuGraph_View_Add", resourceCulture);
            }
        }

        internal static string MenuGraph_View_FinishAdding {
            get {
                return ResourceManager.GetString("MenuGraph_View_FinishAdding", resourceCulture);
            }
        }

        internal static string MenuGraph_View_Title {
            get {
                return ResourceManager.GetString("MenuGraph_View_Title", resourceCulture);
            }
        }

        internal static string MenuGraph_YAxis_Apply {
            get {
                return ResourceManager.GetString("MenuGraph_YAxis_Apply", resourceCulture);
            }
        }

        internal static string MenuGraph_YAxis_AutoRange {
            get {
                return ResourceManager.GetString("MenuGraph_YAxis_AutoRange", resourceCulture);
            }
        }

        internal static string MenuGraph_YAxis_Max {
            get {
                return ResourceManager.GetString("MenuGraph_YAxis_Max", resourceCulture);
            }
        }

        internal static string MenuGraph_YAxis_Min {
            get {
                return ResourceManager.GetString("MenuGraph_YAxis_Min", resourceCulture);
            }
        }

        internal static string MenuGraph_YAxis_Title {
            get {
                return ResourceManager.GetString("MenuGraph_YAxis_Title", resourceCulture);
            }
        }

        internal static string MenuGrid_Export_Title {
            get {
                return ResourceManager.GetString("MenuGrid_Export_Title", resourceCulture);
            }
        }

        internal static string MenuGrid_Items_Delete {
            get {
                return ResourceManager.GetString("MenuGrid_Items_Delete", resourceCulture);
            }
        }

        internal static string MenuGrid_Items_ExitSelectMode {
            get {
                return ResourceManager.GetString("MenuGrid_Items_ExitSelectMode", resourceCulture);
            }
        }

        internal static string MenuGrid_Items_SelectAll {
            get {
                return ResourceManager.GetString("MenuGrid_Items_SelectAll", resourceCulture);
            }
        }

        internal static string MenuGrid_Items_SelectMode {
            get {
                return ResourceManager.GetString("MenuGrid_Items_SelectMode", resourceCulture);
            }
        }

        internal static string MenuGrid_Items_Title {
            get {
                return ResourceManager.GetString("MenuGrid_Items_Title", resourceCulture);
            }
        }

        internal static string MenuGrid_Settings_TimeSpan {
            get {
                return ResourceManager.GetString("MenuGrid_Settings_TimeSpan", resourceCulture);
            }
        }

        internal static string MenuGrid_Settings_Title {
            get {
                return ResourceManager.GetString("MenuGrid_Settings_Title", resourceCulture);
            }
        }

        internal static string MenuGrid_Title {
            get {
                return ResourceManager.GetString("MenuGrid_Title", resourceCulture);
            }
        }

        internal static string MenuHelp_About_Program {
            get {
                return ResourceManager.GetString("MenuHelp_About_Program", resourceCulture);
            }
        }

        internal static string MenuHelp_About_Title {
            get {
                return ResourceManager.GetString("MenuHelp_About_Title", resourceCulture);
            }
        }

        internal static string MenuHelp_Contents_ErrorCodes {
            get {
                return ResourceManager.GetString("MenuHelp_Contents_ErrorCodes", resourceCulture);
            }
        }

        internal static string MenuHelp_Contents_Manual {
            get {
                return ResourceManager.GetString("MenuHelp_Contents_Manual", resourceCulture);
            }
        }

        internal static string MenuHelp_Contents_Title {
            get {
                return ResourceManager.GetString("MenuHelp_Contents_Title", resourceCulture);
            }
        }

        internal static string MenuHelp_Contents_ValidBoundary {
            get {
                return ResourceManager.GetString("MenuHelp_Contents_ValidBoundary", resourceCulture);
            }
        }

        internal static string MenuHelp_Title {
            get {
                return ResourceManager.GetString("MenuHelp_Title", resourceCulture);
            }
        }

        internal static string MenuHome_FileRecord_Title {
            get {
                return ResourceManager.GetString("MenuHome_FileRecord_Title", resourceCulture);
            }
        }

        internal static string MenuHome_Layout_Reset {
            get {
                return ResourceManager.GetString("MenuHome_Layout_Reset", resourceCulture);
            }
        }

        internal static string MenuHome_Layout_Title {
            get {
                return ResourceManager.GetString("MenuHome_Layout_Title", resourceCulture);
            }
        }

        internal static string MenuHome_Management_Title {
            get {
                return ResourceManager.GetString("MenuHome_Management_Title", resourceCulture);
            }
        }

        internal static string MenuHome_Management_Report {
            get {
                return ResourceManager.GetString("MenuHome_Management_Report", resourceCulture);
            }
        }

        internal static string MenuHome_SerialPort_Title {
            get {
                return ResourceManager.GetString("MenuHome_SerialPort_Title", resourceCulture);
            }
        }

        internal static string MenuHome_Title {
            get {
                return ResourceManager.GetString("MenuHome_Title", resourceCulture);
            }
        }

        internal static string MenuReplay_CurrentTime {
            get {
                return ResourceManager.GetString("MenuReplay_CurrentTime", resourceCulture);
            }
        }

        internal static string MenuReplay_Duration {
            get {
                return ResourceManager.GetString("MenuReplay_Duration", resourceCulture);
            }
        }

        internal static string MenuReplay_Player_SpeedUp {
            get {
                return ResourceManager.GetString("MenuReplay_Player_SpeedUp", resourceCulture);
            }
        }

        internal static string MenuReplay_Player_Title {
            get {
                return ResourceManager.GetString("MenuReplay_Player_Title", resourceCulture);
            }
        }

        internal static string MenuReplay_Title {
            get {
                return ResourceManager.GetString("MenuReplay_Title", resourceCulture);
            }
        }

        internal static string MenuReplayer_Player_SpeedDown {
            get {
                return ResourceManager.GetString("MenuReplayer_Player_SpeedDown", resourceCulture);
            }
        }

        internal static string Message_Controller_CoolLowerLimit {
            get {
                return ResourceManager.GetString("Message_Controller_CoolLowerLimit", resourceCulture);
            }
        }

        internal static string Message_Controller_CoolUpperLimit {
            get {
                return ResourceManager.GetString("Message_Controller_CoolUpperLimit", resourceCulture);
            }
        }

        internal static string Message_Controller_HeatLowerLimit {
            get {
                return ResourceManager.GetString("Message_Controller_HeatLowerLimit", resourceCulture);
            }
        }

        internal static string Message_Controller_HeatUpperLimit {
            get {
                return ResourceManager.GetString("Message_Controller_HeatUpperLimit", resourceCulture);
            }
        }

        internal static string Message_DirectToOutdoorWarning {
            get {
                return ResourceManager.GetString("Message_DirectToOutdoorWarning", resourceCulture);
            }
        }

        internal static string ModuleChiller_AirCool1 {
            get {
                return ResourceManager.GetString("ModuleChiller_AirCool1", resourceCulture);
            }
        }

        internal static string ModuleChiller_AirCool2 {
            get {
                return ResourceManager.GetString("ModuleChiller_AirCool2", resourceCulture);
            }
        }

        internal static string ModuleChiller_AirHeat1 {
            get {
                return ResourceManager.GetString("ModuleChiller_AirHeat1", resourceCulture);
            }
        }

        internal static string ModuleChiller_AirHeat2 {
            get {
                return ResourceManager.GetString("ModuleChiller_AirHeat2", resourceCulture);
            }
        }

        internal static string ModuleChiller_DemandLevel {
            get {
                return ResourceManager.GetString("ModuleChiller_DemandLevel", resourceCulture);
            }
        }

        internal static string ModuleChiller_ExtRoomTemp {
            get {
                return ResourceManager.GetString("ModuleChiller_ExtRoomTemp", resourceCulture);
            }
        }

        internal static string ModuleChiller_ExtWaterOutControl {
            get {
                return ResourceManager.GetString("ModuleChiller_ExtWaterOutControl", resourceCulture);
            }
        }

        internal static string ModuleChiller_ExtWaterOutTemp {
            get {
                return ResourceManager.GetString("ModuleChiller_ExtWaterOutTemp", resourceCulture);
            }
        }

        internal static string ModuleChiller_GroupMain {
            get {
                return ResourceManager.GetString("ModuleChiller_GroupMain", resourceCulture);
            }
        }

        internal static string ModuleChiller_GroupModuleNo {
            get {
                return ResourceManager.GetString("ModuleChiller_GroupModuleNo", resourceCulture);
            }
        }

        internal static string ModuleChiller_HydroInfo {
            get {
                return ResourceManager.GetString("ModuleChiller_HydroInfo", resourceCulture);
            }
        }

        internal static string ModuleChiller_HydroInstallationInfo {
            get {
                return ResourceManager.GetString("ModuleChiller_HydroInstallationInfo", resourceCulture);
            }
        }

        internal static string ModuleChiller_InverterController {
            get {
                return ResourceManager.GetString("ModuleChiller_InverterController", resourceCulture);
            }
        }

        internal static string ModuleChiller_InverterController1 {
            get {
                return ResourceManager.GetString("ModuleChiller_InverterController1", resourceCulture);
            }
        }

        internal static string ModuleChiller_InverterController2 {
            get {
                return ResourceManager.GetString("ModuleChiller_InverterController2", resourceCulture);
            }
        }

        internal static string ModuleChiller_ModuleMain {
            get {
                return ResourceManager.GetString("ModuleChiller_ModuleMain", resourceCulture);
            }
        }

        internal static string ModuleChiller_QuietFunctionLevel {
            get {
                return ResourceManager.GetString("ModuleChiller_QuietFunctionLevel", resourceCulture);
            }
        }

        internal static string ModuleChiller_RoomCool1 {
            get {
                return ResourceManager.GetString("ModuleChiller_RoomCool1", resourceCulture);
            }
        }

        internal static string ModuleChiller_RoomCool2 {
            get {
                return ResourceManager.GetString("ModuleChiller_RoomCool2", resourceCulture);
            }
        }

        internal static string ModuleChiller_RoomHeat1 {
            get {
                return ResourceManager.GetString("ModuleChiller_RoomHeat1", resourceCulture);
            }
        }

        internal static string ModuleChiller_RoomHeat2 {
            get {
                return ResourceManager.GetString("ModuleChiller_RoomHeat2", resourceCulture);
            }
        }

        internal static string ModuleChiller_Tcool1 {
            get {
                return ResourceManager.GetString("ModuleChiller_Tcool1", resourceCulture);
            }
        }

        internal static string ModuleChiller_Tcool2 {
            get {
                return ResourceManager.GetString("ModuleChiller_Tcool2", resourceCulture);
            }
        }

        internal static string ModuleChiller_Theat1 {
            get {
                return ResourceManager.GetString("ModuleChiller_Theat1", resourceCulture);
            }
        }

        internal static string ModuleChiller_Theat2 {
            get {
                return ResourceManager.GetString("ModuleChiller_Theat2", resourceCulture);
            }
        }

        internal static string ModuleChiller_TotalSuction {
            get {
                return ResourceManager.GetString("ModuleChiller_TotalSuction", resourceCulture);
            }
        }

        internal static string ModuleChiller_WaterInPress {
            get {
                return ResourceManager.GetString("ModuleChiller_WaterInPress", resourceCulture);
            }
        }

        internal static string ModuleChiller_WaterLaw {
            get {
                return ResourceManager.GetString("ModuleChiller_WaterLaw", resourceCulture);
            }
        }

        internal static string ModuleChiller_WaterLawStandard {
            get {
                return ResourceManager.GetString("ModuleChiller_WaterLawStandard", resourceCulture);
            }
        }

        internal static string ModuleChiller_WaterOutPress {
            get {
                return ResourceManager.GetString("ModuleChiller_WaterOutPress", resourceCulture);
            }
        }

        internal static string MSGAutoCheck {
            get {
                return ResourceManager.GetString("MSGAutoCheck", resourceCulture);
            }
        }

        internal static string MSGCharacterLimit {
            get {
                return ResourceManager.GetString("MSGCharacterLimit", resourceCulture);
            }
        }

        internal static string MSGCompleted {
            get {
                return ResourceManager.GetString("MSGCompleted", resourceCulture);
            }
        }

        internal static string MSGDescription {
            get {
                return ResourceManager.GetString("MSGDescription", resourceCulture);
            }
        }

        internal static string MSGDeviceAdded {
            get {
                return ResourceManager.GetString("MSGDeviceAdded", resourceCulture);
            }
        }

        internal static string MSGDeviceBufferSizeOver {
            get {
                return ResourceManager.GetString("MSGDeviceBufferSizeOver", resourceCulture);
            }
        }
    }
}
