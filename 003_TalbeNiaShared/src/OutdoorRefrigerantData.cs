namespace TalbeNia.Shared
{
    /// <summary>
    /// Outdoor refrigerant readings; the fields ending in 1 and 2 are per-compressor pairs, and
    /// CompCount gives how many compressors there are.
    /// </summary>
    public struct OutdoorRefrigerantData
    {
        public int CompCount;
        //--Refrigerant--
        public double Tdb;
        public double FanStep;

        public double Pd;       //Discharge Pressure
        public double Ps;       //Suction Pressure

        public double Hz1;      //Operating Frequency
        public double Hz2;      //Operating Frequency
        public double Td1;      //DischargeTemp
        public double Td2;      //DischargeTemp
        public double Tipm1;    //IPM Temp
        public double Tipm2;    //IPM Temp

        public double Tliquid;  //Sub-Cool Temp(LIQUID)
        public double Tcondout; //Condenser Out Temp
        public double Ts;       //Suction Temp
    }
}
