/*
 * Measurement units: temperature, power, pressure, enthalpy, percent, or None at zero.
 */
namespace TalbeNia.Shared
{
    public enum MeasureType
    {
        None,
        Celsius,
        Fahrenheit,
        kW,
        Btu,
        kgfcm2,
        kPa,
        psi,
        HP,
        tons,
        Enthalpy,
        Percent,
        Watt,
        MPa,
        psia
    }
}
