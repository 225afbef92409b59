namespace TalbeNia.Controller
{
    /// <summary>
    /// NASA message numbers the remote controller sends, as Projects\RuleScript\NASA.ptc numbers them; the fan mode,
    /// address range, mode setting and reset messages are not in that file.
    /// </summary>
    static class NP
    {
        internal static class Define
        {
            internal static class ADR_READ_WRITE
            {
                internal const ushort ACTIVE_POWER_INDOOR = 0x4000, OPERATION_MODE = 0x4001, DI_FAN_OUTPUT = 0x4006,
                    MD_TEMP_SENSOR_SEL = 0x4010, GLB_SETTEMP_ADJUST = 0x4201,
                    HOT_WATER_POWER = 0x4065, HOT_WATER_MODE = 0x4066, HOT_WATER_SETTEMP = 0x4235,
                    ADDR_RANGE_CTRL1 = 0x4423, ADDR_RANGE_CTRL2 = 0x4424, ADDR_RANGE_CTRL3 = 0x4425;
            }

            internal static class ADR_COOLHEATCHANGEMODE
            {
                internal const ushort ADR_CONTROL_MODESETTING = 0x0416, ADR_CONTROL_COOLHIGH = 0x0417, ADR_CONTROL_COOLLOW = 0x0418,
                    ADR_CONTROL_HEATHIGH = 0x0419, ADR_CONTROL_HEATLOW = 0x041A;
            }

            internal static class ADR_HPMCONTROL
            {
                internal const ushort ADR_MC_RESET = 0x200C;
            }
        }
    }
}
