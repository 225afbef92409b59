/*
 * Holds an outdoor model name with five double constants labelled A to E and performs no
 * calculation of its own. Values are set through the six-argument constructor or through the
 * properties.
 */
namespace TalbeNia.Shared
{
    public class RefrigerantConstant
    {
        private string _outdoorModel;
        private double _aConst;
        private double _bConst;
        private double _cConst;
        private double _dConst;
        private double _eConst;

        /// <summary>
        /// Model reads and writes the _outdoorModel field, so the two always hold the same text.
        /// </summary>
        public string Model
        {
            get { return _outdoorModel; }
            set { _outdoorModel = value; }
        }

        public double A_Const
        {
            get { return _aConst; }
            set { _aConst = value; }
        }

        public double B_Const
        {
            get { return _bConst; }
            set { _bConst = value; }
        }

        public double C_Const
        {
            get { return _cConst; }
            set { _cConst = value; }
        }

        public double D_Const
        {
            get { return _dConst; }
            set { _dConst = value; }
        }

        public double E_Const
        {
            get { return _eConst; }
            set { _eConst = value; }
        }

        /// <summary>
        /// Starts with an empty model string rather than null and all constants at 0.0, so an
        /// instance that was never filled reads as zeros.
        /// </summary>
        public RefrigerantConstant()
        {
            _outdoorModel = "";
            _aConst = 0.0;
            _bConst = 0.0;
            _cConst = 0.0;
            _dConst = 0.0;
            _eConst = 0.0;
        }

        /// <summary>
        /// Arguments are stored exactly as given, in the order model, A, B, C, D, E, with no range
        /// checks.
        /// </summary>
        public RefrigerantConstant(string model, double aConst, double bConst,
            double cConst, double dConst, double eConst)
        {
            _outdoorModel = model;
            _aConst = aConst;
            _bConst = bConst;
            _cConst = cConst;
            _dConst = dConst;
            _eConst = eConst;
        }
    }
}
