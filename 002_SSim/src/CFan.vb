''' <summary>
''' Computes the fan's outlet state from its inlet. The duct pressure drop comes from the current
''' refrigerant's routines, using mass flux mr over the circular area: the single-phase one (flag 2
''' above quality 0.999999, flag 1 below 0.000001) or the two-phase one with quality step 1.001·X
''' capped at 1. The drop is zero when diameter or length is below 1E-08 and is capped at 100000;
''' the outlet also receives Q/mr.
''' </summary>
<Serializable()> Public Class CFan
    Inherits CItem

    Public Length As Double    '길이 [m]
    Public Dia As Double       '직경 [m]
    Public Q As Double        '동력 [W]

    Public Overrides Function Calc(ByRef mr As Double, ByRef i As State, ByRef o As State) As State
        Dim Ac As Double = Math.PI * Dia ^ 2 / 4
        Dim dP As Double
        If Dia >= 1E-08 And Length >= 1E-08 Then
            If i.X > 0.999999 Then
                mdlMain.CurRef.dPr_sp(i.T, i.P, mr / Ac, Dia, Length, 2, dP)
            ElseIf i.X >= 0.000001 And i.X <= 0.999999 Then
                Dim dx As Double = i.X * 1.001
                If dx > 1 Then dx = 1
                mdlMain.CurRef.dPr_tp(i.T, i.P, mr / Ac, Dia, Length, i.X, dx, dP)
            Else
                mdlMain.CurRef.dPr_sp(i.T, i.P, mr / Ac, Dia, Length, 1, dP)
            End If
        Else
            dP = 0
        End If
        dP = Math.Min(dP, 100000)
        o.SetValue(i.Out(dP, Me.Q / mr))

        Outlet = o
        Return o
    End Function
End Class
