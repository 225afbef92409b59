namespace TalbeNia.Shared.Localize {
    internal partial class StringResource {
        
        internal static string idiom_OP_CALORYJIG {
            get {
                return ResourceManager.GetString("idiom_OP_CALORYJIG", resourceCulture);
            }
        }
        
        internal static string idiom_OP_CHARGE {
            get {
                return ResourceManager.GetString("idiom_OP_CHARGE", resourceCulture);
            }
        }
        
        internal static string idiom_OP_CHECKPIPE {
            get {
                return ResourceManager.GetString("idiom_OP_CHECKPIPE", resourceCulture);
            }
        }
        
        internal static string idiom_OP_CHECKREF {
            get {
                return ResourceManager.GetString("idiom_OP_CHECKREF", resourceCulture);
            }
        }
        
        internal static string idiom_OP_COMPDOWN {
            get {
                return ResourceManager.GetString("idiom_OP_COMPDOWN", resourceCulture);
            }
        }
        
        internal static string idiom_OP_DEICE {
            get {
                return ResourceManager.GetString("idiom_OP_DEICE", resourceCulture);
            }
        }
        
        internal static string idiom_OP_ELECTRIC_DISCHARGE {
            get {
                return ResourceManager.GetString("idiom_OP_ELECTRIC_DISCHARGE", resourceCulture);
            }
        }
        
        internal static string idiom_OP_FPTJIG {
            get {
                return ResourceManager.GetString("idiom_OP_FPTJIG", resourceCulture);
            }
        }
        
        internal static string idiom_OP_LINEJIG {
            get {
                return ResourceManager.GetString("idiom_OP_LINEJIG", resourceCulture);
            }
        }
        
        internal static string idiom_OP_NONSTOP_HEAT_COOL_CHANGE {
            get {
                return ResourceManager.GetString("idiom_OP_NONSTOP_HEAT_COOL_CHANGE", resourceCulture);
            }
        }
        
        internal static string idiom_OP_NORMAL {
            get {
                return ResourceManager.GetString("idiom_OP_NORMAL", resourceCulture);
            }
        }
        
        internal static string idiom_OP_PCBJIG {
            get {
                return ResourceManager.GetString("idiom_OP_PCBJIG", resourceCulture);
            }
        }
        
        internal static string idiom_OP_PROHIBIT {
            get {
                return ResourceManager.GetString("idiom_OP_PROHIBIT", resourceCulture);
            }
        }
        
        internal static string idiom_OP_PUMPDOWN {
            get {
                return ResourceManager.GetString("idiom_OP_PUMPDOWN", resourceCulture);
            }
        }
        
        internal static string idiom_OP_PUMPDOWNSTOP {
            get {
                return ResourceManager.GetString("idiom_OP_PUMPDOWNSTOP", resourceCulture);
            }
        }
        
        internal static string idiom_OP_PUMPOUT {
            get {
                return ResourceManager.GetString("idiom_OP_PUMPOUT", resourceCulture);
            }
        }
        
        internal static string idiom_OP_RECOVERY {
            get {
                return ResourceManager.GetString("idiom_OP_RECOVERY", resourceCulture);
            }
        }
        
        internal static string idiom_OP_SAFETY {
            get {
                return ResourceManager.GetString("idiom_OP_SAFETY", resourceCulture);
            }
        }
        
        internal static string idiom_OP_SPLIT_DEICE {
            get {
                return ResourceManager.GetString("idiom_OP_SPLIT_DEICE", resourceCulture);
            }
        }
        
        internal static string idiom_OP_SUBSTOP {
            get {
                return ResourceManager.GetString("idiom_OP_SUBSTOP", resourceCulture);
            }
        }
        
        internal static string idiom_OP_TEST {
            get {
                return ResourceManager.GetString("idiom_OP_TEST", resourceCulture);
            }
        }
        
        internal static string idiom_OP_VACCUM {
            get {
                return ResourceManager.GetString("idiom_OP_VACCUM", resourceCulture);
            }
        }
        
        internal static string Idiom_OpAuto {
            get {
                return ResourceManager.GetString("Idiom_OpAuto", resourceCulture);
            }
        }
        
        internal static string Idiom_OpCool {
            get {
                return ResourceManager.GetString("Idiom_OpCool", resourceCulture);
            }
        }
        
        internal static string Idiom_OpDefrost {
            get {
                return ResourceManager.GetString("Idiom_OpDefrost", resourceCulture);
            }
        }
        
        internal static string Idiom_OpDry {
            get {
                return ResourceManager.GetString("Idiom_OpDry", resourceCulture);
            }
        }
        
        internal static string Idiom_OpFan {
            get {
                return ResourceManager.GetString("Idiom_OpFan", resourceCulture);
            }
        }
        
        internal static string Idiom_OpHeat {
            get {
                return ResourceManager.GetString("Idiom_OpHeat", resourceCulture);
            }
        }
        
        internal static string Idiom_OpHighLoad {
            get {
                return ResourceManager.GetString("Idiom_OpHighLoad", resourceCulture);
            }
        }
        
        internal static string Idiom_OpHydroEco {
            get {
                return ResourceManager.GetString("Idiom_OpHydroEco", resourceCulture);
            }
        }
        
        internal static string Idiom_OpHydroForce {
            get {
                return ResourceManager.GetString("Idiom_OpHydroForce", resourceCulture);
            }
        }
        
        internal static string Idiom_OpHydroPower {
            get {
                return ResourceManager.GetString("Idiom_OpHydroPower", resourceCulture);
            }
        }
        
        internal static string Idiom_OpHydroStandard {
            get {
                return ResourceManager.GetString("Idiom_OpHydroStandard", resourceCulture);
            }
        }
        
        internal static string Idiom_OpMode {
            get {
                return ResourceManager.GetString("Idiom_OpMode", resourceCulture);
            }
        }
        
        internal static string Idiom_OpPrimaryCool {
            get {
                return ResourceManager.GetString("Idiom_OpPrimaryCool", resourceCulture);
            }
        }
        
        internal static string Idiom_OpPrimaryHeat {
            get {
                return ResourceManager.GetString("Idiom_OpPrimaryHeat", resourceCulture);
            }
        }
        
        internal static string Idiom_OpStop {
            get {
                return ResourceManager.GetString("Idiom_OpStop", resourceCulture);
            }
        }
        
        internal static string Idiom_Option {
            get {
                return ResourceManager.GetString("Idiom_Option", resourceCulture);
            }
        }
        
        internal static string Idiom_OutdoorAddress {
            get {
                return ResourceManager.GetString("Idiom_OutdoorAddress", resourceCulture);
            }
        }
        
        internal static string Idiom_OutdoorUnit {
            get {
                return ResourceManager.GetString("Idiom_OutdoorUnit", resourceCulture);
            }
        }
        
        internal static string Idiom_PheIn {
            get {
                return ResourceManager.GetString("Idiom_PheIn", resourceCulture);
            }
        }
        
        internal static string Idiom_PheOut {
            get {
                return ResourceManager.GetString("Idiom_PheOut", resourceCulture);
            }
        }
        
        internal static string Idiom_Port {
            get {
                return ResourceManager.GetString("Idiom_Port", resourceCulture);
            }
        }
        
        internal static string Idiom_Power {
            get {
                return ResourceManager.GetString("Idiom_Power", resourceCulture);
            }
        }
        
        internal static string Idiom_ProgramName {
            get {
                return ResourceManager.GetString("Idiom_ProgramName", resourceCulture);
            }
        }
        
        internal static string Idiom_ProgramName_TCOM {
            get {
                return ResourceManager.GetString("Idiom_ProgramName_TCOM", resourceCulture);
            }
        }
        
        internal static string Idiom_Receiving {
            get {
                return ResourceManager.GetString("Idiom_Receiving", resourceCulture);
            }
        }
        
        internal static string Idiom_Result {
            get {
                return ResourceManager.GetString("Idiom_Result", resourceCulture);
            }
        }
        
        internal static string Idiom_RMCAddress {
            get {
                return ResourceManager.GetString("Idiom_RMCAddress", resourceCulture);
            }
        }
        
        internal static string Idiom_RoomTemp {
            get {
                return ResourceManager.GetString("Idiom_RoomTemp", resourceCulture);
            }
        }
        
        internal static string Idiom_RoomTemp_Zone2 {
            get {
                return ResourceManager.GetString("Idiom_RoomTemp_Zone2", resourceCulture);
            }
        }
        
        internal static string Idiom_SelectAll {
            get {
                return ResourceManager.GetString("Idiom_SelectAll", resourceCulture);
            }
        }
        
        internal static string Idiom_SerialNumber {
            get {
                return ResourceManager.GetString("Idiom_SerialNumber", resourceCulture);
            }
        }
        
        internal static string Idiom_SerialPort {
            get {
                return ResourceManager.GetString("Idiom_SerialPort", resourceCulture);
            }
        }
        
        internal static string Idiom_SetAsMain {
            get {
                return ResourceManager.GetString("Idiom_SetAsMain", resourceCulture);
            }
        }
        
        internal static string Idiom_State {
            get {
                return ResourceManager.GetString("Idiom_State", resourceCulture);
            }
        }
        
        internal static string Idiom_StillAir {
            get {
                return ResourceManager.GetString("Idiom_StillAir", resourceCulture);
            }
        }
        
        internal static string Idiom_Stop {
            get {
                return ResourceManager.GetString("Idiom_Stop", resourceCulture);
            }
        }
        
        internal static string Idiom_SubMicom {
            get {
                return ResourceManager.GetString("Idiom_SubMicom", resourceCulture);
            }
        }
        
        internal static string Idiom_Temperature {
            get {
                return ResourceManager.GetString("Idiom_Temperature", resourceCulture);
            }
        }
        
        internal static string Idiom_Thermo {
            get {
                return ResourceManager.GetString("Idiom_Thermo", resourceCulture);
            }
        }
        
        internal static string Idiom_UnitPower {
            get {
                return ResourceManager.GetString("Idiom_UnitPower", resourceCulture);
            }
        }
        
        internal static string Idiom_UnitPressure {
            get {
                return ResourceManager.GetString("Idiom_UnitPressure", resourceCulture);
            }
        }
        
        internal static string Idiom_Update {
            get {
                return ResourceManager.GetString("Idiom_Update", resourceCulture);
            }
        }
        
        internal static string Idiom_Version {
            get {
                return ResourceManager.GetString("Idiom_Version", resourceCulture);
            }
        }
        
        internal static string Idiom_Warning {
            get {
                return ResourceManager.GetString("Idiom_Warning", resourceCulture);
            }
        }
        
        internal static string Idiom_WiredRemocon {
            get {
                return ResourceManager.GetString("Idiom_WiredRemocon", resourceCulture);
            }
        }
        
        internal static string Indoor_CycleOption {
            get {
                return ResourceManager.GetString("Indoor_CycleOption", resourceCulture);
            }
        }
        
        internal static string Indoor_DischargeAHU {
            get {
                return ResourceManager.GetString("Indoor_DischargeAHU", resourceCulture);
            }
        }
        
        internal static string Indoor_DischargeAhuCool {
            get {
                return ResourceManager.GetString("Indoor_DischargeAhuCool", resourceCulture);
            }
        }
        
        internal static string Indoor_DischargeAhuHeat {
            get {
                return ResourceManager.GetString("Indoor_DischargeAhuHeat", resourceCulture);
            }
        }
        
        internal static string Indoor_DischargeDuct {
            get {
                return ResourceManager.GetString("Indoor_DischargeDuct", resourceCulture);
            }
        }
        
        internal static string Indoor_FanHorizontal {
            get {
                return ResourceManager.GetString("Indoor_FanHorizontal", resourceCulture);
            }
        }
        
        internal static string Indoor_FanSpeed {
            get {
                return ResourceManager.GetString("Indoor_FanSpeed", resourceCulture);
            }
        }
        
        internal static string Indoor_FanVertical {
            get {
                return ResourceManager.GetString("Indoor_FanVertical", resourceCulture);
            }
        }
        
        internal static string Indoor_GroupAddress {
            get {
                return ResourceManager.GetString("Indoor_GroupAddress", resourceCulture);
            }
        }
        
        internal static string Indoor_InstallationOption {
            get {
                return ResourceManager.GetString("Indoor_InstallationOption", resourceCulture);
            }
        }
        
        internal static string Indoor_ProductOption {
            get {
                return ResourceManager.GetString("Indoor_ProductOption", resourceCulture);
            }
        }
        
        internal static string Indoor_RoomTemp {
            get {
                return ResourceManager.GetString("Indoor_RoomTemp", resourceCulture);
            }
        }
        
        internal static string Indoor_SetTemp {
            get {
                return ResourceManager.GetString("Indoor_SetTemp", resourceCulture);
            }
        }
        
        internal static string IndoorTableAddiontionalInfo {
            get {
                return ResourceManager.GetString("IndoorTableAddiontionalInfo", resourceCulture);
            }
        }
        
        internal static string IndoorTableCapacity {
            get {
                return ResourceManager.GetString("IndoorTableCapacity", resourceCulture);
            }
        }
        
        internal static string IndoorTableChannel {
            get {
                return ResourceManager.GetString("IndoorTableChannel", resourceCulture);
            }
        }
        
        internal static string IndoorTableCycleOption {
            get {
                return ResourceManager.GetString("IndoorTableCycleOption", resourceCulture);
            }
        }
        
        internal static string IndoorTableHeader {
            get {
                return ResourceManager.GetString("IndoorTableHeader", resourceCulture);
            }
        }
        
        internal static string IndoorTableInstallInfo {
            get {
                return ResourceManager.GetString("IndoorTableInstallInfo", resourceCulture);
            }
        }
        
        internal static string IndoorTableInstallOption {
            get {
                return ResourceManager.GetString("IndoorTableInstallOption", resourceCulture);
            }
        }
        
        internal static string IndoorTableInstallOption2 {
            get {
                return ResourceManager.GetString("IndoorTableInstallOption2", resourceCulture);
            }
        }
        
        internal static string IndoorTableMode {
            get {
                return ResourceManager.GetString("IndoorTableMode", resourceCulture);
            }
        }
        
        internal static string IndoorTablePower {
            get {
                return ResourceManager.GetString("IndoorTablePower", resourceCulture);
            }
        }
        
        internal static string IndoorTableProductOption {
            get {
                return ResourceManager.GetString("IndoorTableProductOption", resourceCulture);
            }
        }
        
        internal static string IndoorTableRMC {
            get {
                return ResourceManager.GetString("IndoorTableRMC", resourceCulture);
            }
        }
        
        internal static string IndoorUnitInstallationRoomTempSensor {
            get {
                return ResourceManager.GetString("IndoorUnitInstallationRoomTempSensor", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Header_11 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Header_11", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Header_12 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Header_12", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Header_14 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Header_14", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Header_15 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Header_15", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Header_16 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Header_16", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Header_17 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Header_17", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Header_18 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Header_18", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Header_2 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Header_2", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Header_20 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Header_20", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Header_21 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Header_21", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Header_22 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Header_22", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Header_23 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Header_23", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Header_24 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Header_24", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Header_4 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Header_4", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Header_5 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Header_5", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Header_6 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Header_6", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Header_8 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Header_8", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Header_9 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Header_9", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_11_0 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_11_0", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_11_1 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_11_1", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_11_2 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_11_2", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_11_3 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_11_3", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_11_4 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_11_4", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_11_5 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_11_5", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_11_6 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_11_6", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_11_7 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_11_7", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_11_8 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_11_8", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_11_9 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_11_9", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_11_A {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_11_A", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_11_B {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_11_B", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_12_0 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_12_0", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_12_1 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_12_1", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_14_0 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_14_0", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_14_1 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_14_1", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_14_2 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_14_2", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_14_3 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_14_3", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_15_0 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_15_0", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_15_1 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_15_1", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_15_2 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_15_2", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_15_3 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_15_3", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_16_0 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_16_0", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_16_1 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_16_1", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_16_3 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_16_3", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_17_0 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_17_0", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_17_1 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_17_1", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_18_0 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_18_0", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_18_1 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_18_1", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_18_2 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_18_2", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_18_3 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_18_3", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_18_4 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_18_4", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_18_5 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_18_5", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_18_6 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_18_6", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_2_1 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_2_1", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_20_0 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_20_0", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_20_1 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_20_1", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_20_2 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_20_2", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_20_3 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_20_3", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_20_4 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_20_4", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_21_0 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_21_0", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_21_1 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_21_1", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_21_2 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_21_2", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_21_3 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_21_3", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_21_4 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_21_4", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_21_5 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_21_5", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_22_0 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_22_0", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_22_1 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_22_1", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_22_2 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_22_2", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_22_3 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_22_3", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_23_0 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_23_0", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_23_1 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_23_1", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_23_2 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_23_2", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_23_3 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_23_3", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_23_4 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_23_4", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_23_5 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_23_5", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_23_6 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_23_6", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_23_7 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_23_7", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_23_8 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_23_8", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_23_9 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_23_9", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_23_A {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_23_A", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_23_B {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_23_B", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_23_C {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_23_C", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_24_0 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_24_0", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_24_1 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_24_1", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_24_2 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_24_2", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_24_3 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_24_3", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_24_4 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_24_4", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_24_5 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_24_5", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_24_6 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_24_6", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_24_7 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_24_7", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_4_0 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_4_0", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_4_1 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_4_1", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_4_2 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_4_2", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_4_3 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_4_3", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_4_4 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_4_4", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_4_5 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_4_5", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_4_6 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_4_6", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_4_7 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_4_7", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_5_0 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_5_0", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_5_1 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_5_1", resourceCulture);
            }
        }
        
        internal static string InstallationCodeSelector_Option_6_0 {
            get {
                return ResourceManager.GetString("InstallationCodeSelector_Option_6_0", resourceCulture);
            }
        }
    }
}
