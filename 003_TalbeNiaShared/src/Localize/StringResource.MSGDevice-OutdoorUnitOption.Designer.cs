namespace TalbeNia.Shared.Localize {
    internal partial class StringResource {

        internal static string MSGDevicePathNotFound {
            get {
                return ResourceManager.GetString("MSGDevicePathNotFound", resourceCulture);
            }
        }
        
        internal static string MSGDeviceUpdating {
            get {
                return ResourceManager.GetString("MSGDeviceUpdating", resourceCulture);
            }
        }
        
        internal static string MSGEepromDataType {
            get {
                return ResourceManager.GetString("MSGEepromDataType", resourceCulture);
            }
        }
        
        internal static string MSGFirmwareFile {
            get {
                return ResourceManager.GetString("MSGFirmwareFile", resourceCulture);
            }
        }
        
        internal static string MSGFirmwareFileType {
            get {
                return ResourceManager.GetString("MSGFirmwareFileType", resourceCulture);
            }
        }
        
        internal static string MSGFormatMismatch {
            get {
                return ResourceManager.GetString("MSGFormatMismatch", resourceCulture);
            }
        }
        
        internal static string MSGInvalidAddress {
            get {
                return ResourceManager.GetString("MSGInvalidAddress", resourceCulture);
            }
        }
        
        internal static string MSGLongFilePath {
            get {
                return ResourceManager.GetString("MSGLongFilePath", resourceCulture);
            }
        }
        
        internal static string MSGMultipleAdded {
            get {
                return ResourceManager.GetString("MSGMultipleAdded", resourceCulture);
            }
        }
        
        internal static string MSGNotSelectedType {
            get {
                return ResourceManager.GetString("MSGNotSelectedType", resourceCulture);
            }
        }
        
        internal static string MSGNoUpdate {
            get {
                return ResourceManager.GetString("MSGNoUpdate", resourceCulture);
            }
        }
        
        internal static string MSGOptionFileInvalid {
            get {
                return ResourceManager.GetString("MSGOptionFileInvalid", resourceCulture);
            }
        }
        
        internal static string MSGReplayClose {
            get {
                return ResourceManager.GetString("MSGReplayClose", resourceCulture);
            }
        }
        
        internal static string MSGSelectIndoorUnitFile {
            get {
                return ResourceManager.GetString("MSGSelectIndoorUnitFile", resourceCulture);
            }
        }
        
        internal static string MSGSelectOutdoorOptionFile {
            get {
                return ResourceManager.GetString("MSGSelectOutdoorOptionFile", resourceCulture);
            }
        }
        
        internal static string MSGStatus {
            get {
                return ResourceManager.GetString("MSGStatus", resourceCulture);
            }
        }
        
        internal static string OccupiedRoomControl {
            get {
                return ResourceManager.GetString("OccupiedRoomControl", resourceCulture);
            }
        }
        
        internal static string OccupiedRoomControl_OccupiedRoomControlLabel {
            get {
                return ResourceManager.GetString("OccupiedRoomControl_OccupiedRoomControlLabel", resourceCulture);
            }
        }
        
        internal static string OP_3PHASE_TEST {
            get {
                return ResourceManager.GetString("OP_3PHASE_TEST", resourceCulture);
            }
        }
        
        internal static string OP_AUTO_CHARGE {
            get {
                return ResourceManager.GetString("OP_AUTO_CHARGE", resourceCulture);
            }
        }
        
        internal static string OP_AUTO_INSPECT {
            get {
                return ResourceManager.GetString("OP_AUTO_INSPECT", resourceCulture);
            }
        }
        
        internal static string OP_AUTO_PIPE_PAIRING {
            get {
                return ResourceManager.GetString("OP_AUTO_PIPE_PAIRING", resourceCulture);
            }
        }
        
        internal static string OP_BALANCE {
            get {
                return ResourceManager.GetString("OP_BALANCE", resourceCulture);
            }
        }
        
        internal static string OP_CALORYJIG {
            get {
                return ResourceManager.GetString("OP_CALORYJIG", resourceCulture);
            }
        }
        
        internal static string OP_CHARGE {
            get {
                return ResourceManager.GetString("OP_CHARGE", resourceCulture);
            }
        }
        
        internal static string OP_CHECKPIPE {
            get {
                return ResourceManager.GetString("OP_CHECKPIPE", resourceCulture);
            }
        }
        
        internal static string OP_CHECKREF {
            get {
                return ResourceManager.GetString("OP_CHECKREF", resourceCulture);
            }
        }
        
        internal static string OP_COMPDOWN {
            get {
                return ResourceManager.GetString("OP_COMPDOWN", resourceCulture);
            }
        }
        
        internal static string OP_DEICE {
            get {
                return ResourceManager.GetString("OP_DEICE", resourceCulture);
            }
        }
        
        internal static string OP_DEICE_PERFORMANCE_TEST {
            get {
                return ResourceManager.GetString("OP_DEICE_PERFORMANCE_TEST", resourceCulture);
            }
        }
        
        internal static string OP_ELECTRIC_DISCHARGE {
            get {
                return ResourceManager.GetString("OP_ELECTRIC_DISCHARGE", resourceCulture);
            }
        }
        
        internal static string OP_FPTJIG {
            get {
                return ResourceManager.GetString("OP_FPTJIG", resourceCulture);
            }
        }
        
        internal static string OP_INVERTER_FAN_PBA_CHECK {
            get {
                return ResourceManager.GetString("OP_INVERTER_FAN_PBA_CHECK", resourceCulture);
            }
        }
        
        internal static string OP_INVETER_CHECK {
            get {
                return ResourceManager.GetString("OP_INVETER_CHECK", resourceCulture);
            }
        }
        
        internal static string OP_LINEJIG {
            get {
                return ResourceManager.GetString("OP_LINEJIG", resourceCulture);
            }
        }
        
        internal static string OP_NONSTOP_DEICE {
            get {
                return ResourceManager.GetString("OP_NONSTOP_DEICE", resourceCulture);
            }
        }
        
        internal static string OP_NONSTOP_HEAT_COOL_CHANGE {
            get {
                return ResourceManager.GetString("OP_NONSTOP_HEAT_COOL_CHANGE", resourceCulture);
            }
        }
        
        internal static string OP_NORMAL {
            get {
                return ResourceManager.GetString("OP_NORMAL", resourceCulture);
            }
        }
        
        internal static string OP_PC_TEST {
            get {
                return ResourceManager.GetString("OP_PC_TEST", resourceCulture);
            }
        }
        
        internal static string OP_PCBJIG {
            get {
                return ResourceManager.GetString("OP_PCBJIG", resourceCulture);
            }
        }
        
        internal static string OP_PROHIBIT {
            get {
                return ResourceManager.GetString("OP_PROHIBIT", resourceCulture);
            }
        }
        
        internal static string OP_PUMPDOWN {
            get {
                return ResourceManager.GetString("OP_PUMPDOWN", resourceCulture);
            }
        }
        
        internal static string OP_PUMPDOWN_THERMOOFF {
            get {
                return ResourceManager.GetString("OP_PUMPDOWN_THERMOOFF", resourceCulture);
            }
        }
        
        internal static string OP_PUMPDOWNSTOP {
            get {
                return ResourceManager.GetString("OP_PUMPDOWNSTOP", resourceCulture);
            }
        }
        
        internal static string OP_PUMPOUT {
            get {
                return ResourceManager.GetString("OP_PUMPOUT", resourceCulture);
            }
        }
        
        internal static string OP_RATING {
            get {
                return ResourceManager.GetString("OP_RATING", resourceCulture);
            }
        }
        
        internal static string OP_RECOVERY {
            get {
                return ResourceManager.GetString("OP_RECOVERY", resourceCulture);
            }
        }
        
        internal static string OP_REM_TEST {
            get {
                return ResourceManager.GetString("OP_REM_TEST", resourceCulture);
            }
        }
        
        internal static string OP_SAFETY {
            get {
                return ResourceManager.GetString("OP_SAFETY", resourceCulture);
            }
        }
        
        internal static string OP_SMARTINSTALL_TEST {
            get {
                return ResourceManager.GetString("OP_SMARTINSTALL_TEST", resourceCulture);
            }
        }
        
        internal static string OP_SPLIT_DEICE {
            get {
                return ResourceManager.GetString("OP_SPLIT_DEICE", resourceCulture);
            }
        }
        
        internal static string OP_STOP {
            get {
                return ResourceManager.GetString("OP_STOP", resourceCulture);
            }
        }
        
        internal static string OP_SUBSTOP {
            get {
                return ResourceManager.GetString("OP_SUBSTOP", resourceCulture);
            }
        }
        
        internal static string OP_TEST {
            get {
                return ResourceManager.GetString("OP_TEST", resourceCulture);
            }
        }
        
        internal static string OP_VACCUM {
            get {
                return ResourceManager.GetString("OP_VACCUM", resourceCulture);
            }
        }
        
        internal static string Outdoor_CycleDiagram {
            get {
                return ResourceManager.GetString("Outdoor_CycleDiagram", resourceCulture);
            }
        }
        
        internal static string OUTDOOR_HIGH_TEMP_COUNT {
            get {
                return ResourceManager.GetString("OUTDOOR_HIGH_TEMP_COUNT", resourceCulture);
            }
        }
        
        internal static string OUTDOOR_HIGH_TEMP_STATUS {
            get {
                return ResourceManager.GetString("OUTDOOR_HIGH_TEMP_STATUS", resourceCulture);
            }
        }
        
        internal static string OUTDOOR_PIPE_IN_1 {
            get {
                return ResourceManager.GetString("OUTDOOR_PIPE_IN_1", resourceCulture);
            }
        }
        
        internal static string OUTDOOR_PIPE_IN_2 {
            get {
                return ResourceManager.GetString("OUTDOOR_PIPE_IN_2", resourceCulture);
            }
        }
        
        internal static string OUTDOOR_PIPE_IN_3 {
            get {
                return ResourceManager.GetString("OUTDOOR_PIPE_IN_3", resourceCulture);
            }
        }
        
        internal static string OUTDOOR_PIPE_IN_4 {
            get {
                return ResourceManager.GetString("OUTDOOR_PIPE_IN_4", resourceCulture);
            }
        }
        
        internal static string OUTDOOR_PIPE_IN_5 {
            get {
                return ResourceManager.GetString("OUTDOOR_PIPE_IN_5", resourceCulture);
            }
        }
        
        internal static string OUTDOOR_PIPE_OUT_1 {
            get {
                return ResourceManager.GetString("OUTDOOR_PIPE_OUT_1", resourceCulture);
            }
        }
        
        internal static string OUTDOOR_PIPE_OUT_2 {
            get {
                return ResourceManager.GetString("OUTDOOR_PIPE_OUT_2", resourceCulture);
            }
        }
        
        internal static string OUTDOOR_PIPE_OUT_3 {
            get {
                return ResourceManager.GetString("OUTDOOR_PIPE_OUT_3", resourceCulture);
            }
        }
        
        internal static string OUTDOOR_PIPE_OUT_4 {
            get {
                return ResourceManager.GetString("OUTDOOR_PIPE_OUT_4", resourceCulture);
            }
        }
        
        internal static string OUTDOOR_PIPE_OUT_5 {
            get {
                return ResourceManager.GetString("OUTDOOR_PIPE_OUT_5", resourceCulture);
            }
        }
        
        internal static string OutdoorCCH1 {
            get {
                return ResourceManager.GetString("OutdoorCCH1", resourceCulture);
            }
        }
        
        internal static string OutdoorCCH2 {
            get {
                return ResourceManager.GetString("OutdoorCCH2", resourceCulture);
            }
        }
        
        internal static string OutdoorTable_PFCM_TEMP {
            get {
                return ResourceManager.GetString("OutdoorTable_PFCM_TEMP", resourceCulture);
            }
        }
        
        internal static string OutdoorTableAccumTemp {
            get {
                return ResourceManager.GetString("OutdoorTableAccumTemp", resourceCulture);
            }
        }
        
        internal static string OutdoorTableAppearanceRPM {
            get {
                return ResourceManager.GetString("OutdoorTableAppearanceRPM", resourceCulture);
            }
        }
        
        internal static string OutdoorTableBackupOper {
            get {
                return ResourceManager.GetString("OutdoorTableBackupOper", resourceCulture);
            }
        }
        
        internal static string OutdoorTableCirculationSetting {
            get {
                return ResourceManager.GetString("OutdoorTableCirculationSetting", resourceCulture);
            }
        }
        
        internal static string OutdoorTableCirculationSetting_AntiFreeze1 {
            get {
                return ResourceManager.GetString("OutdoorTableCirculationSetting_AntiFreeze1", resourceCulture);
            }
        }
        
        internal static string OutdoorTableCirculationSetting_AntiFreeze2 {
            get {
                return ResourceManager.GetString("OutdoorTableCirculationSetting_AntiFreeze2", resourceCulture);
            }
        }
        
        internal static string OutdoorTableCirculationSetting_Water {
            get {
                return ResourceManager.GetString("OutdoorTableCirculationSetting_Water", resourceCulture);
            }
        }
        
        internal static string OutdoorTableComp1 {
            get {
                return ResourceManager.GetString("OutdoorTableComp1", resourceCulture);
            }
        }
        
        internal static string OutdoorTableComp2 {
            get {
                return ResourceManager.GetString("OutdoorTableComp2", resourceCulture);
            }
        }
        
        internal static string OutdoorTableComp3 {
            get {
                return ResourceManager.GetString("OutdoorTableComp3", resourceCulture);
            }
        }
        
        internal static string OutdoorTableCompProtectOper {
            get {
                return ResourceManager.GetString("OutdoorTableCompProtectOper", resourceCulture);
            }
        }
        
        internal static string OutdoorTableCompressorCurrent1 {
            get {
                return ResourceManager.GetString("OutdoorTableCompressorCurrent1", resourceCulture);
            }
        }
        
        internal static string OutdoorTableCompressorCurrent2 {
            get {
                return ResourceManager.GetString("OutdoorTableCompressorCurrent2", resourceCulture);
            }
        }
        
        internal static string OutdoorTableCompressorRunningTime {
            get {
                return ResourceManager.GetString("OutdoorTableCompressorRunningTime", resourceCulture);
            }
        }
        
        internal static string OutdoorTableCompTop1 {
            get {
                return ResourceManager.GetString("OutdoorTableCompTop1", resourceCulture);
            }
        }
        
        internal static string OutdoorTableCompTop2 {
            get {
                return ResourceManager.GetString("OutdoorTableCompTop2", resourceCulture);
            }
        }
        
        internal static string OutdoorTableCondOutTemp {
            get {
                return ResourceManager.GetString("OutdoorTableCondOutTemp", resourceCulture);
            }
        }
        
        internal static string OutdoorTableCondOutTemp_2 {
            get {
                return ResourceManager.GetString("OutdoorTableCondOutTemp_2", resourceCulture);
            }
        }
        
        internal static string OutdoorTableCondOutTemp2 {
            get {
                return ResourceManager.GetString("OutdoorTableCondOutTemp2", resourceCulture);
            }
        }
        
        internal static string OutdoorTableCondOverCool {
            get {
                return ResourceManager.GetString("OutdoorTableCondOverCool", resourceCulture);
            }
        }
        
        internal static string OutdoorTableControlBox {
            get {
                return ResourceManager.GetString("OutdoorTableControlBox", resourceCulture);
            }
        }
        
        internal static string OutdoorTableCurrentFreq1 {
            get {
                return ResourceManager.GetString("OutdoorTableCurrentFreq1", resourceCulture);
            }
        }
        
        internal static string OutdoorTableCurrentFreq2 {
            get {
                return ResourceManager.GetString("OutdoorTableCurrentFreq2", resourceCulture);
            }
        }
        
        internal static string OutdoorTableCurrentPower {
            get {
                return ResourceManager.GetString("OutdoorTableCurrentPower", resourceCulture);
            }
        }
        
        internal static string OutdoorTableDCLink1 {
            get {
                return ResourceManager.GetString("OutdoorTableDCLink1", resourceCulture);
            }
        }
        
        internal static string OutdoorTableDeiceStepIndoor {
            get {
                return ResourceManager.GetString("OutdoorTableDeiceStepIndoor", resourceCulture);
            }
        }
        
        internal static string OutdoorTableDischarge1 {
            get {
                return ResourceManager.GetString("OutdoorTableDischarge1", resourceCulture);
            }
        }
        
        internal static string OutdoorTableDischarge2 {
            get {
                return ResourceManager.GetString("OutdoorTableDischarge2", resourceCulture);
            }
        }
        
        internal static string OutdoorTableDischarge3 {
            get {
                return ResourceManager.GetString("OutdoorTableDischarge3", resourceCulture);
            }
        }
        
        internal static string OutdoorTableEEPROMDBCodeVersion {
            get {
                return ResourceManager.GetString("OutdoorTableEEPROMDBCodeVersion", resourceCulture);
            }
        }
        
        internal static string OutdoorTableEngineRPM {
            get {
                return ResourceManager.GetString("OutdoorTableEngineRPM", resourceCulture);
            }
        }
        
        internal static string OutdoorTableEngineWaterTemp {
            get {
                return ResourceManager.GetString("OutdoorTableEngineWaterTemp", resourceCulture);
            }
        }
        
        internal static string OutdoorTableEVIEEV {
            get {
                return ResourceManager.GetString("OutdoorTableEVIEEV", resourceCulture);
            }
        }
        
        internal static string OutdoorTableEVIIN {
            get {
                return ResourceManager.GetString("OutdoorTableEVIIN", resourceCulture);
            }
        }
        
        internal static string OutdoorTableEVIOUT {
            get {
                return ResourceManager.GetString("OutdoorTableEVIOUT", resourceCulture);
            }
        }
        
        internal static string OutdoorTableFan1DBCode {
            get {
                return ResourceManager.GetString("OutdoorTableFan1DBCode", resourceCulture);
            }
        }
        
        internal static string OutdoorTableFan1Version {
            get {
                return ResourceManager.GetString("OutdoorTableFan1Version", resourceCulture);
            }
        }
        
        internal static string OutdoorTableFan2DBCode {
            get {
                return ResourceManager.GetString("OutdoorTableFan2DBCode", resourceCulture);
            }
        }
        
        internal static string OutdoorTableFan2Version {
            get {
                return ResourceManager.GetString("OutdoorTableFan2Version", resourceCulture);
            }
        }
        
        internal static string OutdoorTableFanRPM {
            get {
                return ResourceManager.GetString("OutdoorTableFanRPM", resourceCulture);
            }
        }
        
        internal static string OutdoorTableFluxVariable {
            get {
                return ResourceManager.GetString("OutdoorTableFluxVariable", resourceCulture);
            }
        }
        
        internal static string OutdoorTableHeader {
            get {
                return ResourceManager.GetString("OutdoorTableHeader", resourceCulture);
            }
        }
        
        internal static string OutdoorTableHighPressure {
            get {
                return ResourceManager.GetString("OutdoorTableHighPressure", resourceCulture);
            }
        }
        
        internal static string OutdoorTableHP {
            get {
                return ResourceManager.GetString("OutdoorTableHP", resourceCulture);
            }
        }
        
        internal static string OutdoorTableInstallData {
            get {
                return ResourceManager.GetString("OutdoorTableInstallData", resourceCulture);
            }
        }
        
        internal static string OutdoorTableINverter1DBCode {
            get {
                return ResourceManager.GetString("OutdoorTableINverter1DBCode", resourceCulture);
            }
        }
        
        internal static string OutdoorTableInverter1Version {
            get {
                return ResourceManager.GetString("OutdoorTableInverter1Version", resourceCulture);
            }
        }
        
        internal static string OutdoorTableINverter2DBCode {
            get {
                return ResourceManager.GetString("OutdoorTableINverter2DBCode", resourceCulture);
            }
        }
        
        internal static string OutdoorTableInverter2Version {
            get {
                return ResourceManager.GetString("OutdoorTableInverter2Version", resourceCulture);
            }
        }
        
        internal static string OutdoorTableIPM1 {
            get {
                return ResourceManager.GetString("OutdoorTableIPM1", resourceCulture);
            }
        }
        
        internal static string OutdoorTableIPM2 {
            get {
                return ResourceManager.GetString("OutdoorTableIPM2", resourceCulture);
            }
        }
        
        internal static string OutdoorTableLiquidTubeTemp {
            get {
                return ResourceManager.GetString("OutdoorTableLiquidTubeTemp", resourceCulture);
            }
        }
        
        internal static string OutdoorTableLowPressure {
            get {
                return ResourceManager.GetString("OutdoorTableLowPressure", resourceCulture);
            }
        }
        
        internal static string OutdoorTableMainDBCode {
            get {
                return ResourceManager.GetString("OutdoorTableMainDBCode", resourceCulture);
            }
        }
        
        internal static string OutdoorTableMainEEV {
            get {
                return ResourceManager.GetString("OutdoorTableMainEEV", resourceCulture);
            }
        }
        
        internal static string OutdoorTableMainEEV2 {
            get {
                return ResourceManager.GetString("OutdoorTableMainEEV2", resourceCulture);
            }
        }
        
        internal static string OutdoorTableMainESCEEV {
            get {
                return ResourceManager.GetString("OutdoorTableMainESCEEV", resourceCulture);
            }
        }
        
        internal static string OutdoorTableMainESCIN {
            get {
                return ResourceManager.GetString("OutdoorTableMainESCIN", resourceCulture);
            }
        }
        
        internal static string OutdoorTableMainESCOUT {
            get {
                return ResourceManager.GetString("OutdoorTableMainESCOUT", resourceCulture);
            }
        }
        
        internal static string OutdoorTableMainVersion {
            get {
                return ResourceManager.GetString("OutdoorTableMainVersion", resourceCulture);
            }
        }
        
        internal static string OutdoorTableMidPressure {
            get {
                return ResourceManager.GetString("OutdoorTableMidPressure", resourceCulture);
            }
        }
        
        internal static string OutdoorTableOpStatus {
            get {
                return ResourceManager.GetString("OutdoorTableOpStatus", resourceCulture);
            }
        }
        
        internal static string OutdoorTableOrderFreq1 {
            get {
                return ResourceManager.GetString("OutdoorTableOrderFreq1", resourceCulture);
            }
        }
        
        internal static string OutdoorTableOrderFreq2 {
            get {
                return ResourceManager.GetString("OutdoorTableOrderFreq2", resourceCulture);
            }
        }
        
        internal static string OutdoorTableOutdoorFan {
            get {
                return ResourceManager.GetString("OutdoorTableOutdoorFan", resourceCulture);
            }
        }
        
        internal static string OutdoorTableOutdoorFan2 {
            get {
                return ResourceManager.GetString("OutdoorTableOutdoorFan2", resourceCulture);
            }
        }
        
        internal static string OutdoorTableOutdoorFanRPM1 {
            get {
                return ResourceManager.GetString("OutdoorTableOutdoorFanRPM1", resourceCulture);
            }
        }
        
        internal static string OutdoorTableOutdoorFanRPM2 {
            get {
                return ResourceManager.GetString("OutdoorTableOutdoorFanRPM2", resourceCulture);
            }
        }
        
        internal static string OutdoorTableOutdoorTemp {
            get {
                return ResourceManager.GetString("OutdoorTableOutdoorTemp", resourceCulture);
            }
        }
        
        internal static string OutdoorTableOverCool {
            get {
                return ResourceManager.GetString("OutdoorTableOverCool", resourceCulture);
            }
        }
        
        internal static string OutdoorTablePhaseCurrent {
            get {
                return ResourceManager.GetString("OutdoorTablePhaseCurrent", resourceCulture);
            }
        }
        
        internal static string OutdoorTableRefrigerant {
            get {
                return ResourceManager.GetString("OutdoorTableRefrigerant", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSaturatedTPd {
            get {
                return ResourceManager.GetString("OutdoorTableSaturatedTPd", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSaturatedTPs {
            get {
                return ResourceManager.GetString("OutdoorTableSaturatedTPs", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSerialNumber {
            get {
                return ResourceManager.GetString("OutdoorTableSerialNumber", resourceCulture);
            }
        }
        
        internal static string OutdoorTableServiceOP {
            get {
                return ResourceManager.GetString("OutdoorTableServiceOP", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSilence_Level1 {
            get {
                return ResourceManager.GetString("OutdoorTableSilence_Level1", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSilence_Level1_All {
            get {
                return ResourceManager.GetString("OutdoorTableSilence_Level1_All", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSilence_Level1_External {
            get {
                return ResourceManager.GetString("OutdoorTableSilence_Level1_External", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSilence_Level2 {
            get {
                return ResourceManager.GetString("OutdoorTableSilence_Level2", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSilence_Level2_All {
            get {
                return ResourceManager.GetString("OutdoorTableSilence_Level2_All", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSilence_Level2_External {
            get {
                return ResourceManager.GetString("OutdoorTableSilence_Level2_External", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSilence_Level3 {
            get {
                return ResourceManager.GetString("OutdoorTableSilence_Level3", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSilence_Level3_All {
            get {
                return ResourceManager.GetString("OutdoorTableSilence_Level3_All", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSilence_Level3_External {
            get {
                return ResourceManager.GetString("OutdoorTableSilence_Level3_External", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSubCondOverHeat {
            get {
                return ResourceManager.GetString("OutdoorTableSubCondOverHeat", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSubDBCode {
            get {
                return ResourceManager.GetString("OutdoorTableSubDBCode", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSubEEV {
            get {
                return ResourceManager.GetString("OutdoorTableSubEEV", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSubVersion {
            get {
                return ResourceManager.GetString("OutdoorTableSubVersion", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSuctionOverHeat {
            get {
                return ResourceManager.GetString("OutdoorTableSuctionOverHeat", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSuctionTemp {
            get {
                return ResourceManager.GetString("OutdoorTableSuctionTemp", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSuctionTemp1 {
            get {
                return ResourceManager.GetString("OutdoorTableSuctionTemp1", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSuctionTemp2 {
            get {
                return ResourceManager.GetString("OutdoorTableSuctionTemp2", resourceCulture);
            }
        }
        
        internal static string OutdoorTableSuctionTemp3 {
            get {
                return ResourceManager.GetString("OutdoorTableSuctionTemp3", resourceCulture);
            }
        }
        
        internal static string OutdoorTableTargetDischarge {
            get {
                return ResourceManager.GetString("OutdoorTableTargetDischarge", resourceCulture);
            }
        }
        
        internal static string OutdoorTableTargetFreq1 {
            get {
                return ResourceManager.GetString("OutdoorTableTargetFreq1", resourceCulture);
            }
        }
        
        internal static string OutdoorTableTargetFreq2 {
            get {
                return ResourceManager.GetString("OutdoorTableTargetFreq2", resourceCulture);
            }
        }
        
        internal static string OutdoorTableTestOperation {
            get {
                return ResourceManager.GetString("OutdoorTableTestOperation", resourceCulture);
            }
        }
        
        internal static string OutdoorTableTotalHP {
            get {
                return ResourceManager.GetString("OutdoorTableTotalHP", resourceCulture);
            }
        }
        
        internal static string OutdoorTableTotalIndoor {
            get {
                return ResourceManager.GetString("OutdoorTableTotalIndoor", resourceCulture);
            }
        }
        
        internal static string OutdoorTableTotalIndoorCapa {
            get {
                return ResourceManager.GetString("OutdoorTableTotalIndoorCapa", resourceCulture);
            }
        }
        
        internal static string OutdoorTableTotalOutdoor {
            get {
                return ResourceManager.GetString("OutdoorTableTotalOutdoor", resourceCulture);
            }
        }
        
        internal static string OutdoorTableUnitInfo1 {
            get {
                return ResourceManager.GetString("OutdoorTableUnitInfo1", resourceCulture);
            }
        }
        
        internal static string OutdoorTableUnitInfo2 {
            get {
                return ResourceManager.GetString("OutdoorTableUnitInfo2", resourceCulture);
            }
        }
        
        internal static string OutdoorTableUnPrepared {
            get {
                return ResourceManager.GetString("OutdoorTableUnPrepared", resourceCulture);
            }
        }
        
        internal static string OutdoorTableValveHeader {
            get {
                return ResourceManager.GetString("OutdoorTableValveHeader", resourceCulture);
            }
        }
        
        internal static string OutdoorTableWaterTemp {
            get {
                return ResourceManager.GetString("OutdoorTableWaterTemp", resourceCulture);
            }
        }
        
        internal static string OutdoorUnit4WayValve {
            get {
                return ResourceManager.GetString("OutdoorUnit4WayValve", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitA2CurrentMode {
            get {
                return ResourceManager.GetString("OutdoorUnitA2CurrentMode", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitCompressor {
            get {
                return ResourceManager.GetString("OutdoorUnitCompressor", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitFan1DBCodeVersion {
            get {
                return ResourceManager.GetString("OutdoorUnitFan1DBCodeVersion", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitFan2DBCodeVersion {
            get {
                return ResourceManager.GetString("OutdoorUnitFan2DBCodeVersion", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitHotGasValve {
            get {
                return ResourceManager.GetString("OutdoorUnitHotGasValve", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitInstallationData {
            get {
                return ResourceManager.GetString("OutdoorUnitInstallationData", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitInstallationLocation {
            get {
                return ResourceManager.GetString("OutdoorUnitInstallationLocation", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitMainDBCodeVersion {
            get {
                return ResourceManager.GetString("OutdoorUnitMainDBCodeVersion", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOption_EmergencyDefrost {
            get {
                return ResourceManager.GetString("OutdoorUnitOption_EmergencyDefrost", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOption_EmergencyOperation {
            get {
                return ResourceManager.GetString("OutdoorUnitOption_EmergencyOperation", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOption_FastStart {
            get {
                return ResourceManager.GetString("OutdoorUnitOption_FastStart", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOption_GasLeakRefrigerantRecovery {
            get {
                return ResourceManager.GetString("OutdoorUnitOption_GasLeakRefrigerantRecovery", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOption_LAKitSetting {
            get {
                return ResourceManager.GetString("OutdoorUnitOption_LAKitSetting", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOption_LimitMaximumCoolCapa {
            get {
                return ResourceManager.GetString("OutdoorUnitOption_LimitMaximumCoolCapa", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOption_ReductionDiameterPipe {
            get {
                return ResourceManager.GetString("OutdoorUnitOption_ReductionDiameterPipe", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOptionChannelAddress {
            get {
                return ResourceManager.GetString("OutdoorUnitOptionChannelAddress", resourceCulture);
            }
        }
        
        internal static string OutdoorUnitOptionCirculatingWaterLimitControl {
            get {
                return ResourceManager.GetString("OutdoorUnitOptionCirculatingWaterLimitControl", resourceCulture);
            }
        }
    }
}
