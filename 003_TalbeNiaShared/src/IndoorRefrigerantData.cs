/*
 * Three double refrigerant readings for an indoor unit.
 */
namespace TalbeNia.Shared
{
    public struct IndoorRefrigerantData
    {
        //--Refrigerant--
        public double Tdb;
        public double Tevapin;
        public double Tevapout;
    }
}
