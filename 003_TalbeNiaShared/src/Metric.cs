/*
 * Holds a preferred target unit for temperature, power, pressure and cooling capacity, and
 * converts values between a fixed set of unit pairs. Three of the preferences can be saved and
 * restored as tab-separated enum names. UpdateValueByMetric reads a DataEntity's current unit.
 * When the matching preference differs, it calls Convert and rewrites both the value and the unit.
 * Parse maps unit names from text to MeasureType, and ToString gives the suffix shown after a
 * value.
 */
using System;
using System.Text;
using System.Windows.Forms;

namespace TalbeNia.Shared
{
    public class Metric
    {
        /// <summary>
        /// With these defaults, every source unit that UpdateValueByMetric handles already matches
        /// its preference, so nothing is converted until one of these fields is changed.
        /// </summary>
        public MeasureType Temperature = MeasureType.Celsius;
        public MeasureType Power = MeasureType.kW;
        public MeasureType Pressure = MeasureType.kgfcm2;
        public MeasureType CoolingCapa = MeasureType.HP;

        /// <summary>
        /// CoolingCapa is not written, so Deserialize leaves it at its HP default. Enum names come
        /// from the enum's ToString, for example Fahrenheit, kW and psi separated by tabs.
        /// </summary>
        public string Serialize()
        {
            return this.Temperature + "\t" + this.Power + "\t" + this.Pressure;
        }

        public static Metric Deserialize(string data)
        {
            // Any field count other than three, such as an empty string, yields null. A name that
            // is not a MeasureType member makes Enum.Parse throw.
            string[] values = data.Split(new char[] { '\t' });
            if (values.Length != 3)
            {
                return null;
            }

            Metric instance = new Metric();
            instance.Temperature = (MeasureType)Enum.Parse(typeof(MeasureType), values[0]);
            instance.Power = (MeasureType)Enum.Parse(typeof(MeasureType), values[1]);
            instance.Pressure = (MeasureType)Enum.Parse(typeof(MeasureType), values[2]);

            return instance;
        }

        /// <summary>
        /// Matching ignores case through ToUpper. Null, unknown names, and the Btu, kPa, psi and
        /// Percent names all give None.
        /// </summary>
        public static MeasureType Parse(string unit)
        {
            if (unit == null)
                return MeasureType.None;
            switch (unit.ToUpper())
            {
                case "CELSIUS":
                    return MeasureType.Celsius;
                case "FAHRENHEIT":
                    return MeasureType.Fahrenheit;
                case "KW":
                    return MeasureType.kW;
                case "KGFCM2":
                    return MeasureType.kgfcm2;
                case "TONS":
                    return MeasureType.tons;
                case "HP":
                    return MeasureType.HP;
                case "ENTHALPY":
                    return MeasureType.Enthalpy;
            }
            return MeasureType.None;
        }

        /// <summary>
        /// Only six one-way pairs are supported; every other pair, including converting a unit to
        /// itself, throws NotImplementedException. Example: 25 °C gives 25 × 1.8 + 32 = 77 °F, and
        /// 2 kgf/cm² gives 196.132 kPa.
        /// </summary>
        public static double Convert(MeasureType measureFrom, MeasureType measureTo, double value)
        {
            if (measureFrom == MeasureType.Celsius && measureTo == MeasureType.Fahrenheit)
            {
                return (value * 1.8) + 32.0;
            }
            else if (measureFrom == MeasureType.Fahrenheit && measureTo == MeasureType.Celsius)
            {
                return (value - 32.0) / 1.8;
            }
            else if (measureFrom == MeasureType.kW && measureTo == MeasureType.Btu)
            {
                return value * 3412.142;
            }
            else if (measureFrom == MeasureType.kgfcm2 && measureTo == MeasureType.kPa)
            {
                return value * 98.066;
            }
            else if (measureFrom == MeasureType.kgfcm2 && measureTo == MeasureType.psi)
            {
                return value * 14.223;
            }
            else if (measureFrom == MeasureType.HP && measureTo == MeasureType.tons)
            {
                return value * 0.8;
            }
            else
            {
                throw new NotImplementedException("Measure Converting is not fully implemented");
            }
        }

        /// <summary>
        /// Each suffix starts with a space so it can be appended directly after a number; None and
        /// any unlisted value give an empty string.
        /// </summary>
        public static string ToString(MeasureType thisMetric)
        {
            switch (thisMetric)
            {
                case MeasureType.Celsius: return " ℃";
                case MeasureType.Fahrenheit: return " ℉";
                case MeasureType.kW: return " kW";
                case MeasureType.Btu: return " Btu";
                case MeasureType.kgfcm2: return " kgf/cm²";
                case MeasureType.kPa: return " kPa";
                case MeasureType.psi: return " psi";
                case MeasureType.HP: return " HP";
                case MeasureType.tons: return " tons";
                case MeasureType.Enthalpy: return " kJ/kg";
                case MeasureType.Percent: return " %";
                default: return "";
            }
        }

        /// <summary>
        /// Converts the entity in place and also changes its Unit. A second call with the same
        /// preferences therefore finds the target unit already set and leaves the value alone.
        /// </summary>
        public void UpdateValueByMetric(DataEntity thisEntity)
        {
            switch (thisEntity.Unit)
            {
                // Example: 10 HP becomes 8 tons when CoolingCapa is tons.
                case MeasureType.HP:
                    {
                        if (this.CoolingCapa == MeasureType.tons)
                        {
                            thisEntity.NumericValue =
                                Metric.Convert(MeasureType.HP, MeasureType.tons, thisEntity.NumericValue);
                            thisEntity.Unit = MeasureType.tons;
                        }
                    }
                    break;
                case MeasureType.Celsius:
                    {
                        if (this.Temperature == MeasureType.Fahrenheit)
                        {
                            // The result is rounded up: 21.5 °C converts to 70.7 and is stored as
                            // 71 °F.
                            thisEntity.NumericValue =
                                Math.Ceiling(Metric.Convert(MeasureType.Celsius, MeasureType.Fahrenheit, thisEntity.NumericValue));
                            thisEntity.Unit = MeasureType.Fahrenheit;
                        }
                    }
                    break;
                case MeasureType.Fahrenheit:
                    {
                        if (this.Temperature == MeasureType.Celsius)
                        {
                            // The result is truncated toward zero: 100 °F converts to 37.78 and is
                            // stored as 37 °C, and -10 °F gives -23.
                            thisEntity.NumericValue =
                                Math.Truncate(Metric.Convert(MeasureType.Fahrenheit, MeasureType.Celsius, thisEntity.NumericValue));
                            thisEntity.Unit = MeasureType.Celsius;
                        }
                    }
                    break;
                case MeasureType.kW:
                    {
                        if (this.Power == MeasureType.Btu)
                        {
                            thisEntity.NumericValue =
                                Metric.Convert(MeasureType.kW, MeasureType.Btu, thisEntity.NumericValue);
                            thisEntity.Unit = MeasureType.Btu;
                        }
                    }
                    break;
                // kPa is checked before psi. A pressure preference of kgfcm2, or any other value,
                // leaves the entity unchanged.
                case MeasureType.kgfcm2:
                    {
                        if (this.Pressure == MeasureType.kPa)
                        {
                            thisEntity.NumericValue =
                                Metric.Convert(MeasureType.kgfcm2, MeasureType.kPa, thisEntity.NumericValue);
                            thisEntity.Unit = MeasureType.kPa;
                        }
                        else if (this.Pressure == MeasureType.psi)
                        {
                            thisEntity.NumericValue =
                                Metric.Convert(MeasureType.kgfcm2, MeasureType.psi, thisEntity.NumericValue);
                            thisEntity.Unit = MeasureType.psi;
                        }
                    }
                    break;
                default:
                    break;
            }
        }
    }
}
