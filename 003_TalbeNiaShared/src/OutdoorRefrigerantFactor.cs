/*
 * Keeps the latest discharge, double-tube, low-pressure and high-pressure readings of one outdoor
 * unit, together with a set of constants, and accumulates refrigerant estimates from them. Callers
 * set the readings and call CalcRefrigerant once per sample to append a weighted sum to an
 * internal list; AverageRefrigerant returns the mean, and Initialize empties the list for a new
 * run. The two pressure classes convert every value they are given through GetPressTemp, while
 * Discharge and DoubleTube store values unchanged.
 */
using System;
using System.Collections.Generic;

namespace TalbeNia.Shared
{
    public class OutdoorRefrigerantFactor
    {
        /// <summary>
        /// Address passed to the constructor; nothing in this class reads it.
        /// </summary>
        public int _sendAddr = 0;
        public Discharge _discharge;
        public HighPressure _highPressure;
        public LowPressure _lowPressure;
        public DoubleTube _doubleTube;
        List<double> _refriResultList;
        RefrigerantConstant _refriConst;

        public RefrigerantConstant RefriConst
        {
            get
            {
                return _refriConst;
            }
            set
            {
                _refriConst = value;
            }
        }

        public OutdoorRefrigerantFactor(int addr)
        {
            _sendAddr = addr;
            _refriConst = new RefrigerantConstant();
            _discharge = new Discharge();
            _highPressure = new HighPressure();
            _lowPressure = new LowPressure();
            _doubleTube = new DoubleTube();
            // Every component starts fresh, with readings at 0 and an empty result list, so a
            // CalcRefrigerant before any reading is set gives E_Const alone.
            _refriResultList = new List<double>();
        }

        public void Initialize()
        {
            _refriResultList.Clear();
        }

        public void SetRefriConst(RefrigerantConstant refriConst)
        {
            _refriConst = refriConst;
        }

        public void CalcRefrigerant()
        {
            double result = 0;
            // A, B는 눌림, 냉매분배기 연결관 센서 2개로 계산하지만 있을 경우와 없을 경우 동일한 수식을 사용한다.
            result = _refriConst.A_Const * _discharge.Value + _refriConst.B_Const * _doubleTube.Value + _refriConst.C_Const * _lowPressure.Value + _refriConst.D_Const * _highPressure.Value + _refriConst.E_Const ;
            // Each call appends one sample; for example, constants A to E all 1 with readings 2,
            // 3, 4 and 5 in formula order give 2+3+4+5+1 = 15.
            _refriResultList.Add(result);
        }

        public double AverageRefrigerant()
        {
            double resultAverage = 0 ;
            foreach (double cal in _refriResultList)
            {
                resultAverage += cal;
            }
            
            // The plain mean of all stored samples; with an empty list this is 0/0, which is NaN
            // for doubles rather than an exception.
            return resultAverage/_refriResultList.Count;
        }
    }

    public class Discharge
    {
        double _max;
        double _min;
        double _value;

        public Discharge()
        {
            // Max starts very low and Min very high; nothing in these classes moves them, so they
            // change only when a caller assigns them.
            _max = -10000;
            _min = 10000;
            _value = 0;
        }

        public double Max
        {
            get
            {
                return _max;
            }

            set
            {
                _max = value;
            }
        }
        public double Min
        {
            get
            {
                return _min;
            }

            set
            {
                _min = value;
            }
        }

        public double Value
        {
            get
            {
                return _value;
            }

            set
            {
                _value = value;
            }
        }
    }

    public class HighPressure
    {
        double _max;
        double _min;
        double _value;

        public HighPressure()
        {
            _max = -10000;
            _min = 10000;
            _value = 0;
        }

        public double Max
        {
            get
            {
                return _max;
            }

            set
            {
                // Max, Min and Value all store the converted result, so reading one back returns
                // GetPressTemp of what was assigned, not the raw pressure.
                _max = GetPressTemp(value);
            }
        }
        public double Min
        {
            get
            {
                return _min;
            }

            set
            {
                _min = GetPressTemp(value);
            }
        }

        public double Value
        {
            get
            {
                return _value;
            }

            set
            {
                _value = GetPressTemp(value);
            }
        }

        public double GetPressTemp(double press)
        {
            double[] MOL4412 = { -108.9738, 8.2628142, -0.65219107, 0.68270413, -0.11905553, 0.010979625, -0.00033728363 };
            double Temp = 0;
            double LogP = 0;
            // Offsets the pressure by 1.03, scales it by 98.06613 and takes the natural log; an
            // input of -1.03 gives negative infinity, and anything lower gives NaN.
            LogP = Math.Log((press+1.03) * 98.06613);
            // Evaluates a sixth-degree polynomial in that log, using the fixed coefficients above.
            Temp = MOL4412[0] + MOL4412[1] * LogP + MOL4412[2] * Math.Pow(LogP, 2) + MOL4412[3] * Math.Pow(LogP, 3) + MOL4412[4] * Math.Pow(LogP, 4) + MOL4412[5] * Math.Pow(LogP, 5) + MOL4412[6] * Math.Pow(LogP, 6);
            return Temp;
        }
    }

    public class LowPressure
    {
        double _max;
        double _min;
        double _value;

        public LowPressure()
        {
            _max = -10000;
            _min = 10000;
            _value = 0;
        }

        public double Max
        {
            get
            {
                return _max;
            }

            set
            {
                _max = GetPressTemp(value);
            }
        }
        public double Min
        {
            get
            {
                return _min;
            }

            set
            {
                _min = GetPressTemp(value);
            }
        }

        public double Value
        {
            get
            {
                return _value;
            }

            set
            {
                // Same conversion and coefficients as HighPressure, so equal inputs give equal
                // stored values in both classes.
                _value = GetPressTemp(value);
            }
        }

        public double GetPressTemp(double press)
        {
            double[] MOL4412 = { -108.9738, 8.2628142, -0.65219107, 0.68270413, -0.11905553, 0.010979625, -0.00033728363 };
            double Temp = 0;
            double LogP = 0;
            LogP = Math.Log((press + 1.03) * 98.06613);
            Temp = MOL4412[0] + MOL4412[1] * LogP + MOL4412[2] * Math.Pow(LogP, 2) + MOL4412[3] * Math.Pow(LogP, 3) + MOL4412[4] * Math.Pow(LogP, 4) + MOL4412[5] * Math.Pow(LogP, 5) + MOL4412[6] * Math.Pow(LogP, 6);
            return Temp;
        }
    }

    public class DoubleTube
    {
        double _max;
        double _min;
        double _value;

        public DoubleTube()
        {
            _max = -10000;
            _min = 10000;
            _value = 0;
        }

        public double Max
        {
            get
            {
                return _max;
            }

            set
            {
                // Stored as given, like Discharge, with no conversion.
                _max = value;
            }
        }
        public double Min
        {
            get
            {
                return _min;
            }

            set
            {
                _min = value;
            }
        }

        public double Value
        {
            get
            {
                return _value;
            }

            set
            {
                _value = value;
            }
        }
    }
}
