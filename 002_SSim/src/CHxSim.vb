''' <summary>
''' A fin-and-tube heat exchanger kept in the cycle database (CXNode.hxsim). Calc runs the coil as a
''' condenser and keeps the refrigerant it holds in RefCharge.
''' </summary>
<Serializable()> _
Public Class CHxSim
    Inherits CItem

    Public HX As CHx

    Public Sub Initialize()
        If HX IsNot Nothing Then HX.Initialize()
    End Sub

    ''' <summary>
    ''' i is the refrigerant inlet (P in Pa, T in K, X), mr the mass flow [kg/s]; returns the liquid
    ''' outlet state. HX.AirIn must hold the inlet air.
    ''' </summary>
    Public Overrides Function Calc(ByRef mr As Double, ByRef i As State, ByRef o As State) As State
        Dim q, tliq, pliq, hliq, xliq, tadbout, dpa, ref As Double
        HX.CyclePar()
        HX.SimCondR(True, mr, i.T, i.P, i.X, q, tliq, pliq, hliq, xliq, tadbout, dpa, ref)
        RefCharge = HX.refcharge
        o.SetValue(pliq, hliq)
        Inlet = i
        Outlet = o
        Return o
    End Function
End Class
