namespace TalbeNia.Shared.Localize {
    internal partial class StringResource {
        
        internal static string OutdoorUnitOptionCompCut {
            get {
                return ResourceManager.GetString("OutdoorUnitOptionCompCut", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOptionCoolCalibration {
            get {
                return ResourceManager.GetString("OutdoorUnitOptionCoolCalibration", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOptionCoolLowTempLimit {
            get {
                return ResourceManager.GetString("OutdoorUnitOptionCoolLowTempLimit", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOptionCurrentLimit {
            get {
                return ResourceManager.GetString("OutdoorUnitOptionCurrentLimit", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOptionDefrost {
            get {
                return ResourceManager.GetString("OutdoorUnitOptionDefrost", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOptionFanCalibration {
            get {
                return ResourceManager.GetString("OutdoorUnitOptionFanCalibration", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOptionForcedSilenceMode {
            get {
                return ResourceManager.GetString("OutdoorUnitOptionForcedSilenceMode", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOptionHead {
            get {
                return ResourceManager.GetString("OutdoorUnitOptionHead", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOptionHeatCalibration {
            get {
                return ResourceManager.GetString("OutdoorUnitOptionHeatCalibration", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOptionNightSilence {
            get {
                return ResourceManager.GetString("OutdoorUnitOptionNightSilence", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOptionOilReturn {
            get {
                return ResourceManager.GetString("OutdoorUnitOptionOilReturn", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOptionPipeLength {
            get {
                return ResourceManager.GetString("OutdoorUnitOptionPipeLength", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOptionPowerSaving {
            get {
                return ResourceManager.GetString("OutdoorUnitOptionPowerSaving", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOptionRotateDefrost {
            get {
                return ResourceManager.GetString("OutdoorUnitOptionRotateDefrost", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOptionSnowProtectionControl {
            get {
                return ResourceManager.GetString("OutdoorUnitOptionSnowProtectionControl", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitSerialNumber {
            get {
                return ResourceManager.GetString("OutdoorUnitSerialNumber", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitSubDBCodeVersion {
            get {
                return ResourceManager.GetString("OutdoorUnitSubDBCodeVersion", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitTotalComp {
            get {
                return ResourceManager.GetString("OutdoorUnitTotalComp", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitWaterHubDBCodeVersion {
            get {
                return ResourceManager.GetString("OutdoorUnitWaterHubDBCodeVersion", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_Comp1Cut {
            get {
                return ResourceManager.GetString("OutKeyOption_Comp1Cut", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_Comp2Cut {
            get {
                return ResourceManager.GetString("OutKeyOption_Comp2Cut", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_CoolCalib1 {
            get {
                return ResourceManager.GetString("OutKeyOption_CoolCalib1", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_CoolCalib2 {
            get {
                return ResourceManager.GetString("OutKeyOption_CoolCalib2", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_CoolCalib3 {
            get {
                return ResourceManager.GetString("OutKeyOption_CoolCalib3", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_CoolCalib4 {
            get {
                return ResourceManager.GetString("OutKeyOption_CoolCalib4", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_CoolCalib5 {
            get {
                return ResourceManager.GetString("OutKeyOption_CoolCalib5", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_CoolCalib6 {
            get {
                return ResourceManager.GetString("OutKeyOption_CoolCalib6", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_CoolCalib7 {
            get {
                return ResourceManager.GetString("OutKeyOption_CoolCalib7", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_CurrentLimit1 {
            get {
                return ResourceManager.GetString("OutKeyOption_CurrentLimit1", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_CurrentLimit10 {
            get {
                return ResourceManager.GetString("OutKeyOption_CurrentLimit10", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_CurrentLimit11 {
            get {
                return ResourceManager.GetString("OutKeyOption_CurrentLimit11", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_CurrentLimit12 {
            get {
                return ResourceManager.GetString("OutKeyOption_CurrentLimit12", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_CurrentLimit2 {
            get {
                return ResourceManager.GetString("OutKeyOption_CurrentLimit2", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_CurrentLimit3 {
            get {
                return ResourceManager.GetString("OutKeyOption_CurrentLimit3", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_CurrentLimit4 {
            get {
                return ResourceManager.GetString("OutKeyOption_CurrentLimit4", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_CurrentLimit5 {
            get {
                return ResourceManager.GetString("OutKeyOption_CurrentLimit5", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_CurrentLimit6 {
            get {
                return ResourceManager.GetString("OutKeyOption_CurrentLimit6", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_CurrentLimit7 {
            get {
                return ResourceManager.GetString("OutKeyOption_CurrentLimit7", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_CurrentLimit8 {
            get {
                return ResourceManager.GetString("OutKeyOption_CurrentLimit8", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_CurrentLimit9 {
            get {
                return ResourceManager.GetString("OutKeyOption_CurrentLimit9", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_DefaultPipeLength {
            get {
                return ResourceManager.GetString("OutKeyOption_DefaultPipeLength", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_Defrost {
            get {
                return ResourceManager.GetString("OutKeyOption_Defrost", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_DefrostSpecial {
            get {
                return ResourceManager.GetString("OutKeyOption_DefrostSpecial", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_FanCalibration {
            get {
                return ResourceManager.GetString("OutKeyOption_FanCalibration", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_FanCalibrationSpecial {
            get {
                return ResourceManager.GetString("OutKeyOption_FanCalibrationSpecial", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_ForwardHead {
            get {
                return ResourceManager.GetString("OutKeyOption_ForwardHead", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_HeatCalib1 {
            get {
                return ResourceManager.GetString("OutKeyOption_HeatCalib1", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_HeatCalib2 {
            get {
                return ResourceManager.GetString("OutKeyOption_HeatCalib2", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_HeatCalib3 {
            get {
                return ResourceManager.GetString("OutKeyOption_HeatCalib3", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_HeatCalib4 {
            get {
                return ResourceManager.GetString("OutKeyOption_HeatCalib4", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_HeatCalib5 {
            get {
                return ResourceManager.GetString("OutKeyOption_HeatCalib5", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_HeatCalib6 {
            get {
                return ResourceManager.GetString("OutKeyOption_HeatCalib6", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_HeatCalib7 {
            get {
                return ResourceManager.GetString("OutKeyOption_HeatCalib7", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_HeatCalib8 {
            get {
                return ResourceManager.GetString("OutKeyOption_HeatCalib8", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_HeatCalib9 {
            get {
                return ResourceManager.GetString("OutKeyOption_HeatCalib9", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_NoCutOff {
            get {
                return ResourceManager.GetString("OutKeyOption_NoCutOff", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_NoHead {
            get {
                return ResourceManager.GetString("OutKeyOption_NoHead", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_NoPowerSave {
            get {
                return ResourceManager.GetString("OutKeyOption_NoPowerSave", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_NoSilent {
            get {
                return ResourceManager.GetString("OutKeyOption_NoSilent", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_OilReturn {
            get {
                return ResourceManager.GetString("OutKeyOption_OilReturn", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_OilReturnSpecial {
            get {
                return ResourceManager.GetString("OutKeyOption_OilReturnSpecial", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_PipeLevel1 {
            get {
                return ResourceManager.GetString("OutKeyOption_PipeLevel1", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_PipeLevel2 {
            get {
                return ResourceManager.GetString("OutKeyOption_PipeLevel2", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_PowerSave {
            get {
                return ResourceManager.GetString("OutKeyOption_PowerSave", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_ReverseHead1 {
            get {
                return ResourceManager.GetString("OutKeyOption_ReverseHead1", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_ReverseHead2 {
            get {
                return ResourceManager.GetString("OutKeyOption_ReverseHead2", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_SilentControl1 {
            get {
                return ResourceManager.GetString("OutKeyOption_SilentControl1", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_SilentControl2 {
            get {
                return ResourceManager.GetString("OutKeyOption_SilentControl2", resourceCulture);
            }
        }
        
        internal static string OutKeyOption_SilentControl3 {
            get {
                return ResourceManager.GetString("OutKeyOption_SilentControl3", resourceCulture);
            }
        }
        
        internal static string Protect_Status_Discharge {
            get {
                return ResourceManager.GetString("Protect_Status_Discharge", resourceCulture);
            }
        }
        
        internal static string Protect_Status_Frozen {
            get {
                return ResourceManager.GetString("Protect_Status_Frozen", resourceCulture);
            }
        }
        
        internal static string Protect_Status_HighEvaTemp {
            get {
                return ResourceManager.GetString("Protect_Status_HighEvaTemp", resourceCulture);
            }
        }
        
        internal static string Protect_Status_totalcurrent {
            get {
                return ResourceManager.GetString("Protect_Status_totalcurrent", resourceCulture);
            }
        }
        
        internal static string PRSRChangedIndoorAddress {
            get {
                return ResourceManager.GetString("PRSRChangedIndoorAddress", resourceCulture);
            }
        }
        
        internal static string PRSRChangedMCUAddress {
            get {
                return ResourceManager.GetString("PRSRChangedMCUAddress", resourceCulture);
            }
        }
        
        internal static string PRSRChangedRMCAddress {
            get {
                return ResourceManager.GetString("PRSRChangedRMCAddress", resourceCulture);
            }
        }
        
        internal static string PRSRCurrentIndoorAddress {
            get {
                return ResourceManager.GetString("PRSRCurrentIndoorAddress", resourceCulture);
            }
        }
        
        internal static string PRSRCurrentRMCAddress {
            get {
                return ResourceManager.GetString("PRSRCurrentRMCAddress", resourceCulture);
            }
        }
        
        internal static string RefResult_Excessive {
            get {
                return ResourceManager.GetString("RefResult_Excessive", resourceCulture);
            }
        }
        
        internal static string RefResult_Insufficient {
            get {
                return ResourceManager.GetString("RefResult_Insufficient", resourceCulture);
            }
        }
        
        internal static string RefResult_Normal {
            get {
                return ResourceManager.GetString("RefResult_Normal", resourceCulture);
            }
        }
        
        internal static string RefResult_NotInspect {
            get {
                return ResourceManager.GetString("RefResult_NotInspect", resourceCulture);
            }
        }
        
        internal static string RefResult_NotJudgment {
            get {
                return ResourceManager.GetString("RefResult_NotJudgment", resourceCulture);
            }
        }
        
        internal static string RefResult_Title {
            get {
                return ResourceManager.GetString("RefResult_Title", resourceCulture);
            }
        }
        
        internal static string Remote_DisableIndividualControl {
            get {
                return ResourceManager.GetString("Remote_DisableIndividualControl", resourceCulture);
            }
        }
        
        internal static string Remote_SelectAll {
            get {
                return ResourceManager.GetString("Remote_SelectAll", resourceCulture);
            }
        }
        
        internal static string Remote_Title {
            get {
                return ResourceManager.GetString("Remote_Title", resourceCulture);
            }
        }
        
        internal static string RemoteCntrlController {
            get {
                return ResourceManager.GetString("RemoteCntrlController", resourceCulture);
            }
        }
        
        internal static string RemoteCntrlExternalCntrl {
            get {
                return ResourceManager.GetString("RemoteCntrlExternalCntrl", resourceCulture);
            }
        }
        
        internal static string RemoteCntrlNetworkReset {
            get {
                return ResourceManager.GetString("RemoteCntrlNetworkReset", resourceCulture);
            }
        }
        
        internal static string RemoteCntrlOff {
            get {
                return ResourceManager.GetString("RemoteCntrlOff", resourceCulture);
            }
        }
        
        internal static string RemoteCntrlOn {
            get {
                return ResourceManager.GetString("RemoteCntrlOn", resourceCulture);
            }
        }
        
        internal static string RemoteCntrlSelectAll {
            get {
                return ResourceManager.GetString("RemoteCntrlSelectAll", resourceCulture);
            }
        }
        
        internal static string RemoteCntrlTemperatureLimitControl {
            get {
                return ResourceManager.GetString("RemoteCntrlTemperatureLimitControl", resourceCulture);
            }
        }
        
        internal static string Report_Refrigerant_Value {
            get {
                return ResourceManager.GetString("Report_Refrigerant_Value", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_Company {
            get {
                return ResourceManager.GetString("Report_SiteInfo_Company", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_CustomerInfo {
            get {
                return ResourceManager.GetString("Report_SiteInfo_CustomerInfo", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_Date {
            get {
                return ResourceManager.GetString("Report_SiteInfo_Date", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_IndoorCapacityTotal {
            get {
                return ResourceManager.GetString("Report_SiteInfo_IndoorCapacityTotal", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_IndoorNumber {
            get {
                return ResourceManager.GetString("Report_SiteInfo_IndoorNumber", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_IndoorUnitLocation {
            get {
                return ResourceManager.GetString("Report_SiteInfo_IndoorUnitLocation", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_MaxHeight {
            get {
                return ResourceManager.GetString("Report_SiteInfo_MaxHeight", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_MCCB {
            get {
                return ResourceManager.GetString("Report_SiteInfo_MCCB", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_OutdoorNumber {
            get {
                return ResourceManager.GetString("Report_SiteInfo_OutdoorNumber", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_OutdoorUnitLocation {
            get {
                return ResourceManager.GetString("Report_SiteInfo_OutdoorUnitLocation", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_Person_In_Charge {
            get {
                return ResourceManager.GetString("Report_SiteInfo_Person_In_Charge", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_Person_In_Charge_Tel {
            get {
                return ResourceManager.GetString("Report_SiteInfo_Person_In_Charge_Tel", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_PipeHeight {
            get {
                return ResourceManager.GetString("Report_SiteInfo_PipeHeight", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_PipeHeight_Melremex {
            get {
                return ResourceManager.GetString("Report_SiteInfo_PipeHeight_Melremex", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_PipeLength {
            get {
                return ResourceManager.GetString("Report_SiteInfo_PipeLength", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_PipeLength_Melremex {
            get {
                return ResourceManager.GetString("Report_SiteInfo_PipeLength_Melremex", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_Remarks {
            get {
                return ResourceManager.GetString("Report_SiteInfo_Remarks", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_ReportCreateDate {
            get {
                return ResourceManager.GetString("Report_SiteInfo_ReportCreateDate", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_ReverseDirect {
            get {
                return ResourceManager.GetString("Report_SiteInfo_ReverseDirect", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_SiteName {
            get {
                return ResourceManager.GetString("Report_SiteInfo_SiteName", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_SupplementaryRefrigerant {
            get {
                return ResourceManager.GetString("Report_SiteInfo_SupplementaryRefrigerant", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_SupplementaryRefrigerant_Melremex {
            get {
                return ResourceManager.GetString("Report_SiteInfo_SupplementaryRefrigerant_Melremex", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_TotalLengthofpipe {
            get {
                return ResourceManager.GetString("Report_SiteInfo_TotalLengthofpipe", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_TotalRefrigerants {
            get {
                return ResourceManager.GetString("Report_SiteInfo_TotalRefrigerants", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_TotalRefrigerants_melremex {
            get {
                return ResourceManager.GetString("Report_SiteInfo_TotalRefrigerants_melremex", resourceCulture);
            }
        }
        
        internal static string Report_SiteInfo_WireSpec {
            get {
                return ResourceManager.GetString("Report_SiteInfo_WireSpec", resourceCulture);
            }
        }
        
        internal static string Report_Switch {
            get {
                return ResourceManager.GetString("Report_Switch", resourceCulture);
            }
        }
        
        internal static string Sensor_HydroWaterSetTemp {
            get {
                return ResourceManager.GetString("Sensor_HydroWaterSetTemp", resourceCulture);
            }
        }
        
        internal static string SettingWiFiKit_Address {
            get {
                return ResourceManager.GetString("SettingWiFiKit_Address", resourceCulture);
            }
        }
        
        internal static string SettingWiFiKit_MacAddress {
            get {
                return ResourceManager.GetString("SettingWiFiKit_MacAddress", resourceCulture);
            }
        }
        
        internal static string SettingWiFiKit_MessageforNoResponse {
            get {
                return ResourceManager.GetString("SettingWiFiKit_MessageforNoResponse", resourceCulture);
            }
        }
        
        internal static string SettingWiFiKit_MessageforSet {
            get {
                return ResourceManager.GetString("SettingWiFiKit_MessageforSet", resourceCulture);
            }
        }
        
        internal static string SettingWiFiKit_NotSupport {
            get {
                return ResourceManager.GetString("SettingWiFiKit_NotSupport", resourceCulture);
            }
        }
        
        internal static string SettingWiFiKit_Search {
            get {
                return ResourceManager.GetString("SettingWiFiKit_Search", resourceCulture);
            }
        }
        
        internal static string SettingWiFiKit_TenantAddress {
            get {
                return ResourceManager.GetString("SettingWiFiKit_TenantAddress", resourceCulture);
            }
        }
        
        internal static string SettingWiFiKit_Title {
            get {
                return ResourceManager.GetString("SettingWiFiKit_Title", resourceCulture);
            }
        }
        
        internal static string SettingWiFiKit_ValidValue {
            get {
                return ResourceManager.GetString("SettingWiFiKit_ValidValue", resourceCulture);
            }
        }
        
        internal static string Switch_HyrdoFlow {
            get {
                return ResourceManager.GetString("Switch_HyrdoFlow", resourceCulture);
            }
        }
        
        internal static string TestRun_DateFormat {
            get {
                return ResourceManager.GetString("TestRun_DateFormat", resourceCulture);
            }
        }
        
        internal static string TestRun_DateFormat_Msg {
            get {
                return ResourceManager.GetString("TestRun_DateFormat_Msg", resourceCulture);
            }
        }
        
        internal static string TestRun_Description {
            get {
                return ResourceManager.GetString("TestRun_Description", resourceCulture);
            }
        }
        
        internal static string TestRun_Description_4wayValve {
            get {
                return ResourceManager.GetString("TestRun_Description_4wayValve", resourceCulture);
            }
        }
        
        internal static string TestRun_Description_CurrentComp1 {
            get {
                return ResourceManager.GetString("TestRun_Description_CurrentComp1", resourceCulture);
            }
        }
        
        internal static string TestRun_Description_CurrentComp2 {
            get {
                return ResourceManager.GetString("TestRun_Description_CurrentComp2", resourceCulture);
            }
        }
        
        internal static string TestRun_Description_CurrentComp3 {
            get {
                return ResourceManager.GetString("TestRun_Description_CurrentComp3", resourceCulture);
            }
        }
        
        internal static string TestRun_Description_Dsh {
            get {
                return ResourceManager.GetString("TestRun_Description_Dsh", resourceCulture);
            }
        }
        
        internal static string TestRun_Description_EviEev {
            get {
                return ResourceManager.GetString("TestRun_Description_EviEev", resourceCulture);
            }
        }
        
        internal static string TestRun_Description_HighPressure {
            get {
                return ResourceManager.GetString("TestRun_Description_HighPressure", resourceCulture);
            }
        }
        
        internal static string TestRun_Description_HotGasValve {
            get {
                return ResourceManager.GetString("TestRun_Description_HotGasValve", resourceCulture);
            }
        }
        
        internal static string TestRun_Description_IndoorSensor {
            get {
                return ResourceManager.GetString("TestRun_Description_IndoorSensor", resourceCulture);
            }
        }
        
        internal static string TestRun_Description_LiquidValve {
            get {
                return ResourceManager.GetString("TestRun_Description_LiquidValve", resourceCulture);
            }
        }
        
        internal static string TestRun_Description_LowPressure {
            get {
                return ResourceManager.GetString("TestRun_Description_LowPressure", resourceCulture);
            }
        }
        
        internal static string TestRun_Description_MainEev {
            get {
                return ResourceManager.GetString("TestRun_Description_MainEev", resourceCulture);
            }
        }
        
        internal static string TestRun_Description_OilGasValve {
            get {
                return ResourceManager.GetString("TestRun_Description_OilGasValve", resourceCulture);
            }
        }
        
        internal static string TestRun_Description_OperMode {
            get {
                return ResourceManager.GetString("TestRun_Description_OperMode", resourceCulture);
            }
        }
        
        internal static string TestRun_Description_PwmValve {
            get {
                return ResourceManager.GetString("TestRun_Description_PwmValve", resourceCulture);
            }
        }
        
        internal static string TestRun_Description_RunComp1 {
            get {
                return ResourceManager.GetString("TestRun_Description_RunComp1", resourceCulture);
            }
        }
        
        internal static string TestRun_Description_RunComp2 {
            get {
                return ResourceManager.GetString("TestRun_Description_RunComp2", resourceCulture);
            }
        }
        
        internal static string TestRun_Description_RunComp3 {
            get {
                return ResourceManager.GetString("TestRun_Description_RunComp3", resourceCulture);
            }
        }
        
        internal static string TestRun_Description_SvcValve {
            get {
                return ResourceManager.GetString("TestRun_Description_SvcValve", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_4wayValve {
            get {
                return ResourceManager.GetString("TestRun_Factor_4wayValve", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_CheckLevel {
            get {
                return ResourceManager.GetString("TestRun_Factor_CheckLevel", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_CurrentComp1 {
            get {
                return ResourceManager.GetString("TestRun_Factor_CurrentComp1", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_CurrentComp2 {
            get {
                return ResourceManager.GetString("TestRun_Factor_CurrentComp2", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_CurrentComp3 {
            get {
                return ResourceManager.GetString("TestRun_Factor_CurrentComp3", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_Dsh {
            get {
                return ResourceManager.GetString("TestRun_Factor_Dsh", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_EviEev {
            get {
                return ResourceManager.GetString("TestRun_Factor_EviEev", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_HighPressure {
            get {
                return ResourceManager.GetString("TestRun_Factor_HighPressure", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_HotGasValve {
            get {
                return ResourceManager.GetString("TestRun_Factor_HotGasValve", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_IndoorSensor {
            get {
                return ResourceManager.GetString("TestRun_Factor_IndoorSensor", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_LiquidValve {
            get {
                return ResourceManager.GetString("TestRun_Factor_LiquidValve", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_LowPressure {
            get {
                return ResourceManager.GetString("TestRun_Factor_LowPressure", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_MainEev {
            get {
                return ResourceManager.GetString("TestRun_Factor_MainEev", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_MonoUnitPressure {
            get {
                return ResourceManager.GetString("TestRun_Factor_MonoUnitPressure", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_OilGasValve {
            get {
                return ResourceManager.GetString("TestRun_Factor_OilGasValve", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_OperMode {
            get {
                return ResourceManager.GetString("TestRun_Factor_OperMode", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_OutdoorSensor {
            get {
                return ResourceManager.GetString("TestRun_Factor_OutdoorSensor", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_PwmValve {
            get {
                return ResourceManager.GetString("TestRun_Factor_PwmValve", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_RunComp1 {
            get {
                return ResourceManager.GetString("TestRun_Factor_RunComp1", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_RunComp2 {
            get {
                return ResourceManager.GetString("TestRun_Factor_RunComp2", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_RunComp3 {
            get {
                return ResourceManager.GetString("TestRun_Factor_RunComp3", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_SvcValve {
            get {
                return ResourceManager.GetString("TestRun_Factor_SvcValve", resourceCulture);
            }
        }
        
        internal static string TestRun_Factor_TwSensor {
            get {
                return ResourceManager.GetString("TestRun_Factor_TwSensor", resourceCulture);
            }
        }
        
        internal static string TestRun_InspectFactor {
            get {
                return ResourceManager.GetString("TestRun_InspectFactor", resourceCulture);
            }
        }
        
        internal static string TestRun_MsgFillRequired {
            get {
                return ResourceManager.GetString("TestRun_MsgFillRequired", resourceCulture);
            }
        }
        
        internal static string TestRun_Required {
            get {
                return ResourceManager.GetString("TestRun_Required", resourceCulture);
            }
        }
        
        internal static string TestRun_Result {
            get {
                return ResourceManager.GetString("TestRun_Result", resourceCulture);
            }
        }
        
        internal static string TestRun_State_Completed {
            get {
                return ResourceManager.GetString("TestRun_State_Completed", resourceCulture);
            }
        }
        
        internal static string TestRun_State_NotCompleted {
            get {
                return ResourceManager.GetString("TestRun_State_NotCompleted", resourceCulture);
            }
        }
        
        internal static string TestRun_State_Receving {
            get {
                return ResourceManager.GetString("TestRun_State_Receving", resourceCulture);
            }
        }
        
        internal static string TestRun_Undetermined {
            get {
                return ResourceManager.GetString("TestRun_Undetermined", resourceCulture);
            }
        }
        
        internal static string TotalIndoorUnitsInfo {
            get {
                return ResourceManager.GetString("TotalIndoorUnitsInfo", resourceCulture);
            }
        }
        
        internal static string TotalOutdoorUnitsInfo {
            get {
                return ResourceManager.GetString("TotalOutdoorUnitsInfo", resourceCulture);
            }
        }
        
        internal static string TotalUnitsInfo {
            get {
                return ResourceManager.GetString("TotalUnitsInfo", resourceCulture);
            }
        }
        
        internal static string UARTMSGClose {
            get {
                return ResourceManager.GetString("UARTMSGClose", resourceCulture);
            }
        }
        
        internal static string UARTMSGFilePath {
            get {
                return ResourceManager.GetString("UARTMSGFilePath", resourceCulture);
            }
        }
        
        internal static string UARTMSGFileStart {
            get {
                return ResourceManager.GetString("UARTMSGFileStart", resourceCulture);
            }
        }
        
        internal static string Valve_2Way {
            get {
                return ResourceManager.GetString("Valve_2Way", resourceCulture);
            }
        }
    }
}
