namespace TalbeNia.Shared.Localize {
    internal partial class StringResource {
        
        /// <summary>
        ///   Looks up a localized string similar to 4-WAY VALVE 状態
        ///&lt;4-WAY VALVE state&gt;.
        /// </summary>
        internal static string Valve_4Way {
            get {
                return ResourceManager.GetString("Valve_4Way", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to ARV状態
        ///&lt;ARV SOLENOID VALVE state&gt;.
        /// </summary>
        internal static string Valve_ARV {
            get {
                return ResourceManager.GetString("Valve_ARV", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to DCファン モータ状態
        ///&lt;DCファン モータ state&gt;.
        /// </summary>
        internal static string Valve_DCFan {
            get {
                return ResourceManager.GetString("Valve_DCFan", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to DEFROST状態
        ///&lt;国際語 - Valve_Defrost&gt;.
        /// </summary>
        internal static string Valve_Defrost {
            get {
                return ResourceManager.GetString("Valve_Defrost", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to EEVVALVE状態
        ///&lt;EEVVALVE state&gt;.
        /// </summary>
        internal static string Valve_EEVValve {
            get {
                return ResourceManager.GetString("Valve_EEVValve", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to EVIバイパスバルブ状態
        ///&lt;EVIバイパスバルブ state&gt;.
        /// </summary>
        internal static string Valve_EVIBypass {
            get {
                return ResourceManager.GetString("Valve_EVIBypass", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to EVI Solenoid Valve(#1) state
        ///&lt;EVI Solenoid Valve(#1) state&gt;.
        /// </summary>
        internal static string Valve_EVISol1 {
            get {
                return ResourceManager.GetString("Valve_EVISol1", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to EVI Solenoid Valve(#2) state
        ///&lt;EVI Solenoid Valve(#2) state&gt;.
        /// </summary>
        internal static string Valve_EVISol2 {
            get {
                return ResourceManager.GetString("Valve_EVISol2", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to FLOW SWITCH状態
        ///&lt;FLOW SWITCH state&gt;.
        /// </summary>
        internal static string Valve_FlowSwitch {
            get {
                return ResourceManager.GetString("Valve_FlowSwitch", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to HOTGAS状態
        ///&lt;HOTGAS state&gt;.
        /// </summary>
        internal static string Valve_HotGas {
            get {
                return ResourceManager.GetString("Valve_HotGas", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to HOTGAS-BYPASS(#1) 状態
        ///&lt;HOTGAS-BYPASS(#1) state&gt;.
        /// </summary>
        internal static string Valve_HotGas1 {
            get {
                return ResourceManager.GetString("Valve_HotGas1", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to HOTGAS-BYPASS(#2) 状態
        ///&lt;HOTGAS-BYPASS(#2) state&gt;.
        /// </summary>
        internal static string Valve_HotGas2 {
            get {
                return ResourceManager.GetString("Valve_HotGas2", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to HOTGAS(CHARGING) 状態
        ///&lt;HOTGAS(CHARGING) state&gt;.
        /// </summary>
        internal static string Valve_HotgasCharging {
            get {
                return ResourceManager.GetString("Valve_HotgasCharging", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to ３WAY VALVE（HEATING) 状態
        ///&lt;３WAY VALVE（HEATING) state&gt;.
        /// </summary>
        internal static string Valve_Hydro3Way_Heat {
            get {
                return ResourceManager.GetString("Valve_Hydro3Way_Heat", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to ３WAY VALVE（HOT-WATER) 状態
        ///&lt;３WAY VALVE（HOT-WATER) state&gt;.
        /// </summary>
        internal static string Valve_Hydro3Way_HotWater {
            get {
                return ResourceManager.GetString("Valve_Hydro3Way_HotWater", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to LIQUID TUBE内蔵 状態
        ///&lt;LIQUID TUBE内蔵 state&gt;.
        /// </summary>
        internal static string Valve_Liquidtube {
            get {
                return ResourceManager.GetString("Valve_Liquidtube", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to MAIN状態 （MAIN Cooling SOLENOID VALVE状態）
        ///&lt;MAIN状態 （MAIN Cooling SOLENOID VALVE状態）&gt;.
        /// </summary>
        internal static string Valve_MainCooling {
            get {
                return ResourceManager.GetString("Valve_MainCooling", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to OIL BYPASS VALVE状態
        ///&lt;OIL BYPASS VALVE state&gt;.
        /// </summary>
        internal static string Valve_OilBypass {
            get {
                return ResourceManager.GetString("Valve_OilBypass", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to LIQUID TUBE外蔵　状態
        ///&lt;LIQUID TUBE外蔵　state&gt;.
        /// </summary>
        internal static string Valve_OutdoorLiquidtube {
            get {
                return ResourceManager.GetString("Valve_OutdoorLiquidtube", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to PUMP DOWN SOLENOID VALVE 状態
        ///&lt;PUMP DOWN SOLENOID VALVE 状態&gt;.
        /// </summary>
        internal static string Valve_PumpOut {
            get {
                return ResourceManager.GetString("Valve_PumpOut", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to 換気機モード運転
        ///&lt;Ventilator mode&gt;.
        /// </summary>
        internal static string VENTILATOR_MODE {
            get {
                return ResourceManager.GetString("VENTILATOR_MODE", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to 換気機風量
        ///&lt;Ventilator power&gt;.
        /// </summary>
        internal static string VENTILATOR_POWER {
            get {
                return ResourceManager.GetString("VENTILATOR_POWER", resourceCulture);
            }
        }
    }
}
