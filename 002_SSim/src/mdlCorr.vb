' Computes refrigerant-side and fin-side correlation values: the mass held in a volume from a
' density averaged over quality, in-tube heat transfer coefficients for single- and two-phase
' flow, straight-tube and du/d-dependent pressure drops, and fin-surface j and friction values.
' All refrigerant properties come from CurRef calls, so that object must be ready before any
' routine here runs. The four public ja_/fa_ functions send fin numbers above 5 to the HxFin set
' that CorrelationLoad reads from XML. Lower numbers go through GetOldFinType to the built-in
' coefficient tables in jacon, facon, jaeva and faeva, and the result is scaled by the factors
' GetOldFinType returns. The private heat-transfer and pressure-drop subs return through ByRef
' arguments, and the four pressure-drop subs replace a NaN result with 100.
Option Strict Off
Option Explicit On
Public Module mdlCorr

    ''' <summary>
    ''' Fin correlation set filled by CorrelationLoad. It stays Nothing until that call, and
    ''' ja_cond, fa_cond, ja_evap and fa_evap dereference it for any fin number above 5, so loading
    ''' must happen before those calls.
    ''' </summary>
    Private HxFin As Fin

    ''' <summary>
    ''' Maps a fin number to the table index used by jacon, facon, jaeva and faeva, and writes two
    ''' surface factors into the ByRef arguments. Callers name these factors ct and cf and multiply
    ''' the j result by the first and the friction result by the second. A number not covered by any
    ''' Case falls through to End Function and yields 0, the Integer default.
    ''' </summary>
    Public Function GetOldFinType(ByRef ifin As Integer, ByRef fha As Double, ByRef fpda As Double) As Integer
        '
        ' this function gets the finType number and the fha (external total surface area divided by table surface area)
        ' since the find_si subroutine expects them as separate input parameters
        '
        fha = 1
        ' Both factors are set to 1 before the Select, so every case except 3 leaves the caller's
        ' result unscaled, and so does an unmatched number.
        fpda = 1

        Select Case ifin
            Case 1
                Return 3

            Case 2
                Return 4

            Case 3
                ' Fin 3 shares table index 4 with fin 2 and differs from it only by these factors:
                ' j is raised 30 percent and friction lowered 10 percent.
                fha = 1.3
                fpda = 0.9
                Return 4

            Case 4
                Return 5

            ' Fin numbers 5 through 9 share table index 6. For indices 5 and 6 the table routines
            ' bracket sf between columns at 0.0011, 0.0013 and 0.0015.
            Case 5, 6, 7, 8, 9
                Return 6

            Case 10
                Return 5

            Case 11, 12
                Return 6
        End Select

    End Function

    ''' <summary>
    ''' Translates an old table number from 1 to 7 into a number of the new Fin Type enum. The
    ''' mapping is many-to-one: 1 and 3 both become 1, and 2 and 4 both become 2, so it cannot be
    ''' inverted.
    ''' </summary>
    Public Function GetFinType(ByRef ifin_old As Integer) As Integer
        '
        ' this function gets the "new" finType (according to the Fin Type enum) from the
        'old tables 
        '( 1=1/2 inch OD tubes wiht 1/2 inch per row tube spacing
        '  2=3/8 inch OD tubes wiht 1/2 inch per row tube spacing
        '  3=3/8 inch OD tubes wiht 5/16 inch per row tube spacing
        '  4=3/8 inch OD tubes wiht 3/8 inch per row tube spacing
        '  5=5/16 inch OD tubes wiht 3/8 inch per row tube spacing)
        '
        Select Case ifin_old
            Case 1 : Return 1
            Case 2 : Return 2
            Case 3 : Return 1
            Case 4 : Return 2
            Case 5 : Return 4
            Case 6 : Return 5
            Case 7 : Return 3
            ' Any value outside 1 to 7, including 0 and negatives, maps to 2, the same result as
            ' old types 2 and 4.
            Case Else : Return 2
        End Select
    End Function

    ''' <summary>
    ''' Returns the mean density between the inlet and outlet states and writes vol times that
    ''' density into ref, the mass held in the volume. The quality pair picks one of three cases:
    ''' both ends vapor (above 0.999999), both ends liquid (below 0.000001), or two-phase. In the
    ''' two-phase case density is averaged over quality with a void-fraction model and Simpson's
    ''' rule. Each CurRef.VG and VF result is inverted before use, so the code treats them as
    ''' specific volumes.
    ''' </summary>
    Public Function RefMass(ByRef tin As Double, ByRef pin As Double, ByRef xin As Double, ByRef tout As Double, ByRef pout As Double, ByRef xout As Double, ByRef vol As Double, ByRef ref As Double) As Double

        Dim rho As Double
        Dim frac As Double
        Dim i As Integer
        Dim nstep As Integer
        Dim rhof As Double
        Dim rhog As Double
        Dim dx As Double
        Dim y As Double
        Dim tav As Double
        Dim pav As Double
        Dim rhog2 As Double
        Dim mug As Double
        Dim muf As Double
        Dim xtt As Double
        Dim z As Double
        Dim ysig As Double
        Dim irho As Integer

        ' A volume below 1e-15 gives zero mass. rho has not been assigned yet, so the function
        ' also returns 0 in this case.
        If vol < 0.000000000000001 Then
            ref = 0.0
            Return rho
        End If

        ' All-vapor case. Vapor volume depends on both temperature and pressure, so the two ends
        ' are evaluated separately rather than at an average state.
        If (xin > 0.999999 And xout > 0.999999) Then

            CurRef.VG(tin, pin, rhog)

            ' When the ends differ by no more than 0.01 in temperature and 1.0 in pressure, the
            ' inlet volume alone is used. This also keeps the log-mean below from evaluating 0/0
            ' when the two volumes coincide.
            If (Math.Abs(tin - tout) <= 0.01 And Math.Abs(pin - pout) <= 1.0) Then
                rho = 1.0 / rhog
                ref = vol * rho
                Return rho
            End If

            CurRef.VG(tout, pout, rhog2)
            ' Averages density 1/v on the assumption that v changes linearly between the ends: the
            ' integral of dv/v over the range gives ln(v2/v1)/(v2-v1). For v1 = 0.02 and v2 = 0.03
            ' this is ln(1.5)/0.01, about 40.5, slightly above the density 40 at the mean volume
            ' 0.025.
            rho = Math.Log(rhog2 / rhog) / (rhog2 - rhog)
            ref = vol * rho
            Return rho
        End If

        ' All-liquid case. VF takes only a temperature, so one call at the mean temperature gives
        ' the density.
        If (xin < 0.000001 And xout < 0.000001) Then
            tav = (tin + tout) / 2.0
            CurRef.VF(tav, rhof)
            rho = 1.0 / rhof
            ref = vol * rho
            Return rho
        End If

        ' Two-phase case. Saturated properties are taken at the mean temperature, and vapor volume
        ' is taken at the inlet pressure.
        tav = (tin + tout) / 2.0
        pav = (pin + pout) / 2.0

        CurRef.VG(tav, pin, rhog)
        CurRef.VF(tav, rhof)
        ' Turns the VG and VF specific volumes into densities. From here on rhog and rhof hold
        ' densities.
        rhog = 1.0 / rhog
        rhof = 1.0 / rhof
        CurRef.MuG(tav, mug)
        CurRef.MuF(tav, muf)

        ' xtt holds the property part of the two-phase parameter. The quality part ((1-x)/x)^0.9
        ' is applied at each sample below, written as (1/z - 1)^0.9.
        xtt = (muf / mug) ^ 0.1 * (rhog / rhof) ^ 0.5

        ' 40 intervals give 41 sample points. Simpson's rule needs an even interval count, so
        ' nstep must stay even if it is changed.
        nstep = 40
        ' dx is negative when quality falls from inlet to outlet. The final division by (xout -
        ' xin) cancels that sign, so the mean density is positive for either direction.
        dx = (xout - xin) / nstep

        ' Starting one step before xin lets the loop add dx first and still sample xin on its
        ' first pass.
        z = xin - dx
        ysig = 0.0

        If xin < 0.3 Then irho = 0

        If xin <> xout Then
            For i = 1 To nstep + 1
                z = z + dx

                ' Qualities near 0 or 1 are caught before the void-fraction formula. At z = 0 the
                ' term 1/z would be infinite and would drive frac to minus infinity through the
                ' log branch. The 1e-6 tolerance also absorbs rounding from adding dx forty times:
                ' with xin = 0.2 and xout = 1.0 the last sample lands within tolerance of 1 and
                ' takes the pure vapor density.
                If Math.Abs(z) < 0.000001 Then
                    rho = rhof
                ElseIf Math.Abs(z - 1.0) < 0.000001 Then
                    rho = rhog
                Else
                    ' y is the two-phase parameter at this quality. For z = 0.5 it equals xtt,
                    ' because (1/0.5 - 1)^0.9 = 1.
                    y = xtt * (1.0 / z - 1.0) ^ 0.9

                    ' The void fraction frac comes from a power law for y up to 10 and from a log
                    ' fit above that. y = 1 gives frac = 2^-0.378, about 0.77; at y = 10 the two
                    ' forms give about 0.47 and 0.46.
                    If y <= 10.0 Then
                        frac = (1.0 + y ^ 0.8) ^ (-0.378)
                    Else
                        frac = 0.823 - 0.157 * Math.Log(y)
                    End If

                    ' The local density is the void-weighted mix of the vapor and liquid
                    ' densities.
                    rho = rhof * (1.0 - frac) + rhog * frac

                End If

                ' Simpson weights over the 41 samples: 1 on the first and last, 4 on even i (odd
                ' offsets from xin), and 2 on the remaining interior samples, giving the
                ' 1-4-2-4-...-4-1 pattern.
                If i = 1 Or i = nstep + 1 Then
                    ysig = ysig + rho
                ElseIf i Mod 2 = 0 Then
                    ysig = ysig + 4.0 * rho
                Else
                    ysig = ysig + 2.0 * rho
                End If
            Next i
            ' The Simpson integral (dx/3)*sum divided by the quality span gives the
            ' quality-averaged density. The constant 0.3333333 stands for one third.
            rho = 0.3333333 * ysig * dx / (xout - xin)
            ref = vol * rho
        Else
            ' Equal qualities skip the integration and evaluate the same density model at a single
            ' point. This also avoids dividing by xout - xin = 0.
            z = xin

            If Math.Abs(z) < 0.000001 Then
                rho = rhof
            ElseIf Math.Abs(z - 1.0) < 0.000001 Then
                rho = rhog
            Else
                y = xtt * (1.0 / z - 1.0) ^ 0.9

                If y <= 10.0 Then
                    frac = (1.0 + y ^ 0.8) ^ (-0.378)
                Else
                    frac = 0.823 - 0.157 * Math.Log(y)
                End If

                rho = rhof * (1.0 - frac) + rhog * frac

            End If

            ref = vol * rho
        End If

        Return rho
    End Function

    ''' <summary>
    ''' Computes the j value that ja_cond scales. The coefficient arrays are rebuilt on every call.
    ''' A four-term Reynolds fit is then evaluated at the two fin-spacing columns that bracket sf,
    ''' and the two results are interpolated linearly. ifin is a table index from GetOldFinType,
    ''' which gives 3 to 6 for fin numbers 1 to 5. iwet 0 and iwet 1 select two separate coefficient
    ''' sets; for any other iwet, rja is left as the caller passed it.
    ''' </summary>
    Private Sub jacon(ByVal irow As Integer, ByVal ifin As Integer, ByVal iwet As Integer, ByVal sf As Double, ByVal re As Double, ByRef rja As Double)
        ' Each 3-D array is indexed by (table index 1-6, spacing column 1-4, row 1-3). Index 0 in
        ' each dimension is never filled and stays 0. cco, tco, cc2 and tco2 hold the constant,
        ' 1/Re, Re^-0.5 and Re^-0.2 coefficients of the iwet 0 set; cc3, tcowet, cc4 and tcowet2
        ' hold the matching iwet 1 coefficients.
        Dim cco(6, 4, 3) As Double
        Dim tco(6, 4, 3) As Double
        Dim cc2(6, 4, 3) As Double
        Dim tco2(6, 4, 3) As Double
        Dim cc3(6, 4, 3) As Double
        Dim tcowet(6, 4, 3) As Double
        Dim cc4(6, 4, 3) As Double
        Dim tcowet2(6, 4, 3) As Double
        Dim tc2(71) As Double
        Dim tc3(71) As Double
        Dim tc4(71) As Double
        Dim tc5(71) As Double
        Dim tc6(71) As Double
        Dim tc7(71) As Double
        Dim tc8(71) As Double
        Dim b As Double
        Dim ir As Integer
        Dim is1 As Integer
        Dim iq1 As Integer
        Dim jrow As Integer
        Dim isf1 As Integer
        Dim isf2 As Integer
        Dim rer As Double
        Dim rerp5 As Double
        Dim rerp2 As Double
        Dim fb1 As Double
        Dim fb2 As Double
        ' tc through tc8 are flat 72-entry lists, one per coefficient array. Table index varies
        ' fastest, then spacing column, then row, so each block of 24 is one row. Entries 18, 19,
        ' 22 and 23 of each block are zero: they are column 4 for table indices 1, 2, 5 and 6,
        ' which the sf selection below never reads, because column 4 is chosen only for indices 3
        ' and 4.
        Dim tc(0 To 71) As Double
        With tc
            .SetValue(0.06623, 0)
            .SetValue(-0.01019, 1)
            .SetValue(0.1433, 2)
            .SetValue(0.09358, 3)
            .SetValue(0.2362, 4)
            .SetValue(0.4522, 5)
            .SetValue(0.13, 6)
            .SetValue(0.09453, 7)
            .SetValue(0.1292, 8)
            .SetValue(0.2035, 9)
            .SetValue(0.06049, 10)
            .SetValue(0.2056, 11)
            .SetValue(0.07023, 12)
            .SetValue(-0.05551, 13)
            .SetValue(0.07586, 14)
            .SetValue(0.006051, 15)
            .SetValue(0.02968, 16)
            .SetValue(0.1074, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(0.05916, 20)
            .SetValue(0.02541, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(0.05902, 24)
            .SetValue(0.05501, 25)
            .SetValue(-0.08966, 26)
            .SetValue(-0.05403, 27)
            .SetValue(0.02515, 28)
            .SetValue(-0.002534, 29)
            .SetValue(-0.03153, 30)
            .SetValue(0.1942, 31)
            .SetValue(-0.09871, 32)
            .SetValue(0.1185, 33)
            .SetValue(0.1729, 34)
            .SetValue(0.08076, 35)
            .SetValue(-0.101, 36)
            .SetValue(0.2563, 37)
            .SetValue(-0.02021, 38)
            .SetValue(0.08334, 39)
            .SetValue(0.00566, 40)
            .SetValue(0.1889, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(-0.4791, 44)
            .SetValue(-0.03036, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(-0.08142, 48)
            .SetValue(-0.1937, 49)
            .SetValue(-0.1388, 50)
            .SetValue(-0.2151, 51)
            .SetValue(0.1653, 52)
            .SetValue(-0.1565, 53)
            .SetValue(0.08337, 54)
            .SetValue(-0.08829, 55)
            .SetValue(-0.1346, 56)
            .SetValue(-0.5772, 57)
            .SetValue(0.1545, 58)
            .SetValue(0.3395, 59)
            .SetValue(-0.1997, 60)
            .SetValue(-0.1511, 61)
            .SetValue(-0.3359, 62)
            .SetValue(-0.2759, 63)
            .SetValue(0.2742, 64)
            .SetValue(0.2723, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(0.03896, 68)
            .SetValue(0.01041, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With

        With tc2
            .SetValue(-3.472, 0)
            .SetValue(1.748, 1)
            .SetValue(-8.712, 2)
            .SetValue(-6.061, 3)
            .SetValue(-11.66, 4)
            .SetValue(-25.25, 5)
            .SetValue(-6.94, 6)
            .SetValue(-4.183, 7)
            .SetValue(-7.256, 8)
            .SetValue(-14.19, 9)
            .SetValue(-0.805, 10)
            .SetValue(-12.15, 11)
            .SetValue(-2.309, 12)
            .SetValue(7.75, 13)
            .SetValue(-2.638, 14)
            .SetValue(3.079, 15)
            .SetValue(0.837, 16)
            .SetValue(-5.585, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(-1.805, 20)
            .SetValue(1.335, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(-1.791, 24)
            .SetValue(-6.371, 25)
            .SetValue(7.463, 26)
            .SetValue(-1.352, 27)
            .SetValue(-4.335, 28)
            .SetValue(-5.179, 29)
            .SetValue(4.146, 30)
            .SetValue(-19.04, 31)
            .SetValue(10.98, 32)
            .SetValue(-10.94, 33)
            .SetValue(-12.63, 34)
            .SetValue(-12.96, 35)
            .SetValue(8.081, 36)
            .SetValue(-21.42, 37)
            .SetValue(8.575, 38)
            .SetValue(-3.755, 39)
            .SetValue(1.413, 40)
            .SetValue(-19.15, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(47.43, 44)
            .SetValue(10.08, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(0.8692, 48)
            .SetValue(8.23, 49)
            .SetValue(8.059, 50)
            .SetValue(11.54, 51)
            .SetValue(-12.06, 52)
            .SetValue(2.931, 53)
            .SetValue(-10.86, 54)
            .SetValue(4.025, 55)
            .SetValue(9.778, 56)
            .SetValue(36.06, 57)
            .SetValue(-12.87, 58)
            .SetValue(-26.97, 59)
            .SetValue(16.68, 60)
            .SetValue(14.6, 61)
            .SetValue(28.31, 62)
            .SetValue(13.34, 63)
            .SetValue(-18.43, 64)
            .SetValue(-22.08, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(-3.311, 68)
            .SetValue(-3.357, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        With tc3
            .SetValue(1.855, 0)
            .SetValue(-0.02184, 1)
            .SetValue(3.594, 2)
            .SetValue(2.534, 3)
            .SetValue(5.236, 4)
            .SetValue(9.591, 5)
            .SetValue(3.153, 6)
            .SetValue(2.296, 7)
            .SetValue(3.216, 8)
            .SetValue(5.189, 9)
            .SetValue(1.542, 10)
            .SetValue(5.086, 11)
            .SetValue(1.746, 12)
            .SetValue(-1.333, 13)
            .SetValue(1.892, 14)
            .SetValue(0.2264, 15)
            .SetValue(0.8153, 16)
            .SetValue(2.959, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(1.523, 20)
            .SetValue(0.7313, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(0.8192, 24)
            .SetValue(1.443, 25)
            .SetValue(-2.345, 26)
            .SetValue(-0.5914, 27)
            .SetValue(1.175, 28)
            .SetValue(0.9811, 29)
            .SetValue(-1.031, 30)
            .SetValue(5.101, 31)
            .SetValue(-2.901, 32)
            .SetValue(3.087, 33)
            .SetValue(4.264, 34)
            .SetValue(3.233, 35)
            .SetValue(-2.467, 36)
            .SetValue(6.382, 37)
            .SetValue(-1.474, 38)
            .SetValue(1.668, 39)
            .SetValue(0.1589, 40)
            .SetValue(5.608, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(-12.83, 44)
            .SetValue(-1.697, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(-1.354, 48)
            .SetValue(-3.923, 49)
            .SetValue(-3.03, 50)
            .SetValue(-4.737, 51)
            .SetValue(3.924, 52)
            .SetValue(-2.188, 53)
            .SetValue(2.361, 54)
            .SetValue(-1.908, 55)
            .SetValue(-3.225, 56)
            .SetValue(-12.61, 57)
            .SetValue(4.021, 58)
            .SetValue(8.287, 59)
            .SetValue(-5.015, 60)
            .SetValue(-4.071, 61)
            .SetValue(-8.351, 62)
            .SetValue(-5.486, 63)
            .SetValue(6.363, 64)
            .SetValue(6.881, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(1.007, 68)
            .SetValue(0.6932, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        With tc4
            .SetValue(-0.4318, 0)
            .SetValue(0.1261, 1)
            .SetValue(-0.935, 2)
            .SetValue(-0.5787, 3)
            .SetValue(-1.471, 4)
            .SetValue(-2.732, 5)
            .SetValue(-0.8292, 6)
            .SetValue(-0.5683, 7)
            .SetValue(-0.8389, 8)
            .SetValue(-1.323, 9)
            .SetValue(-0.3765, 10)
            .SetValue(-1.296, 11)
            .SetValue(-0.4371, 12)
            .SetValue(0.4217, 13)
            .SetValue(-0.4821, 14)
            .SetValue(0.005637, 15)
            .SetValue(-0.1757, 16)
            .SetValue(-0.683, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(-0.3736, 20)
            .SetValue(-0.132, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(-0.2542, 24)
            .SetValue(-0.2941, 25)
            .SetValue(0.6832, 26)
            .SetValue(0.3641, 27)
            .SetValue(-0.2164, 28)
            .SetValue(-0.06076, 29)
            .SetValue(0.3022, 30)
            .SetValue(-1.253, 31)
            .SetValue(0.7782, 32)
            .SetValue(-0.7399, 33)
            .SetValue(-1.144, 34)
            .SetValue(-0.6332, 35)
            .SetValue(0.7434, 36)
            .SetValue(-1.657, 37)
            .SetValue(0.2996, 38)
            .SetValue(-0.4451, 39)
            .SetValue(-0.02032, 40)
            .SetValue(-1.326, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(3.382, 44)
            .SetValue(0.3678, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(0.5442, 48)
            .SetValue(1.289, 49)
            .SetValue(0.9516, 50)
            .SetValue(1.476, 51)
            .SetValue(-1.066, 52)
            .SetValue(0.9127, 53)
            .SetValue(-0.5101, 54)
            .SetValue(0.6445, 55)
            .SetValue(0.9592, 56)
            .SetValue(3.782, 57)
            .SetValue(-1.037, 58)
            .SetValue(-2.214, 59)
            .SetValue(1.419, 60)
            .SetValue(1.12, 61)
            .SetValue(2.326, 62)
            .SetValue(1.796, 63)
            .SetValue(-1.774, 64)
            .SetValue(-1.799, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(-0.2075, 68)
            .SetValue(-0.04022, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        With tc5
            .SetValue(0.07155, 0)
            .SetValue(0.1516, 1)
            .SetValue(0.07338, 2)
            .SetValue(0.04708, 3)
            .SetValue(0.1672, 4)
            .SetValue(0.2809, 5)
            .SetValue(0.08163, 6)
            .SetValue(0.02268, 7)
            .SetValue(0.03639, 8)
            .SetValue(0.01258, 9)
            .SetValue(0.104, 10)
            .SetValue(0.3619, 11)
            .SetValue(0.04505, 12)
            .SetValue(0.09775, 13)
            .SetValue(-0.001354, 14)
            .SetValue(0.02774, 15)
            .SetValue(0.008886, 16)
            .SetValue(0.06014, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(0.054, 20)
            .SetValue(-0.0125, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(0.01321, 24)
            .SetValue(-0.1416, 25)
            .SetValue(0.06778, 26)
            .SetValue(-0.1398, 27)
            .SetValue(0.0121, 28)
            .SetValue(0.2477, 29)
            .SetValue(-0.05866, 30)
            .SetValue(-0.1086, 31)
            .SetValue(0.05607, 32)
            .SetValue(-0.01951, 33)
            .SetValue(0.0929, 34)
            .SetValue(0.1112, 35)
            .SetValue(-0.0745, 36)
            .SetValue(0.06325, 37)
            .SetValue(0.01603, 38)
            .SetValue(0.02134, 39)
            .SetValue(0.08058, 40)
            .SetValue(0.228, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(-0.1966, 44)
            .SetValue(-0.03737, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(-0.06073, 48)
            .SetValue(-0.01612, 49)
            .SetValue(-0.3739, 50)
            .SetValue(-0.1541, 51)
            .SetValue(0.28, 52)
            .SetValue(-0.2219, 53)
            .SetValue(-0.1514, 54)
            .SetValue(0.03726, 55)
            .SetValue(-0.2138, 56)
            .SetValue(-0.2339, 57)
            .SetValue(0.2596, 58)
            .SetValue(0.06877, 59)
            .SetValue(-0.08867, 60)
            .SetValue(-0.1665, 61)
            .SetValue(-0.08034, 62)
            .SetValue(-0.1064, 63)
            .SetValue(0.2821, 64)
            .SetValue(0.2058, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(-0.2488, 68)
            .SetValue(0.1618, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        With tc6
            .SetValue(-3.773, 0)
            .SetValue(-9.319, 1)
            .SetValue(-3.902, 2)
            .SetValue(-3.67, 3)
            .SetValue(-7.994, 4)
            .SetValue(-15.7, 5)
            .SetValue(-3.209, 6)
            .SetValue(0.4812, 7)
            .SetValue(-0.339, 8)
            .SetValue(0.8826, 9)
            .SetValue(-3.509, 10)
            .SetValue(-24.21, 11)
            .SetValue(-0.5065, 12)
            .SetValue(-6.22, 13)
            .SetValue(3.935, 14)
            .SetValue(0.3877, 15)
            .SetValue(2.672, 16)
            .SetValue(-1.963, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(-1.523, 20)
            .SetValue(4.865, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(-0.8291, 24)
            .SetValue(4.677, 25)
            .SetValue(-4.72, 26)
            .SetValue(3.873, 27)
            .SetValue(-3.659, 28)
            .SetValue(-18.29, 29)
            .SetValue(4.547, 30)
            .SetValue(3.301, 31)
            .SetValue(-2.36, 32)
            .SetValue(-1.742, 33)
            .SetValue(-7.088, 34)
            .SetValue(-13.71, 35)
            .SetValue(6.506, 36)
            .SetValue(-6.281, 37)
            .SetValue(1.261, 38)
            .SetValue(-1.479, 39)
            .SetValue(-4.315, 40)
            .SetValue(-21.06, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(21.53, 44)
            .SetValue(8.41, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(0.1012, 48)
            .SetValue(-2.195, 49)
            .SetValue(23.14, 50)
            .SetValue(7.118, 51)
            .SetValue(-19.73, 52)
            .SetValue(6.588, 53)
            .SetValue(7.659, 54)
            .SetValue(-4.545, 55)
            .SetValue(15.86, 56)
            .SetValue(9.138, 57)
            .SetValue(-18.44, 58)
            .SetValue(-10.7, 59)
            .SetValue(2.206, 60)
            .SetValue(13.41, 61)
            .SetValue(7.91, 62)
            .SetValue(0.6638, 63)
            .SetValue(-20.16, 64)
            .SetValue(-17.41, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(22.29, 68)
            .SetValue(-19.25, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        With tc7
            .SetValue(1.925, 0)
            .SetValue(3.669, 1)
            .SetValue(1.979, 2)
            .SetValue(1.644, 3)
            .SetValue(3.856, 4)
            .SetValue(6.386, 5)
            .SetValue(2.017, 6)
            .SetValue(0.735, 7)
            .SetValue(1.016, 8)
            .SetValue(0.631, 9)
            .SetValue(2.449, 10)
            .SetValue(8.821, 11)
            .SetValue(1.162, 12)
            .SetValue(2.681, 13)
            .SetValue(-0.09473, 14)
            .SetValue(0.887, 15)
            .SetValue(0.3362, 16)
            .SetValue(1.861, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(1.409, 20)
            .SetValue(-0.254, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(0.2547, 24)
            .SetValue(-2.519, 25)
            .SetValue(1.473, 26)
            .SetValue(-2.271, 27)
            .SetValue(0.94, 28)
            .SetValue(5.839, 29)
            .SetValue(-1.418, 30)
            .SetValue(-1.759, 31)
            .SetValue(1.058, 32)
            .SetValue(0.1014, 33)
            .SetValue(2.49, 34)
            .SetValue(3.736, 35)
            .SetValue(-1.816, 36)
            .SetValue(1.853, 37)
            .SetValue(0.0675, 38)
            .SetValue(0.6523, 39)
            .SetValue(1.936, 40)
            .SetValue(6.348, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(-5.488, 44)
            .SetValue(-1.518, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(-0.8032, 48)
            .SetValue(-0.0634, 49)
            .SetValue(-8.048, 50)
            .SetValue(-3.252, 51)
            .SetValue(6.469, 52)
            .SetValue(-3.506, 53)
            .SetValue(-2.96, 54)
            .SetValue(1.079, 55)
            .SetValue(-5.036, 56)
            .SetValue(-4.351, 57)
            .SetValue(6.173, 58)
            .SetValue(2.772, 59)
            .SetValue(-1.461, 60)
            .SetValue(-4.019, 61)
            .SetValue(-2.147, 62)
            .SetValue(-1.402, 63)
            .SetValue(6.706, 64)
            .SetValue(5.381, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(-6.241, 68)
            .SetValue(4.973, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        With tc8
            .SetValue(-0.469, 0)
            .SetValue(-0.9482, 1)
            .SetValue(-0.4818, 2)
            .SetValue(-0.3105, 3)
            .SetValue(-1.055, 4)
            .SetValue(-1.735, 5)
            .SetValue(-0.5221, 6)
            .SetValue(-0.1189, 7)
            .SetValue(-0.2283, 8)
            .SetValue(-0.07052, 9)
            .SetValue(-0.6525, 10)
            .SetValue(-2.345, 11)
            .SetValue(-0.2766, 12)
            .SetValue(-0.6267, 13)
            .SetValue(0.04445, 14)
            .SetValue(-0.162, 15)
            .SetValue(-0.03976, 16)
            .SetValue(-0.3828, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(-0.3416, 20)
            .SetValue(0.1213, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(-0.02929, 24)
            .SetValue(0.9165, 25)
            .SetValue(-0.3784, 26)
            .SetValue(0.8754, 27)
            .SetValue(-0.1372, 28)
            .SetValue(-1.583, 29)
            .SetValue(0.4483, 30)
            .SetValue(0.6915, 31)
            .SetValue(-0.2868, 32)
            .SetValue(0.1319, 33)
            .SetValue(-0.6302, 34)
            .SetValue(-0.8084, 35)
            .SetValue(0.551, 36)
            .SetValue(-0.402, 37)
            .SetValue(-0.01743, 38)
            .SetValue(-0.09425, 39)
            .SetValue(-0.5141, 40)
            .SetValue(-1.563, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(1.441, 44)
            .SetValue(0.3744, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(0.3815, 48)
            .SetValue(0.14, 49)
            .SetValue(2.434, 50)
            .SetValue(1.058, 51)
            .SetValue(-1.804, 52)
            .SetValue(1.323, 53)
            .SetValue(0.9796, 54)
            .SetValue(-0.2099, 55)
            .SetValue(1.471, 56)
            .SetValue(1.497, 57)
            .SetValue(-1.697, 58)
            .SetValue(-0.5357, 59)
            .SetValue(0.5797, 60)
            .SetValue(1.169, 61)
            .SetValue(0.615, 62)
            .SetValue(0.6542, 63)
            .SetValue(-1.841, 64)
            .SetValue(-1.361, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(1.734, 68)
            .SetValue(-1.126, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)

        End With
        ' Unpacks the flat lists into the 3-D arrays with ic1 = (row-1)*24 + (column-1)*6 +
        ' (index-1). For table index 4, column 2, row 2 that is 24 + 6 + 3 = 33, so cco(4,2,2) =
        ' tc(33) = 0.1185.
        Dim ic1 As Integer = 0
        For iq1 = 1 To 3
            For is1 = 1 To 4
                For ir = 1 To 6
                    cco(ir, is1, iq1) = tc(ic1)
                    tco(ir, is1, iq1) = tc2(ic1)
                    cc2(ir, is1, iq1) = tc3(ic1)
                    tco2(ir, is1, iq1) = tc4(ic1)
                    cc3(ir, is1, iq1) = tc5(ic1)
                    tcowet(ir, is1, iq1) = tc6(ic1)
                    cc4(ir, is1, iq1) = tc7(ic1)
                    tcowet2(ir, is1, iq1) = tc8(ic1)
                    ic1 = ic1 + 1
                Next
            Next
        Next

        ' These are the three Reynolds terms of the fit. re = 0 would make all three infinite.
        jrow = irow
        rer = 1.0 / re
        rerp5 = 1.0 / re ^ 0.5
        rerp2 = 1.0 / re ^ 0.2

        ' A row value of 4 reads the row-3 coefficients.
        If jrow = 4 Then
            jrow = 3
        End If

        ' Chooses the two spacing columns around sf and the fraction b between them. Indices 5 and
        ' 6 have columns at sf 0.0011, 0.0013 and 0.0015. Indices 3 and 4 have columns at 0.0013,
        ' 0.0015, 0.0017 and 0.0020. Lower indices have columns at 0.0013, 0.0015 and 0.0017. The
        ' factor 5000 is 1/0.0002, the gap between adjacent columns.
        If ifin >= 5 Then
            If sf < 0.0013 Then
                isf1 = 1
                isf2 = 2
                ' sf values outside the outer columns are not clipped: b falls below 0 or above 1,
                ' and the result is extrapolated linearly. For example, index 6 with sf = 0.0012
                ' gives b = 5000*0.0001 = 0.5, midway between columns 1 and 2.
                b = 5000.0 * (sf - 0.0011)
            Else
                isf1 = 2
                isf2 = 3
                b = 5000.0 * (sf - 0.0013)
            End If
        ElseIf ifin >= 3 Then
            If sf < 0.0015 Then
                isf1 = 1
                isf2 = 2
                b = 5000.0 * (sf - 0.0013)
            ElseIf sf < 0.0017 Then
                isf1 = 2
                isf2 = 3
                b = 5000.0 * (sf - 0.0015)
            Else
                isf1 = 3
                isf2 = 4
                ' 3333.33 is 1/0.0003, the wider gap from column 3 at 0.0017 to column 4 at
                ' 0.0020. sf = 0.00185 gives b of about 0.5.
                b = 3333.33 * (sf - 0.0017)
            End If
        Else
            If sf < 0.0015 Then
                isf1 = 1
                isf2 = 2
                b = 5000.0 * (sf - 0.0013)
            Else
                isf1 = 2
                isf2 = 3
                b = 5000.0 * (sf - 0.0015)
            End If
        End If

        If iwet = 0 Then
            ' Each column value is c0 + c1/Re + c2/Re^0.5 + c3/Re^0.2, using that column's
            ' coefficients for this table index and row.
            fb1 = cco(ifin, isf1, jrow) + tco(ifin, isf1, jrow) * rer + cc2(ifin, isf1, jrow) * rerp5 + tco2(ifin, isf1, jrow) * rerp2
            fb2 = cco(ifin, isf2, jrow) + tco(ifin, isf2, jrow) * rer + cc2(ifin, isf2, jrow) * rerp5 + tco2(ifin, isf2, jrow) * rerp2
            ' Linear interpolation across fin spacing: b = 0 returns the isf1 column value and b =
            ' 1 returns the isf2 column value.
            rja = fb1 + (fb2 - fb1) * b
            'rear tube wetted
        ElseIf iwet = 1 Then
            fb1 = cc3(ifin, isf1, jrow) + tcowet(ifin, isf1, jrow) * rer + cc4(ifin, isf1, jrow) * rerp5 + tcowet2(ifin, isf1, jrow) * rerp2
            fb2 = cc3(ifin, isf2, jrow) + tcowet(ifin, isf2, jrow) * rer + cc4(ifin, isf2, jrow) * rerp5 + tcowet2(ifin, isf2, jrow) * rerp2
            rja = fb1 + (fb2 - fb1) * b
        End If
    End Sub
    ''' <summary>
    ''' Friction counterpart of jacon, used by fa_cond. It has the same array layout, row folding,
    ''' sf bracketing and four-term Reynolds fit, with its own coefficient lists. The only control
    ''' difference is that any nonzero iwet, not just 1, selects the second coefficient set.
    ''' </summary>
    Private Sub facon(ByVal irow As Integer, ByVal ifin As Integer, ByVal iwet As Integer, ByVal sf As Double, ByVal re As Double, ByRef fa As Double)
        Dim cco(6, 4, 3) As Double
        Dim tco(6, 4, 3) As Double
        Dim cc2(6, 4, 3) As Double
        Dim tco2(6, 4, 3) As Double
        Dim cc3(6, 4, 3) As Double
        Dim tcowet(6, 4, 3) As Double
        Dim cc4(6, 4, 3) As Double
        Dim tcowet2(6, 4, 3) As Double
        Dim tc2(71) As Double
        Dim tc3(71) As Double
        Dim tc4(71) As Double
        Dim tc5(71) As Double
        Dim tc6(71) As Double
        Dim tc7(71) As Double
        Dim tc8(71) As Double
        Dim b As Double
        Dim ir As Integer
        Dim is1 As Integer
        Dim iq1 As Integer
        Dim jrow As Integer
        Dim isf1 As Integer
        Dim isf2 As Integer
        Dim rer As Double
        Dim rerp5 As Double
        Dim rerp2 As Double
        Dim fb1 As Double
        Dim fb2 As Double
        Dim tc(0 To 71) As Double

        ' These lists use the same flat ordering as in jacon, and the column-4 slots of indices 1,
        ' 2, 5 and 6 are again zero.
        With tc
            .SetValue(0.2953, 0)
            .SetValue(-2.47, 1)
            .SetValue(0.163, 2)
            .SetValue(0.4577, 3)
            .SetValue(0.4229, 4)
            .SetValue(-2.457, 5)
            .SetValue(-1.18, 6)
            .SetValue(0.1937, 7)
            .SetValue(0.2471, 8)
            .SetValue(-2.966, 9)
            .SetValue(1.658, 10)
            .SetValue(9.336, 11)
            .SetValue(-0.5668, 12)
            .SetValue(5.227, 13)
            .SetValue(0.3584, 14)
            .SetValue(-0.256, 15)
            .SetValue(-1.347, 16)
            .SetValue(-1.287, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(0.4399, 20)
            .SetValue(0.6395, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(0.01326, 24)
            .SetValue(1.1, 25)
            .SetValue(1.114, 26)
            .SetValue(0.3717, 27)
            .SetValue(-2.856, 28)
            .SetValue(-0.893, 29)
            .SetValue(-0.7781, 30)
            .SetValue(-0.02313, 31)
            .SetValue(-0.4332, 32)
            .SetValue(-0.3631, 33)
            .SetValue(-0.3337, 34)
            .SetValue(0.4789, 35)
            .SetValue(0.74, 36)
            .SetValue(-0.3222, 37)
            .SetValue(0.5183, 38)
            .SetValue(-0.04644, 39)
            .SetValue(-0.7357, 40)
            .SetValue(0.6442, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(-1.965, 44)
            .SetValue(0.3168, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(-1.419, 48)
            .SetValue(-0.3342, 49)
            .SetValue(-1.066, 50)
            .SetValue(0.4809, 51)
            .SetValue(-0.1172, 52)
            .SetValue(-0.0405, 53)
            .SetValue(-0.5064, 54)
            .SetValue(0.3229, 55)
            .SetValue(-0.1748, 56)
            .SetValue(-0.304, 57)
            .SetValue(0.4315, 58)
            .SetValue(0.1089, 59)
            .SetValue(-0.5893, 60)
            .SetValue(-1.142, 61)
            .SetValue(-0.002545, 62)
            .SetValue(-0.367, 63)
            .SetValue(0.4466, 64)
            .SetValue(-0.9129, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(-1.323, 68)
            .SetValue(0.7017, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        With tc2
            .SetValue(35.5, 0)
            .SetValue(225.9, 1)
            .SetValue(27.13, 2)
            .SetValue(4.734, 3)
            .SetValue(10.21, 4)
            .SetValue(186.4, 5)
            .SetValue(144.1, 6)
            .SetValue(46.02, 7)
            .SetValue(11.66, 8)
            .SetValue(285.5, 9)
            .SetValue(-74.59, 10)
            .SetValue(-645.7, 11)
            .SetValue(92.97, 12)
            .SetValue(-426.3, 13)
            .SetValue(-0.05713, 14)
            .SetValue(51.39, 15)
            .SetValue(120.7, 16)
            .SetValue(178.9, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(-37.39, 20)
            .SetValue(-68.2, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(64.76, 24)
            .SetValue(-7.426, 25)
            .SetValue(-36.36, 26)
            .SetValue(23.51, 27)
            .SetValue(252.2, 28)
            .SetValue(135.4, 29)
            .SetValue(84.66, 30)
            .SetValue(67.14, 31)
            .SetValue(72.5, 32)
            .SetValue(91.23, 33)
            .SetValue(68.65, 34)
            .SetValue(56.16, 35)
            .SetValue(-32.44, 36)
            .SetValue(87.4, 37)
            .SetValue(-19.45, 38)
            .SetValue(56.28, 39)
            .SetValue(97.01, 40)
            .SetValue(37.38, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(242.3, 44)
            .SetValue(60.8, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(155.5, 48)
            .SetValue(101.8, 49)
            .SetValue(130.3, 50)
            .SetValue(27.2, 51)
            .SetValue(72.12, 52)
            .SetValue(80.84, 53)
            .SetValue(95.89, 54)
            .SetValue(49.02, 55)
            .SetValue(66.31, 56)
            .SetValue(83.26, 57)
            .SetValue(28.77, 58)
            .SetValue(86.02, 59)
            .SetValue(104.2, 60)
            .SetValue(166.4, 61)
            .SetValue(42.71, 62)
            .SetValue(86.25, 63)
            .SetValue(19.13, 64)
            .SetValue(171.5, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(174.7, 68)
            .SetValue(-7.531, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        With tc3
            .SetValue(2.409, 0)
            .SetValue(-56.57, 1)
            .SetValue(2.806, 2)
            .SetValue(12.03, 3)
            .SetValue(10.05, 4)
            .SetValue(-46.87, 5)
            .SetValue(-29.58, 6)
            .SetValue(1.754, 7)
            .SetValue(5.787, 8)
            .SetValue(-71.86, 9)
            .SetValue(37.57, 10)
            .SetValue(220.1, 11)
            .SetValue(-15.73, 12)
            .SetValue(133.8, 13)
            .SetValue(9.189, 14)
            .SetValue(-4.558, 15)
            .SetValue(-28.45, 16)
            .SetValue(-30.37, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(14.48, 20)
            .SetValue(22.57, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(-4.779, 24)
            .SetValue(20.57, 25)
            .SetValue(23.33, 26)
            .SetValue(7.254, 27)
            .SetValue(-64.35, 28)
            .SetValue(-21.06, 29)
            .SetValue(-18.95, 30)
            .SetValue(-4.24, 31)
            .SetValue(-12.55, 32)
            .SetValue(-12.01, 33)
            .SetValue(-7.965, 34)
            .SetValue(7.894, 35)
            .SetValue(17.34, 36)
            .SetValue(-12.12, 37)
            .SetValue(12.45, 38)
            .SetValue(-3.323, 39)
            .SetValue(-17.71, 40)
            .SetValue(12.97, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(-56.68, 44)
            .SetValue(0.677, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(-35.52, 48)
            .SetValue(-13.41, 49)
            .SetValue(-27.8, 50)
            .SetValue(8.457, 51)
            .SetValue(-5.443, 52)
            .SetValue(-2.423, 53)
            .SetValue(-15.73, 54)
            .SetValue(2.685, 55)
            .SetValue(-7.926, 56)
            .SetValue(-9.942, 57)
            .SetValue(6.852, 58)
            .SetValue(-1.522, 59)
            .SetValue(-18.17, 60)
            .SetValue(-33.91, 61)
            .SetValue(-2.524, 62)
            .SetValue(-11.32, 63)
            .SetValue(8.54, 64)
            .SetValue(-27.02, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(-38.34, 68)
            .SetValue(15.43, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        With tc4
            .SetValue(-0.992, 0)
            .SetValue(16.95, 1)
            .SetValue(-0.5999, 2)
            .SetValue(-2.579, 3)
            .SetValue(-2.489, 4)
            .SetValue(15.47, 5)
            .SetValue(8.382, 6)
            .SetValue(-0.08735, 7)
            .SetValue(-1.22, 8)
            .SetValue(20.37, 9)
            .SetValue(-10.41, 10)
            .SetValue(-60.94, 11)
            .SetValue(4.5, 12)
            .SetValue(-34.81, 13)
            .SetValue(-2.021, 14)
            .SetValue(2.207, 15)
            .SetValue(8.864, 16)
            .SetValue(9.049, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(-2.823, 20)
            .SetValue(-4.219, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(0.9208, 24)
            .SetValue(-5.875, 25)
            .SetValue(-6.64, 26)
            .SetValue(-1.724, 27)
            .SetValue(18.77, 28)
            .SetValue(6.451, 29)
            .SetValue(5.732, 30)
            .SetValue(1.383, 31)
            .SetValue(3.564, 32)
            .SetValue(3.367, 33)
            .SetValue(2.589, 34)
            .SetValue(-2.199, 35)
            .SetValue(-4.256, 36)
            .SetValue(3.485, 37)
            .SetValue(-2.932, 38)
            .SetValue(1.212, 39)
            .SetValue(5.303, 40)
            .SetValue(-3.407, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(14.61, 44)
            .SetValue(-0.6488, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(10.06, 48)
            .SetValue(3.573, 49)
            .SetValue(7.732, 50)
            .SetValue(-2.274, 51)
            .SetValue(1.41, 52)
            .SetValue(0.9486, 53)
            .SetValue(4.29, 54)
            .SetValue(-0.7881, 55)
            .SetValue(2.042, 56)
            .SetValue(2.964, 57)
            .SetValue(-2.097, 58)
            .SetValue(0.3068, 59)
            .SetValue(4.958, 60)
            .SetValue(9.114, 61)
            .SetValue(0.8102, 62)
            .SetValue(3.407, 63)
            .SetValue(-2.35, 64)
            .SetValue(7.208, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(10.08, 68)
            .SetValue(-3.736, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        With tc5
            .SetValue(1.02, 0)
            .SetValue(1.28, 1)
            .SetValue(1.102, 2)
            .SetValue(-0.04417, 3)
            .SetValue(-0.9148, 4)
            .SetValue(0.03569, 5)
            .SetValue(4.042, 6)
            .SetValue(0.751, 7)
            .SetValue(1.216, 8)
            .SetValue(-0.9872, 9)
            .SetValue(-0.3111, 10)
            .SetValue(-1.178, 11)
            .SetValue(0.3366, 12)
            .SetValue(0.4236, 13)
            .SetValue(-2.556, 14)
            .SetValue(-0.04489, 15)
            .SetValue(-3.417, 16)
            .SetValue(-0.7777, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(-0.3711, 20)
            .SetValue(-1.913, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(-0.5374, 24)
            .SetValue(-1.354, 25)
            .SetValue(0.1055, 26)
            .SetValue(-0.02606, 27)
            .SetValue(-0.3942, 28)
            .SetValue(1.001, 29)
            .SetValue(-0.3091, 30)
            .SetValue(-0.3481, 31)
            .SetValue(-2.569, 32)
            .SetValue(2.378, 33)
            .SetValue(-1.404, 34)
            .SetValue(1.018, 35)
            .SetValue(-0.1661, 36)
            .SetValue(0.8245, 37)
            .SetValue(-0.1469, 38)
            .SetValue(0.3165, 39)
            .SetValue(0.3096, 40)
            .SetValue(0.6885, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(3.433, 44)
            .SetValue(0.5503, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(-1.142, 48)
            .SetValue(-0.4772, 49)
            .SetValue(-0.6057, 50)
            .SetValue(-0.3804, 51)
            .SetValue(0.1755, 52)
            .SetValue(0.3786, 53)
            .SetValue(-1.649, 54)
            .SetValue(-0.9485, 55)
            .SetValue(-0.4191, 56)
            .SetValue(-0.7601, 57)
            .SetValue(0.9408, 58)
            .SetValue(-0.08567, 59)
            .SetValue(-0.8201, 60)
            .SetValue(0.09394, 61)
            .SetValue(-0.4825, 62)
            .SetValue(-0.3651, 63)
            .SetValue(0.2124, 64)
            .SetValue(-0.5075, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(-1.134, 68)
            .SetValue(-0.2624, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        With tc6
            .SetValue(-14.27, 0)
            .SetValue(-71.65, 1)
            .SetValue(-35.1, 2)
            .SetValue(44.79, 3)
            .SetValue(94.36, 4)
            .SetValue(40.92, 5)
            .SetValue(-220.6, 6)
            .SetValue(28.8, 7)
            .SetValue(-74.76, 8)
            .SetValue(117.7, 9)
            .SetValue(62.66, 10)
            .SetValue(132.8, 11)
            .SetValue(-23.91, 12)
            .SetValue(27.47, 13)
            .SetValue(254.4, 14)
            .SetValue(56.03, 15)
            .SetValue(319.0, 16)
            .SetValue(114.5, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(60.71, 20)
            .SetValue(193.6, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(87.03, 24)
            .SetValue(163.0, 25)
            .SetValue(49.02, 26)
            .SetValue(52.82, 27)
            .SetValue(88.24, 28)
            .SetValue(31.25, 29)
            .SetValue(67.05, 30)
            .SetValue(81.11, 31)
            .SetValue(237.4, 32)
            .SetValue(-140.0, 33)
            .SetValue(148.7, 34)
            .SetValue(12.04, 35)
            .SetValue(49.78, 36)
            .SetValue(9.188, 37)
            .SetValue(48.61, 38)
            .SetValue(28.68, 39)
            .SetValue(23.27, 40)
            .SetValue(30.07, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(-375.2, 44)
            .SetValue(-23.42, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(144.8, 48)
            .SetValue(111.0, 49)
            .SetValue(106.6, 50)
            .SetValue(87.09, 51)
            .SetValue(58.5, 52)
            .SetValue(67.28, 53)
            .SetValue(182.9, 54)
            .SetValue(151.5, 55)
            .SetValue(83.7, 56)
            .SetValue(116.6, 57)
            .SetValue(-5.503, 58)
            .SetValue(92.39, 59)
            .SetValue(109.2, 60)
            .SetValue(78.83, 61)
            .SetValue(84.69, 62)
            .SetValue(79.37, 63)
            .SetValue(42.24, 64)
            .SetValue(152.9, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(151.2, 68)
            .SetValue(75.77, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        With tc7
            .SetValue(20.21, 0)
            .SetValue(33.91, 1)
            .SetValue(23.88, 2)
            .SetValue(-0.3974, 3)
            .SetValue(-18.18, 4)
            .SetValue(4.105, 5)
            .SetValue(87.62, 6)
            .SetValue(11.41, 7)
            .SetValue(30.37, 8)
            .SetValue(-23.23, 9)
            .SetValue(-7.314, 10)
            .SetValue(-23.32, 11)
            .SetValue(11.92, 12)
            .SetValue(9.709, 13)
            .SetValue(-64.6, 14)
            .SetValue(-2.266, 15)
            .SetValue(-81.83, 16)
            .SetValue(-15.87, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(-9.917, 20)
            .SetValue(-50.08, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(-15.32, 24)
            .SetValue(-34.9, 25)
            .SetValue(-1.864, 26)
            .SetValue(-1.798, 27)
            .SetValue(-11.28, 28)
            .SetValue(17.06, 29)
            .SetValue(-9.335, 30)
            .SetValue(-10.5, 31)
            .SetValue(-62.89, 32)
            .SetValue(56.49, 33)
            .SetValue(-32.69, 34)
            .SetValue(20.7, 35)
            .SetValue(-5.721, 36)
            .SetValue(14.34, 37)
            .SetValue(-5.375, 38)
            .SetValue(5.326, 39)
            .SetValue(6.794, 40)
            .SetValue(14.01, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(97.1, 44)
            .SetValue(14.22, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(-30.71, 48)
            .SetValue(-16.13, 49)
            .SetValue(-18.7, 50)
            .SetValue(-10.87, 51)
            .SetValue(-0.1229, 52)
            .SetValue(4.374, 53)
            .SetValue(-43.09, 54)
            .SetValue(-28.24, 55)
            .SetValue(-13.23, 56)
            .SetValue(-19.84, 57)
            .SetValue(18.35, 58)
            .SetValue(-4.991, 59)
            .SetValue(-22.29, 60)
            .SetValue(-4.911, 61)
            .SetValue(-14.57, 62)
            .SetValue(-10.03, 63)
            .SetValue(2.041, 64)
            .SetValue(-19.13, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(-32.62, 68)
            .SetValue(-9.055, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        With tc8
            .SetValue(-5.903, 0)
            .SetValue(-7.973, 1)
            .SetValue(-6.685, 2)
            .SetValue(0.8107, 3)
            .SetValue(5.934, 4)
            .SetValue(-0.05196, 5)
            .SetValue(-25.33, 6)
            .SetValue(-3.348, 7)
            .SetValue(-7.791, 8)
            .SetValue(7.181, 9)
            .SetValue(2.375, 10)
            .SetValue(7.832, 11)
            .SetValue(-2.112, 12)
            .SetValue(-1.866, 13)
            .SetValue(17.77, 14)
            .SetValue(1.125, 15)
            .SetValue(23.03, 16)
            .SetValue(5.441, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(3.097, 20)
            .SetValue(13.99, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(4.302, 24)
            .SetValue(10.06, 25)
            .SetValue(0.1697, 26)
            .SetValue(0.8733, 27)
            .SetValue(3.148, 28)
            .SetValue(-5.297, 29)
            .SetValue(2.77, 30)
            .SetValue(3.396, 31)
            .SetValue(17.64, 32)
            .SetValue(-15.08, 33)
            .SetValue(9.543, 34)
            .SetValue(-5.775, 35)
            .SetValue(1.889, 36)
            .SetValue(-3.974, 37)
            .SetValue(1.668, 38)
            .SetValue(-1.176, 39)
            .SetValue(-1.582, 40)
            .SetValue(-3.687, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(-23.67, 44)
            .SetValue(-2.964, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(8.436, 48)
            .SetValue(4.452, 49)
            .SetValue(4.891, 50)
            .SetValue(3.338, 51)
            .SetValue(-0.3405, 52)
            .SetValue(-1.429, 53)
            .SetValue(11.89, 54)
            .SetValue(7.703, 55)
            .SetValue(3.598, 56)
            .SetValue(5.907, 57)
            .SetValue(-5.426, 58)
            .SetValue(1.463, 59)
            .SetValue(6.358, 60)
            .SetValue(0.989, 61)
            .SetValue(4.058, 62)
            .SetValue(3.288, 63)
            .SetValue(-0.6792, 64)
            .SetValue(4.729, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(8.712, 68)
            .SetValue(2.834, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        ' Same unpacking as in jacon: ic2 = (row-1)*24 + (column-1)*6 + (index-1).
        Dim ic2 As Integer = 0
        For iq1 = 1 To 3
            For is1 = 1 To 4
                For ir = 1 To 6
                    cco(ir, is1, iq1) = tc(ic2)
                    tco(ir, is1, iq1) = tc2(ic2)
                    cc2(ir, is1, iq1) = tc3(ic2)
                    tco2(ir, is1, iq1) = tc4(ic2)
                    cc3(ir, is1, iq1) = tc5(ic2)
                    tcowet(ir, is1, iq1) = tc6(ic2)
                    cc4(ir, is1, iq1) = tc7(ic2)
                    tcowet2(ir, is1, iq1) = tc8(ic2)
                    ic2 = ic2 + 1
                Next
            Next
        Next
        jrow = irow
        rer = 1.0 / re
        rerp5 = 1.0 / re ^ 0.5
        rerp2 = 1.0 / re ^ 0.2
        If jrow = 4 Then
            jrow = 3
        End If
        '
        '  interpolate on re and sf to get u/v*a^2 at reynolds number
        '
        If ifin >= 5 Then
            If sf < 0.0013 Then
                isf1 = 1
                isf2 = 2
                b = 5000.0 * (sf - 0.0011)
            Else
                isf1 = 2
                isf2 = 3
                b = 5000.0 * (sf - 0.0013)
            End If
        Else
            If ifin >= 3 Then
                If sf < 0.0015 Then
                    isf1 = 1
                    isf2 = 2
                    b = 5000.0 * (sf - 0.0013)
                Else
                    If sf < 0.0017 Then
                        isf1 = 2
                        isf2 = 3
                        b = 5000.0 * (sf - 0.0015)
                    Else
                        isf1 = 3
                        isf2 = 4
                        b = 3333.33 * (sf - 0.0017)
                    End If
                End If
            ElseIf sf < 0.0015 Then
                isf1 = 1
                isf2 = 2
                b = 5000.0 * (sf - 0.0013)
            Else
                isf1 = 2
                isf2 = 3
                b = 5000.0 * (sf - 0.0015)
            End If
        End If
        ' fb1 and fb2 are the Reynolds fits at the bracketing columns, and fa is interpolated
        ' between them with b.
        If iwet = 0 Then
            'sensible (iwet=0), front tube unwetted (then wetted) (iwet=1),
            'rear tube unwetted (iwet=0) ***assume wet since should always
            'be wet**** or shouldn't have rear tube if front tube dry???
            'rear tube wetted (iwet=1)
            fb1 = cco(ifin, isf1, jrow) + tco(ifin, isf1, jrow) * rer + cc2(ifin, isf1, jrow) * rerp5 + tco2(ifin, isf1, jrow) * rerp2
            fb2 = cco(ifin, isf2, jrow) + tco(ifin, isf2, jrow) * rer + cc2(ifin, isf2, jrow) * rerp5 + tco2(ifin, isf2, jrow) * rerp2
            fa = fb1 + (fb2 - fb1) * b
        Else
            ' Any iwet other than 0 reaches this branch, so a value of 2 is treated the same as 1.
            fb1 = cc3(ifin, isf1, jrow) + tcowet(ifin, isf1, jrow) * rer + cc4(ifin, isf1, jrow) * rerp5 + tcowet2(ifin, isf1, jrow) * rerp2
            fb2 = cc3(ifin, isf2, jrow) + tcowet(ifin, isf2, jrow) * rer + cc4(ifin, isf2, jrow) * rerp5 + tcowet2(ifin, isf2, jrow) * rerp2
            fa = fb1 + (fb2 - fb1) * b
        End If
    End Sub
    ''' <summary>
    ''' Computes the j value that ja_evap scales. There is one coefficient set of four arrays, so
    ''' iwet is accepted but does not change the result. Row folding, sf bracketing (through xfunc)
    ''' and the Reynolds fit follow jacon.
    ''' </summary>
    Private Sub jaeva(ByVal irow As Integer, ByVal ifin As Integer, ByVal iwet As Integer, ByVal sf As Double, ByVal re As Double, ByRef rja As Double)

        Dim cco(6, 4, 3) As Double
        Dim tco(6, 4, 3) As Double
        Dim cc2(6, 4, 3) As Double
        Dim tco2(6, 4, 3) As Double
        Dim tc2(71) As Double
        Dim tc3(71) As Double
        Dim tc4(71) As Double

        Dim xfunc As Double
        Dim ir As Integer
        Dim is1 As Integer
        Dim iq1 As Integer
        Dim jrow As Integer
        Dim isf1 As Integer
        Dim isf2 As Integer
        Dim rer As Double
        Dim rerp5 As Double
        Dim rerp2 As Double
        Dim fb1 As Double
        Dim fb2 As Double
        Dim tc(0 To 71) As Double
        With tc
            .SetValue(-0.3354, 0)
            .SetValue(-0.6796, 1)
            .SetValue(0.09509, 2)
            .SetValue(-0.06536, 3)
            .SetValue(0.6852, 4)
            .SetValue(1.146, 5)
            .SetValue(-0.03899, 6)
            .SetValue(0.1452, 7)
            .SetValue(0.2534, 8)
            .SetValue(-0.2966, 9)
            .SetValue(-0.1674, 10)
            .SetValue(0.7119, 11)
            .SetValue(0.2439, 12)
            .SetValue(-0.9607, 13)
            .SetValue(0.1116, 14)
            .SetValue(0.07598, 15)
            .SetValue(0.1269, 16)
            .SetValue(0.6855, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(-0.02232, 20)
            .SetValue(0.3287, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(0.0127, 24)
            .SetValue(0.8132, 25)
            .SetValue(-0.3375, 26)
            .SetValue(-0.1366, 27)
            .SetValue(0.433, 28)
            .SetValue(0.8885, 29)
            .SetValue(-0.1218, 30)
            .SetValue(-0.2101, 31)
            .SetValue(-0.4083, 32)
            .SetValue(-0.4405, 33)
            .SetValue(0.1889, 34)
            .SetValue(0.8465, 35)
            .SetValue(-0.08722, 36)
            .SetValue(-0.2848, 37)
            .SetValue(-0.2945, 38)
            .SetValue(-0.5892, 39)
            .SetValue(0.06564, 40)
            .SetValue(0.806, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(-0.3791, 44)
            .SetValue(-0.1842, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(0.1303, 48)
            .SetValue(0.6415, 49)
            .SetValue(-0.1352, 50)
            .SetValue(0.01166, 51)
            .SetValue(0.08606, 52)
            .SetValue(0.04829, 53)
            .SetValue(0.05839, 54)
            .SetValue(0.2558, 55)
            .SetValue(0.1487, 56)
            .SetValue(-0.2154, 57)
            .SetValue(0.1834, 58)
            .SetValue(-0.1763, 59)
            .SetValue(0.0776, 60)
            .SetValue(-0.06283, 61)
            .SetValue(-0.1044, 62)
            .SetValue(-0.4643, 63)
            .SetValue(0.1711, 64)
            .SetValue(0.07835, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(-0.2758, 68)
            .SetValue(-0.0277, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        With tc2
            .SetValue(11.84, 0)
            .SetValue(5.761, 1)
            .SetValue(-6.368, 2)
            .SetValue(-8.412, 3)
            .SetValue(-30.87, 4)
            .SetValue(-53.77, 5)
            .SetValue(2.233, 6)
            .SetValue(-9.693, 7)
            .SetValue(-11.9, 8)
            .SetValue(13.27, 9)
            .SetValue(7.258, 10)
            .SetValue(-44.1, 11)
            .SetValue(-8.643, 12)
            .SetValue(55.61, 13)
            .SetValue(-4.594, 14)
            .SetValue(-1.328, 15)
            .SetValue(-4.149, 16)
            .SetValue(-39.96, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(5.052, 20)
            .SetValue(-17.25, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(-9.257, 24)
            .SetValue(-45.94, 25)
            .SetValue(7.477, 26)
            .SetValue(-4.219, 27)
            .SetValue(-18.99, 28)
            .SetValue(-36.79, 29)
            .SetValue(1.538, 30)
            .SetValue(0.6351, 31)
            .SetValue(16.61, 32)
            .SetValue(13.8, 33)
            .SetValue(-9.281, 34)
            .SetValue(-40.92, 35)
            .SetValue(4.633, 36)
            .SetValue(9.302, 37)
            .SetValue(15.74, 38)
            .SetValue(25.57, 39)
            .SetValue(-3.121, 40)
            .SetValue(-45.57, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(26.93, 44)
            .SetValue(11.91, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(-14.23, 48)
            .SetValue(-38.83, 49)
            .SetValue(-1.136, 50)
            .SetValue(-8.895, 51)
            .SetValue(-5.076, 52)
            .SetValue(-4.681, 53)
            .SetValue(-10.11, 54)
            .SetValue(-26.17, 55)
            .SetValue(-12.41, 56)
            .SetValue(-0.3433, 57)
            .SetValue(-9.659, 58)
            .SetValue(5.997, 59)
            .SetValue(-8.735, 60)
            .SetValue(-8.698, 61)
            .SetValue(4.585, 62)
            .SetValue(15.23, 63)
            .SetValue(-8.003, 64)
            .SetValue(-4.496, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(17.59, 68)
            .SetValue(-0.3862, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        With tc3
            .SetValue(-5.069, 0)
            .SetValue(-7.292, 1)
            .SetValue(2.533, 2)
            .SetValue(1.299, 3)
            .SetValue(13.11, 4)
            .SetValue(21.77, 5)
            .SetValue(-0.276, 6)
            .SetValue(3.54, 7)
            .SetValue(5.255, 8)
            .SetValue(-5.028, 9)
            .SetValue(-2.406, 10)
            .SetValue(16.06, 11)
            .SetValue(4.535, 12)
            .SetValue(-19.5, 13)
            .SetValue(2.51, 14)
            .SetValue(1.525, 15)
            .SetValue(2.553, 16)
            .SetValue(14.83, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(-0.5487, 20)
            .SetValue(7.069, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(2.187, 24)
            .SetValue(16.71, 25)
            .SetValue(-4.448, 26)
            .SetValue(-0.3818, 27)
            .SetValue(8.004, 28)
            .SetValue(15.57, 29)
            .SetValue(-1.209, 30)
            .SetValue(-1.906, 31)
            .SetValue(-6.836, 32)
            .SetValue(-6.719, 33)
            .SetValue(4.009, 34)
            .SetValue(16.29, 35)
            .SetValue(-1.426, 36)
            .SetValue(-4.243, 37)
            .SetValue(-5.523, 38)
            .SetValue(-10.31, 39)
            .SetValue(1.692, 40)
            .SetValue(16.86, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(-8.423, 44)
            .SetValue(-3.713, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(4.047, 48)
            .SetValue(13.27, 49)
            .SetValue(-1.11, 50)
            .SetValue(1.493, 51)
            .SetValue(1.995, 52)
            .SetValue(1.415, 53)
            .SetValue(2.638, 54)
            .SetValue(7.302, 55)
            .SetValue(3.776, 56)
            .SetValue(-2.29, 57)
            .SetValue(3.907, 58)
            .SetValue(-2.613, 59)
            .SetValue(2.423, 60)
            .SetValue(0.8461, 61)
            .SetValue(-1.825, 62)
            .SetValue(-7.64, 63)
            .SetValue(3.546, 64)
            .SetValue(1.962, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(-5.802, 68)
            .SetValue(-0.08824, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        With tc4
            .SetValue(1.937, 0)
            .SetValue(3.542, 1)
            .SetValue(-0.6116, 2)
            .SetValue(0.1831, 3)
            .SetValue(-4.1, 4)
            .SetValue(-6.805, 5)
            .SetValue(0.24, 6)
            .SetValue(-0.8517, 7)
            .SetValue(-1.543, 8)
            .SetValue(1.817, 9)
            .SetValue(0.9769, 10)
            .SetValue(-4.526, 11)
            .SetValue(-1.407, 12)
            .SetValue(6.099, 13)
            .SetValue(-0.686, 14)
            .SetValue(-0.3914, 15)
            .SetValue(-0.7239, 16)
            .SetValue(-4.276, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(0.1895, 20)
            .SetValue(-2.03, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(-0.2549, 24)
            .SetValue(-4.971, 25)
            .SetValue(1.862, 26)
            .SetValue(0.655, 27)
            .SetValue(-2.548, 28)
            .SetValue(-5.116, 29)
            .SetValue(0.6691, 30)
            .SetValue(1.116, 31)
            .SetValue(2.422, 32)
            .SetValue(2.564, 33)
            .SetValue(-1.164, 34)
            .SetValue(-5.071, 35)
            .SetValue(0.5705, 36)
            .SetValue(1.683, 37)
            .SetValue(1.835, 38)
            .SetValue(3.556, 39)
            .SetValue(-0.4182, 40)
            .SetValue(-4.997, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(2.503, 44)
            .SetValue(1.225, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(-0.9105, 48)
            .SetValue(-3.892, 49)
            .SetValue(0.7088, 50)
            .SetValue(-0.1097, 51)
            .SetValue(-0.5294, 52)
            .SetValue(-0.2728, 53)
            .SetValue(-0.4701, 54)
            .SetValue(-1.739, 55)
            .SetValue(-0.9415, 56)
            .SetValue(1.198, 57)
            .SetValue(-1.128, 58)
            .SetValue(1.055, 59)
            .SetValue(-0.5054, 60)
            .SetValue(0.2386, 61)
            .SetValue(0.684, 62)
            .SetValue(2.781, 63)
            .SetValue(-1.038, 64)
            .SetValue(-0.4601, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(1.805, 68)
            .SetValue(0.2057, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        ' ic3 = (row-1)*24 + (column-1)*6 + (index-1), as in jacon; only the four arrays of the
        ' single set are filled.
        Dim ic3 As Integer = 0
        For iq1 = 1 To 3
            For is1 = 1 To 4
                For ir = 1 To 6
                    cco(ir, is1, iq1) = tc(ic3)
                    tco(ir, is1, iq1) = tc2(ic3)
                    cc2(ir, is1, iq1) = tc3(ic3)
                    tco2(ir, is1, iq1) = tc4(ic3)
                    ic3 = ic3 + 1
                Next
            Next
        Next

        jrow = irow
        rer = 1.0 / re
        rerp5 = 1.0 / re ^ 0.5
        rerp2 = 1.0 / re ^ 0.2
        If jrow = 4 Then
            jrow = 3
        End If
        '**** interpolate on re and sf to get cos(x)*a^2 at reynolds number
        If ifin >= 5 Then
            If sf < 0.0013 Then
                isf1 = 1
                isf2 = 2
                xfunc = 5000.0 * (sf - 0.0011)
            Else
                isf1 = 2
                isf2 = 3
                xfunc = 5000.0 * (sf - 0.0013)
            End If
        Else
            If ifin >= 3 Then
                If sf < 0.0015 Then
                    isf1 = 1
                    isf2 = 2
                    xfunc = 5000.0 * (sf - 0.0013)
                Else
                    If sf < 0.0017 Then
                        isf1 = 2
                        isf2 = 3
                        xfunc = 5000.0 * (sf - 0.0015)
                    Else
                        isf1 = 3
                        isf2 = 4
                        xfunc = 3333.33 * (sf - 0.0017)
                    End If
                End If
            Else
                If sf < 0.0015 Then
                    isf1 = 1
                    isf2 = 2
                    xfunc = 5000.0 * (sf - 0.0013)
                Else
                    isf1 = 2
                    isf2 = 3
                    xfunc = 5000.0 * (sf - 0.0015)
                End If
            End If
        End If
        ' Evaluates the fit at both bracketing columns and interpolates with xfunc, which plays
        ' the role of b in jacon. Values of sf beyond the end columns extrapolate.
        fb1 = cco(ifin, isf1, jrow) + tco(ifin, isf1, jrow) * rer + cc2(ifin, isf1, jrow) * rerp5 + tco2(ifin, isf1, jrow) * rerp2
        fb2 = cco(ifin, isf2, jrow) + tco(ifin, isf2, jrow) * rer + cc2(ifin, isf2, jrow) * rerp5 + tco2(ifin, isf2, jrow) * rerp2
        rja = fb1 + (fb2 - fb1) * xfunc
    End Sub
    ''' <summary>
    ''' Friction counterpart of jaeva, used by fa_evap. It has the same single coefficient set and
    ''' the same bracketing, and iwet does not affect the result.
    ''' </summary>
    Private Sub faeva(ByVal irow As Integer, ByVal ifin As Integer, ByVal iwet As Integer, ByVal sf As Double, ByVal re As Double, ByRef fa As Double)

        Dim cco(6, 4, 3) As Double
        Dim tco(6, 4, 3) As Double
        Dim cc2(6, 4, 3) As Double
        Dim tco2(6, 4, 3) As Double
        Dim tc2(71) As Double
        Dim tc3(71) As Double
        Dim tc4(71) As Double

        Dim ir As Integer
        Dim is1 As Integer
        Dim iq1 As Integer
        Dim jrow As Integer
        Dim isf1 As Integer
        Dim isf2 As Integer
        Dim rer As Double
        Dim rerp5 As Double
        Dim rerp2 As Double
        Dim fb1 As Double
        Dim fb2 As Double
        Dim xfunc As Double
        Dim tc(0 To 71) As Double
        With tc
            .SetValue(2.699, 0)
            .SetValue(-1.419, 1)
            .SetValue(1.59, 2)
            .SetValue(-7.181, 3)
            .SetValue(3.838, 4)
            .SetValue(4.975, 5)
            .SetValue(4.649, 6)
            .SetValue(3.981, 7)
            .SetValue(2.918, 8)
            .SetValue(-1.656, 9)
            .SetValue(1.36, 10)
            .SetValue(3.997, 11)
            .SetValue(4.939, 12)
            .SetValue(-5.286, 13)
            .SetValue(5.563, 14)
            .SetValue(-1.54, 15)
            .SetValue(0.2879, 16)
            .SetValue(4.413, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(6.283, 20)
            .SetValue(0.3461, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(2.702, 24)
            .SetValue(1.619, 25)
            .SetValue(1.507, 26)
            .SetValue(2.377, 27)
            .SetValue(6.09, 28)
            .SetValue(9.741, 29)
            .SetValue(1.137, 30)
            .SetValue(3.539, 31)
            .SetValue(-1.092, 32)
            .SetValue(-1.327, 33)
            .SetValue(2.948, 34)
            .SetValue(8.099, 35)
            .SetValue(1.043, 36)
            .SetValue(3.875, 37)
            .SetValue(-4.933, 38)
            .SetValue(-5.391, 39)
            .SetValue(-0.4889, 40)
            .SetValue(9.725, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(1.692, 44)
            .SetValue(-0.9256, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(0.8243, 48)
            .SetValue(6.536, 49)
            .SetValue(-5.196, 50)
            .SetValue(2.257, 51)
            .SetValue(1.883, 52)
            .SetValue(6.287, 53)
            .SetValue(1.363, 54)
            .SetValue(2.442, 55)
            .SetValue(-4.538, 56)
            .SetValue(7.474, 57)
            .SetValue(1.032, 58)
            .SetValue(8.622, 59)
            .SetValue(1.229, 60)
            .SetValue(0.6169, 61)
            .SetValue(1.626, 62)
            .SetValue(0.02148, 63)
            .SetValue(-0.1663, 64)
            .SetValue(8.709, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(-2.176, 68)
            .SetValue(3.767, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        With tc2
            .SetValue(-98.62, 0)
            .SetValue(27.18, 1)
            .SetValue(-3.594, 2)
            .SetValue(249.4, 3)
            .SetValue(-131.0, 4)
            .SetValue(-192.5, 5)
            .SetValue(-206.8, 6)
            .SetValue(-172.5, 7)
            .SetValue(-41.79, 8)
            .SetValue(75.47, 9)
            .SetValue(-57.24, 10)
            .SetValue(-239.3, 11)
            .SetValue(-268.4, 12)
            .SetValue(255.3, 13)
            .SetValue(-226.2, 14)
            .SetValue(88.77, 15)
            .SetValue(13.87, 16)
            .SetValue(-312.5, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(-365.9, 20)
            .SetValue(-28.38, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(-83.69, 24)
            .SetValue(-42.34, 25)
            .SetValue(-80.81, 26)
            .SetValue(-167.2, 27)
            .SetValue(-224.4, 28)
            .SetValue(-364.1, 29)
            .SetValue(-36.45, 30)
            .SetValue(-178.4, 31)
            .SetValue(79.38, 32)
            .SetValue(-8.67, 33)
            .SetValue(-135.4, 34)
            .SetValue(-424.3, 35)
            .SetValue(-36.07, 36)
            .SetValue(-229.8, 37)
            .SetValue(198.8, 38)
            .SetValue(262.9, 39)
            .SetValue(-40.52, 40)
            .SetValue(-584.8, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(-119.5, 44)
            .SetValue(25.21, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(16.42, 48)
            .SetValue(-233.0, 49)
            .SetValue(266.9, 50)
            .SetValue(-118.4, 51)
            .SetValue(-52.93, 52)
            .SetValue(-252.1, 53)
            .SetValue(-36.77, 54)
            .SetValue(-95.6, 55)
            .SetValue(268.3, 56)
            .SetValue(-402.7, 57)
            .SetValue(-62.98, 58)
            .SetValue(-458.6, 59)
            .SetValue(-51.03, 60)
            .SetValue(-69.61, 61)
            .SetValue(-55.83, 62)
            .SetValue(-17.18, 63)
            .SetValue(-48.92, 64)
            .SetValue(-591.1, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(116.7, 68)
            .SetValue(-236.0, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        With tc3
            .SetValue(52.22, 0)
            .SetValue(-5.466, 1)
            .SetValue(25.82, 2)
            .SetValue(-98.15, 3)
            .SetValue(73.04, 4)
            .SetValue(98.92, 5)
            .SetValue(93.4, 6)
            .SetValue(82.83, 7)
            .SetValue(47.6, 8)
            .SetValue(-14.38, 9)
            .SetValue(34.77, 10)
            .SetValue(101.5, 11)
            .SetValue(103.5, 12)
            .SetValue(-88.18, 13)
            .SetValue(105.6, 14)
            .SetValue(-18.81, 15)
            .SetValue(14.02, 16)
            .SetValue(117.4, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(139.8, 20)
            .SetValue(20.44, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(51.98, 24)
            .SetValue(35.23, 25)
            .SetValue(44.05, 26)
            .SetValue(70.58, 27)
            .SetValue(112.4, 28)
            .SetValue(179.1, 29)
            .SetValue(24.55, 30)
            .SetValue(78.23, 31)
            .SetValue(-14.66, 32)
            .SetValue(0.9457, 33)
            .SetValue(64.04, 34)
            .SetValue(178.6, 35)
            .SetValue(22.45, 36)
            .SetValue(88.48, 37)
            .SetValue(-76.73, 38)
            .SetValue(-90.64, 39)
            .SetValue(10.13, 40)
            .SetValue(222.3, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(41.9, 44)
            .SetValue(-8.095, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(13.39, 48)
            .SetValue(116.7, 49)
            .SetValue(-95.26, 50)
            .SetValue(55.73, 51)
            .SetValue(38.34, 52)
            .SetValue(125.3, 53)
            .SetValue(26.5, 54)
            .SetValue(50.61, 55)
            .SetValue(-89.34, 56)
            .SetValue(158.7, 57)
            .SetValue(31.21, 58)
            .SetValue(189.1, 59)
            .SetValue(26.32, 60)
            .SetValue(26.63, 61)
            .SetValue(28.82, 62)
            .SetValue(11.17, 63)
            .SetValue(16.29, 64)
            .SetValue(211.0, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(-40.6, 68)
            .SetValue(88.58, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        With tc4
            .SetValue(-15.84, 0)
            .SetValue(6.995, 1)
            .SetValue(-8.51, 2)
            .SetValue(39.37, 3)
            .SetValue(-22.91, 4)
            .SetValue(-30.02, 5)
            .SetValue(-28.19, 6)
            .SetValue(-23.89, 7)
            .SetValue(-15.96, 8)
            .SetValue(8.885, 9)
            .SetValue(-8.966, 10)
            .SetValue(-26.59, 11)
            .SetValue(-30.3, 12)
            .SetValue(31.92, 13)
            .SetValue(-32.76, 14)
            .SetValue(9.231, 15)
            .SetValue(-2.349, 16)
            .SetValue(-29.86, 17)
            .SetValue(0.0, 18)
            .SetValue(0.0, 19)
            .SetValue(-39.71, 20)
            .SetValue(-2.389, 21)
            .SetValue(0.0, 22)
            .SetValue(0.0, 23)
            .SetValue(-15.96, 24)
            .SetValue(-9.358, 25)
            .SetValue(-10.22, 26)
            .SetValue(-16.54, 27)
            .SetValue(-36.19, 28)
            .SetValue(-57.69, 29)
            .SetValue(-6.562, 30)
            .SetValue(-21.68, 31)
            .SetValue(6.842, 32)
            .SetValue(6.085, 33)
            .SetValue(-18.41, 34)
            .SetValue(-51.58, 35)
            .SetValue(-5.861, 36)
            .SetValue(-24.06, 37)
            .SetValue(29.11, 38)
            .SetValue(32.74, 39)
            .SetValue(1.288, 40)
            .SetValue(-62.7, 41)
            .SetValue(0.0, 42)
            .SetValue(0.0, 43)
            .SetValue(-10.18, 44)
            .SetValue(6.281, 45)
            .SetValue(0.0, 46)
            .SetValue(0.0, 47)
            .SetValue(-4.167, 48)
            .SetValue(-37.6, 49)
            .SetValue(32.01, 50)
            .SetValue(-14.14, 51)
            .SetValue(-11.42, 52)
            .SetValue(-38.25, 53)
            .SetValue(-7.66, 54)
            .SetValue(-14.34, 55)
            .SetValue(28.95, 56)
            .SetValue(-46.13, 57)
            .SetValue(-7.309, 58)
            .SetValue(-54.75, 59)
            .SetValue(-6.986, 60)
            .SetValue(-4.41, 61)
            .SetValue(-8.564, 62)
            .SetValue(-0.01583, 63)
            .SetValue(-0.8344, 64)
            .SetValue(-57.41, 65)
            .SetValue(0.0, 66)
            .SetValue(0.0, 67)
            .SetValue(14.27, 68)
            .SetValue(-23.3, 69)
            .SetValue(0.0, 70)
            .SetValue(0.0, 71)
        End With
        ' Same flat-to-3-D unpacking as in the other table routines, over four arrays.
        Dim ic4 As Integer = 0
        For iq1 = 1 To 3
            For is1 = 1 To 4
                For ir = 1 To 6
                    cco(ir, is1, iq1) = tc(ic4)
                    tco(ir, is1, iq1) = tc2(ic4)
                    cc2(ir, is1, iq1) = tc3(ic4)
                    tco2(ir, is1, iq1) = tc4(ic4)
                    ic4 = ic4 + 1
                Next
            Next
        Next

        jrow = irow
        rer = 1.0 / re
        rerp5 = 1.0 / re ^ 0.5
        rerp2 = 1.0 / re ^ 0.2
        '**** as of 1/9/91 removed row 4 one-above-the-other
        If jrow = 4 Then
            jrow = 3
        End If
        '*** interpolate on re and sf to get friction factor*a^2 at reynolds
        If ifin >= 5 Then
            If sf < 0.0013 Then
                isf1 = 1
                isf2 = 2
                xfunc = 5000.0 * (sf - 0.0011)
            Else
                isf1 = 2
                isf2 = 3
                xfunc = 5000.0 * (sf - 0.0013)
            End If
        Else
            If ifin >= 3 Then
                If sf < 0.0015 Then
                    isf1 = 1
                    isf2 = 2
                    xfunc = 5000.0 * (sf - 0.0013)
                Else
                    If sf < 0.0017 Then
                        isf1 = 2
                        isf2 = 3
                        xfunc = 5000.0 * (sf - 0.0015)
                    Else
                        isf1 = 3
                        isf2 = 4
                        xfunc = 3333.33 * (sf - 0.0017)
                    End If
                End If
            Else
                If sf < 0.0015 Then
                    isf1 = 1
                    isf2 = 2
                    xfunc = 5000.0 * (sf - 0.0013)
                Else
                    isf1 = 2
                    isf2 = 3
                    xfunc = 5000.0 * (sf - 0.0015)
                End If
            End If
        End If
        ' fb1 and fb2 are the fits at columns isf1 and isf2. fa interpolates between them, or
        ' extrapolates when sf lies beyond the end columns.
        fb1 = cco(ifin, isf1, jrow) + tco(ifin, isf1, jrow) * rer + cc2(ifin, isf1, jrow) * rerp5 + tco2(ifin, isf1, jrow) * rerp2
        fb2 = cco(ifin, isf2, jrow) + tco(ifin, isf2, jrow) * rer + cc2(ifin, isf2, jrow) * rerp5 + tco2(ifin, isf2, jrow) * rerp2
        fa = fb1 + (fb2 - fb1) * xfunc
    End Sub

    ''' <summary>
    ''' Single-phase in-tube heat transfer coefficient from mass flux g and diameter d. ii = 1 uses
    ''' liquid properties at t, and ii = 2 uses vapor properties at t and p. Laminar flow (Re up to
    ''' 2300) uses a constant Nusselt number; turbulent flow uses a friction-factor form. hcrtp1
    ''' calls this with ii = 1 to blend toward all-liquid flow near zero quality.
    ''' </summary>
    Private Sub hcr3(ByRef t As Double, ByRef p As Double, ByRef g As Double, ByRef d As Double, ByRef ii As Integer, ByRef hc As Double)

        Dim a As Double
        Dim re As Double
        Dim pr As Double
        Dim cp As Double
        Dim cond As Double
        Dim vis As Double

        ' An ii other than 1 or 2 leaves cp, vis and cond at 0, which makes pr NaN.
        If ii = 1 Then
            CurRef.CpF(t, cp)
            CurRef.MuF(t, vis)
            CurRef.kF(t, cond)
        ElseIf ii = 2 Then
            CurRef.CpG(t, p, cp)
            CurRef.MuG(t, vis)
            CurRef.kG(t, cond)
        End If

        ' Prandtl and Reynolds numbers. Since Re = g*d/mu, g is a mass flux per unit flow area.
        pr = vis * cp / cond
        re = g * d / vis

        If re <= 2300.0 Then
            ' Nu = 3.65, so hc = 3.65*k/d whatever the flow rate.
            hc = 3.65 * cond / d
        Else
            ' a is f/8 with f = (0.79 ln Re - 1.64)^-2. For Re = 10000: 0.79*9.21 - 1.64 = 5.64,
            ' so f is about 0.0315 and a about 0.0039.
            a = 0.125 * (0.79 * Math.Log(re) - 1.64) ^ (-2.0)
            ' hc = Nu*k/d with Nu = a(Re - 1000)Pr / (1 + 12.7*sqrt(a)*(Pr^(2/3) - 1)). Because
            ' Re*Pr*k/d equals g*cp, the numerator is written as g*cp*a*(1 - 1000/Re).
            hc = g * cp * a * (1.0 - 1000.0 / re) / (1.0 + 12.7 * a ^ 0.5 * (pr ^ 0.666667 - 1.0))
        End If
    End Sub

    ''' <summary>
    ''' Quality-averaged two-phase coefficient from inlet quality xi to outlet quality xo. The
    ''' result is (xo - xi) divided by the integral of 1/h over quality, i.e. a harmonic mean. Below
    ''' quality 0.65 the local coefficient is cnot*(x/(1-x))^0.6. Above 0.65 it falls along a
    ''' parabola in normalized quality, from its value at 0.65 down to an all-vapor coefficient
    ''' reached at xo. All properties are evaluated once, at the STT result for p and xi.
    ''' </summary>
    Private Sub hertp1(ByRef p As Double, ByRef g As Double, ByRef d As Double, ByRef xi As Double, ByRef xo As Double, ByRef hc As Double)

        Dim prf As Double
        Dim recrt As Double
        Dim condf As Double
        Dim cp_f As Double
        Dim hcrt As Double
        Dim f As Double
        Dim ff As Double
        Dim y As Double
        Dim cnot As Double
        Dim cnotp As Double
        Dim pra As Double
        Dim cp_g As Double
        Dim recrta As Double
        Dim condg As Double
        Dim hcrta As Double
        Dim muf As Double
        Dim mug As Double
        Dim rhof As Double
        Dim rhog As Double
        Dim ratio As Double
        Dim appit As Double

        Dim Xtt As Double
        Dim X1 As Double
        Dim X2 As Double

        ' appit is the quality that splits the two local-coefficient forms. The branch test,
        ' cnotp, f and ratio all depend on it.
        appit = 0.65

        ' STT writes its result into Xtt, which every property call below takes as its temperature
        ' argument.
        CurRef.STT(p, Xtt, xi)

        CurRef.VF(Xtt, rhof)
        CurRef.VG(Xtt, p, rhog)

        'Calculate mixture liquid properties
        CurRef.MuF(Xtt, muf)
        CurRef.MuG(Xtt, mug)
        CurRef.kF(Xtt, condf)
        CurRef.CpF(Xtt, cp_f)

        prf = muf * cp_f / condf

        recrt = g * d / muf

        ' All-liquid coefficient 0.023*(k/d)*Pr^0.4*Re^0.8, with Re built from the full mass flux
        ' at liquid viscosity.
        hcrt = 0.023 * condf / d * prf ^ 0.4 * recrt ^ 0.8

        ' cnot is that coefficient times 3 and two property ratios. It equals the local
        ' coefficient at x = 0.5, where x/(1-x) = 1.
        cnot = 3.0 * hcrt * (rhog / rhof) ^ 0.3333333 * (mug / muf) ^ 0.06666667


        If xo <= appit Then

            ' Integral of 1/h from xi to xo for h = cnot*(x/(1-x))^0.6. The bracket is the first
            ' five terms of the antiderivative of x^-0.6*(1-x)^0.6, using (1-x)^0.6 = 1 - 0.6x -
            ' 0.12x^2 - 0.056x^3 - 0.0336x^4. For example, 0.6/1.4 = 0.428571 and 0.12/2.4 = 0.05.
            hc = (2.5 * (xo ^ 0.4 - xi ^ 0.4) - 0.428571 * (xo ^ 1.4 - xi ^ 1.4) - 0.05 * (xo ^ 2.4 - xi ^ 2.4) - 0.0164706 * (xo ^ 3.4 - xi ^ 3.4) - 0.00772727 * (xo ^ 4.4 - xi ^ 4.4)) / cnot

            ' Dividing the quality span by the integral gives the harmonic-mean coefficient. xo =
            ' xi makes this 0/0.
            hc = (xo - xi) / hc

            Return
        End If

        ' Local coefficient at x = 0.65: cnot*(0.65/0.35)^0.6, about 1.45*cnot. It is the starting
        ' value of the high-quality profile.
        cnotp = cnot * (appit / (1.0 - appit)) ^ 0.6

        CurRef.kG(Xtt, condg)
        CurRef.CpG(Xtt, p, cp_g)

        pra = mug * cp_g / condg
        recrta = g * d / mug
        ' All-vapor counterpart of hcrt, using vapor viscosity, conductivity and specific heat. It
        ' is the value the profile reaches at xo.
        hcrta = 0.023 * condg / d * pra ^ 0.4 * recrta ^ 0.8


        ' Take h(s) = cnotp - (cnotp - hcrta)*s^2, where normalized quality s runs from 0 at 0.65
        ' to 1 at xo. Then the integral of ds/h is ln((X1+X2)/(X1-X2))/(2*X1*X2). X2 is real only
        ' while cnotp is at least hcrta; otherwise Sqrt gives NaN and so does hc.
        X1 = Math.Sqrt(cnotp)
        X2 = Math.Sqrt(cnotp - hcrta)
        y = X1 * X2

        ' Inlet below 0.65: f is the series integral from xi up to 0.65 and ff is the parabola
        ' integral from 0.65 to xo. Both are integrals of 1/h over quality, so they add.
        If xi < appit Then
            'Interpolate
            f = (2.5 * ((appit) ^ 0.4 - (xi) ^ 0.4) - 0.428571 * ((appit) ^ 1.4 - (xi) ^ 1.4) - 0.05 * ((appit) ^ 2.4 - (xi) ^ 2.4) - 0.0164706 * ((appit) ^ 3.4 - (xi) ^ 3.4) - 0.00772727 * ((appit) ^ 4.4 - (xi) ^ 4.4)) / cnot

            'and Integrate
            ff = 0.5 * Math.Log((X1 + X2) / (X1 - X2)) / y * (xo - appit)

            hc = (xo - xi) / (f + ff)

        Else

            'Starting at appit
            ratio = (xi - appit) / (xo - appit)


            ' Inlet above 0.65: the parabola is integrated only from s = ratio to s = 1. The log
            ' of the two endpoint fractions is the antiderivative at 1 minus its value at ratio.
            hc = Math.Log((X1 + X2) / (X1 - X2) * (X1 - X2 * ratio) / (X1 + X2 * ratio)) / y * (xo - appit) * 0.5
            hc = (xo - xi) / hc


        End If

    End Sub

    ''' <summary>
    ''' Two-phase coefficient from inlet conditions alone. Properties are taken at the STT result
    ''' for p and xi, an equivalent liquid mass flux is formed, and itube picks one of three fitted
    ''' power laws. xo does not enter the result. An itube other than 1, 2 or 3 leaves hc as passed
    ''' in.
    ''' </summary>
    Private Sub hertpR410a(ByRef itube As Integer, ByRef p As Double, ByRef g As Double, ByRef d As Double, ByRef xi As Double, ByRef xo As Double, ByRef hc As Double)

        Dim prlbar As Double
        Dim pr As Double
        Dim cp_Renamed As Double
        Dim condf As Double
        Dim rrho As Double
        Dim rhof As Double
        Dim rhog As Double
        Dim mul As Double
        Dim mulbar As Double
        Dim mubar As Double
        Dim x As Double
        Dim gl As Double
        Dim rel As Double

        ' STT writes into x the temperature argument that the six property calls below use.
        CurRef.STT(p, x, xi)

        CurRef.kF(x, condf)
        CurRef.MuF(x, mul)
        CurRef.MuG(x, mulbar)
        CurRef.CpF(x, cp_Renamed)
        CurRef.VF(x, rhof)
        CurRef.VG(x, p, rhog)

        pr = mul * cp_Renamed / condf
        rrho = (rhog / rhof) ^ 0.5
        ' Equivalent liquid mass flux g*(1 - xi + xi*sqrt(VG/VF)), evaluated at inlet quality. It
        ' equals g at xi = 0 and g times the square root of the volume ratio at xi = 1.
        gl = g * (1.0 - xi + xi * rrho)
        rel = gl * d / mul
        ' prlbar holds k/d, the conductance scale that each fit multiplies.
        prlbar = condf / d

        mubar = (mulbar / mul) ^ 0.1

        ' Each fit is C*(k/d)*Pr^0.4*Re^n, with Re taken from the equivalent flux. All three
        ' exponents n are negative, so hc falls as that Reynolds number rises.
        Select Case itube
            Case 1                                'tube type 5mm microfin at 4.75mm depth
                hc = 5025.07 * prlbar * (pr) ^ 0.4 * (rel) ^ (-0.269)

            Case 2                                'tube type 4.4mm smooth
                hc = 646.471 * prlbar * (pr) ^ 0.4 * (rel) ^ (-0.051)

            Case 3                                'tube type 5mm microfin at 6mm depth
                hc = 1701.101 * prlbar * (pr) ^ 0.4 * (rel) ^ (-0.185)
        End Select

    End Sub

    ''' <summary>
    ''' Two-phase coefficient built in three steps. A mean coefficient comes from the all-liquid
    ''' Reynolds number with a property correction. It is multiplied by the average of alpha +
    ''' 2*beta*x + 3*gamma*x^2 over [xi, xo], and the result is multiplied by 1.5. itube 0 reads the
    ''' zero entries and returns 0, and xo = xi gives 0/0.
    ''' </summary>
    Private Sub hertp3(ByRef itube As Integer, ByRef p As Double, ByRef g As Double, ByRef d As Double, ByRef xi As Double, ByRef xo As Double, ByRef hc As Double)

        Dim h_ave As Double
        Dim G_CAP As Double
        Dim T_CAP As Double
        Dim alpha(3) As Double
        Dim beta(3) As Double
        Dim gamma(3) As Double
        Dim delta(3) As Double
        Dim cp_Renamed As Double
        Dim recrt As Double
        Dim cond As Double
        Dim cond_d As Double

        Dim pr As Double
        Dim mubar As Double
        Dim mu_f As Double
        Dim mu_g As Double
        Dim rhof As Double
        Dim rhog As Double
        Dim t As Double
        Dim rrho As Double

        ' alpha, beta and gamma shape the quality profile and delta scales the mean coefficient;
        ' all four are indexed by itube 1 to 3.
        alpha(0) = 0.0
        alpha(1) = 0.278435
        alpha(2) = 0.507272
        alpha(3) = 0.067553

        beta(0) = 0.0
        beta(1) = 0.601225
        beta(2) = -1.02327
        beta(3) = 0.690329

        gamma(0) = 0.0
        gamma(1) = -0.399677
        gamma(2) = 1.37422
        gamma(3) = -0.239221

        delta(0) = 0.0
        delta(1) = 0.10143
        delta(2) = 0.04761
        delta(3) = 0.06555

        CurRef.STT(p, t, xi)

        CurRef.kF(t, cond)
        CurRef.MuF(t, mu_f)
        CurRef.MuG(t, mu_g)
        CurRef.CpF(t, cp_Renamed)
        CurRef.VF(t, rhof)
        CurRef.VG(t, p, rhog)

        pr = mu_f * cp_Renamed / cond
        recrt = g * d / mu_f
        cond_d = cond / d

        rrho = (rhog / rhof) ^ 0.5
        mubar = (mu_g / mu_f) ^ 0.1


        ' h_ave = delta*(k/d)*Re^0.8*Pr^0.4*(sqrt(VG/VF)*(mu_g/mu_f)^0.1)^0.45, with Re =
        ' g*d/mu_f.
        h_ave = delta(itube) * cond_d * recrt ^ 0.8 * pr ^ 0.4 * (rrho * mubar) ^ 0.45

        ' T_CAP and G_CAP are the cubic alpha*x + beta*x^2 + gamma*x^3 at outlet and inlet. Their
        ' difference divided by the quality span is the mean of the cubic's derivative, the local
        ' multiplier. For itube 1 over 0 to 1 this is 0.278435 + 0.601225 - 0.399677, about 0.480.
        T_CAP = alpha(itube) * xo + beta(itube) * xo * xo + gamma(itube) * xo * xo * xo
        G_CAP = alpha(itube) * xi + beta(itube) * xi * xi + gamma(itube) * xi * xi * xi


        hc = (T_CAP - G_CAP) * h_ave / (xo - xi)

        ' Applies the final factor of 1.5, so itube 1 over the full quality range gives about
        ' 0.72*h_ave.
        hc = 1.5 * hc


    End Sub

    ''' <summary>
    ''' Quality-averaged two-phase coefficient. A local correlation is sampled at 41 qualities
    ''' stepping from xi toward xo, and the reciprocals are combined with alternating 4 and 2
    ''' weights. The local value uses the liquid Reynolds number, a factor F of the two-phase
    ''' parameter, and a film term hal defined over three Reynolds ranges. For an outlet quality
    ''' near zero, the end value is blended toward the all-liquid hcr3 coefficient instead of
    ''' sampling x = xo.
    ''' </summary>
    Private Sub hcrtp1(ByRef p As Double, ByRef g As Double, ByRef d As Double, ByRef xi As Double, ByRef xo As Double, ByRef hc As Double)

        Dim cp_Renamed As Double
        Dim condf As Double
        Dim muf As Double
        Dim hcrt As Double
        Dim f As Double
        Dim mug As Double
        Dim rhof As Double
        Dim rhog As Double

        Dim Xtt As Double
        Dim ReL0 As Double
        Dim Rel As Double
        Dim hleo As Double
        Dim Prlf As Double
        Dim hfac As Double

        Dim i As Integer
        Dim n_sections As Integer
        Dim pot As Double
        Dim x As Double
        Dim i2p As Integer
        Dim hal As Double
        Dim hal0 As Double
        Dim hal35 As Double
        Dim hal2 As Double
        Dim hal1 As Double
        Dim deltaXtt As Double
        Dim argf As Double

        n_sections = 40
        ' The step is positive when quality falls from xi to xo. With xo above xi it is negative
        ' and the samples climb instead.
        deltaXtt = (xi - xo) / n_sections

        CurRef.STT(p, Xtt, xi)

        CurRef.kF(Xtt, condf)
        CurRef.MuF(Xtt, muf)
        CurRef.CpF(Xtt, cp_Renamed)
        CurRef.VF(Xtt, rhof)
        Prlf = muf * cp_Renamed / condf

        CurRef.MuG(Xtt, mug)
        CurRef.VG(Xtt, p, rhog)

        hleo = 0.0
        ReL0 = g * d / muf
        ' argf holds the property part of the two-phase parameter. pot below multiplies it by
        ' ((1-x)/x)^0.9.
        argf = (muf / mug) ^ 0.1 * (rhof / rhog) ^ 0.5
        hfac = condf * Prlf / d


        i2p = 0
        For i = 1 To n_sections + 1


            ' Sample i lies at xi - (i-1)*step, so i = 1 is at xi and i = 41 is at xo.
            x = xi - deltaXtt * (i - 1)
            Rel = ReL0 * (1.0 - x)
            pot = argf * ((1.0 - x) / x) ^ 0.9
            ' F = 0.15(1/pot + 2.85*pot^-0.476). At pot = 1 this is 0.15*3.85, about 0.58. pot
            ' goes to 0 as x goes to 1, so F grows without bound there, and x = 0 makes pot
            ' infinite.
            f = 0.15 * (1.0 / pot + 2.85 * pot ^ (-0.476))

            ' An out-of-range F is only reported on the console; the sample is still used.
            If f < 0.1 Then
                Console.WriteLine("WARNING - F(Xtt) = " & f.ToString & " < 0.1 for alculating two phase heat trans coeff.")
            ElseIf f > 15.0 Then
                Console.WriteLine("^WARNING - F(Xtt) = " & f.ToString & " > 15 for alculating two phase heat trans coeff.")
            End If
            ' Film term hal over three ranges of Rel: up to 50, above 50 up to 1125, and above
            ' 1125. Rel is the liquid Reynolds number g*d*(1 - x)/mu_f.
            If Rel <= 50.0 Then
                hal = 0.707 * Prlf * Rel ^ 0.5
            ElseIf (Rel > 50.0 And Rel <= 1125.0) Then
                hal = 5.0 * (Prlf + Math.Log(1.0 + Prlf * (0.09636 * Rel ^ 0.585 - 1.0)))
            Else
                hal = 5.0 * (Prlf + Math.Log(1.0 + 5.0 * Prlf)) + 2.5 * Math.Log(0.00313 * Rel ^ 0.812)
            End If
            ' The exponent on F changes at 1: F to the first power up to 1, and F^1.15 above. Both
            ' forms give hfac*Rel^0.9/hal at F = 1.
            If f <= 1.0 Then
                hc = hfac * Rel ^ 0.9 * f / hal
            End If

            If f > 1.0 Then
                hc = hfac * Rel ^ 0.9 * f ^ 1.15 / hal
            End If

            ' Reciprocals of samples 1 to 40 are summed with weights 4 and 2 alternating, starting
            ' with 4 at i = 1. Sample 41 is kept out of hleo and enters the total through hcrt
            ' instead.
            If i <> n_sections + 1 Then
                If i2p = 0 Then
                    hleo = hleo + 4.0 / hc
                    i2p = 1
                Else
                    hleo = hleo + 2.0 / hc
                    i2p = 0
                End If
            End If
            ' hal0, hal35 and hal2 store samples 2, 3 and 4. hal1 = 3*hal0 - 3*hal35 + hal2 is the
            ' quadratic through those three samples, extrapolated one step back to x = xi. Its
            ' reciprocal enters the final sum with weight 1.
            If i = 2 Then
                hal0 = hc
            End If
            If i = 3 Then
                hal35 = hc
            End If
            If i = 4 Then
                hal2 = hc
            End If
            If i = 4 Then
                hal1 = 3.0 * hal0 - 3.0 * hal35 + hal2
            End If
            ' Outlet quality below 0.025: stop at sample 40, one step above xo. hcrt blends the
            ' all-liquid hcr3 coefficient toward this sample's value in the proportion xo/x. For
            ' xo = 0 the blend gives the all-liquid value, and the x = 0 sample, where pot would
            ' be infinite, is never evaluated.
            If i = n_sections And xo < 0.025 Then

                Call hcr3(Xtt, p, g, d, 1, hcrt)
                hcrt = hcrt + (hc - hcrt) * xo / x
                Exit For
            End If
            ' Otherwise the last sample, taken at xo, serves as the end value.
            If i = (n_sections + 1) Then
                hcrt = hc
            End If

        Next

        ' 3*(xi - xo)/step equals 3*40 = 120. Dividing it by the weighted reciprocal sum gives (xi
        ' - xo) over a step/3-weighted integral of 1/h, i.e. a harmonic-mean coefficient. The hc
        ' of the last loop pass is overwritten here.
        hc = 3.0 * (xi - xo) / deltaXtt / (hleo + 1.0 / hal1 + 1.0 / hcrt)


    End Sub

    ''' <summary>
    ''' Closed-form quality-averaged coefficient for the local value h = alpha*(k/d)*Pr^gamma*(Re*(1
    ''' - x + x*K))^beta, with Re = g*d/mu_f. t1 and t2 are the antiderivative of 1/h at xo and xi,
    ''' and hc is the quality span divided by their difference. The coefficients are picked by itube
    ''' 1 to 3.
    ''' </summary>
    Private Sub hcrtp7(ByRef itube As Integer, ByRef p As Double, ByRef g As Double, ByRef d As Double, ByRef xi As Double, ByRef xo As Double, ByRef hc As Double)

        Dim cp_Renamed As Double
        Dim condf As Double
        Dim muf As Double
        Dim rhof As Double
        Dim rhog As Double
        Dim Prlf As Double
        Dim Reld As Double
        Dim Xtt As Double
        Dim K As Double

        Dim alpha() As Double
        Dim beta() As Double
        Dim gamma() As Double
        Dim A_coef As Double
        Dim t1 As Double
        Dim t2 As Double

        ' The coefficient arrays are indexed by itube 1 to 3, and entry 0 of each holds zeros.
        alpha = {0, 1.04, 2.17, 0.28}
        beta = {0, 0.48, 0.46, 0.66}
        gamma = {0, 0.33, 0.33, 0.33}

        CurRef.STT(p, Xtt, xi)

        CurRef.kF(Xtt, condf)
        CurRef.MuF(Xtt, muf)
        CurRef.CpF(Xtt, cp_Renamed)
        CurRef.VF(Xtt, rhof)
        Prlf = muf * cp_Renamed / condf

        Reld = g * d / muf

        CurRef.VG(Xtt, p, rhog)


        ' K is the square root of the VG/VF ratio. The factor 1 - x + x*K turns the mass flux into
        ' an equivalent liquid flux at quality x.
        K = (rhog / rhof) ^ 0.5

        ' A_coef collects the constants of the antiderivative. Its (beta - 1) and (K - 1) factors
        ' come from differentiating (1 - x + x*K)^(1 - beta), so K = 1 would divide by zero.
        A_coef = d / (alpha(itube) * (beta(itube) - 1.0) * condf * Prlf ^ gamma(itube) * (K - 1.0))

        ' xo - xo*K - 1 equals -(1 - xo + xo*K), so t1 = -A_coef*Re^-beta*(1 - xo + xo*K)^(1 -
        ' beta). Its derivative with respect to xo is 1/h at xo.
        t1 = A_coef * (xo - xo * K - 1.0) / (Reld * (1.0 - xo + xo * K)) ^ beta(itube)

        t2 = A_coef * (xi - xi * K - 1.0) / (Reld * (1.0 - xi + xi * K)) ^ beta(itube)

        ' The span divided by the integral of 1/h gives the harmonic-mean coefficient over [xi,
        ' xo].
        hc = (xo - xi) / (t1 - t2)

    End Sub

    ''' <summary>
    ''' Two-phase pressure drop at quality x for the geometry ratio du/d. Between x = 0.2 and 0.8
    ''' the two-phase formula is used directly. Outside that band it is evaluated at the clamped
    ''' quality and then blended linearly toward the dpubsp single-phase result: liquid at x = 0,
    ''' vapor at x = 1.
    ''' </summary>
    Private Sub dpubtp(ByRef t As Double, ByRef p As Double, ByRef g As Double, ByRef d As Double, ByRef du As Double, ByRef x As Double, ByRef dp As Double)

        Dim f As Double

        Dim ra As Double

        Dim rg As Double

        Dim mug As Double

        Dim tpres As Double

        Dim vg As Double

        Dim xtt As Double

        xtt = x

        ' xtt is the quality clamped to [0.2, 0.8] for the two-phase formula. x itself is kept for
        ' choosing and weighting the blend.
        If x < 0.2 Then xtt = 0.2

        If x > 0.8 Then xtt = 0.8

        CurRef.MuG(t, mug)

        CurRef.VG(t, p, vg)

        ' rg is a Reynolds number built from the vapor share g*x of the mass flux and vapor
        ' viscosity. ra = g*x*vg has the form of a vapor velocity.
        rg = g * xtt * d / mug

        ra = g * xtt * vg

        ' The friction factor grows with sqrt(rg), falls exponentially with du/d, and falls with
        ' quality as x^-1.25.
        f = 0.00000558 * rg ^ 0.5 / Math.Exp(0.215 * du / d) / xtt ^ 1.25

        ' 0.7854 is pi/4, and ra^2/vg equals g^2*x^2*vg.
        dp = 0.7854 * ra ^ 2.0 / vg * du / d * f

        ' Below 0.2: dp = tpres + 5*x*(dp at 0.2 - tpres), which runs linearly from the liquid
        ' result at x = 0 to the two-phase value at 0.2. For example, x = 0.1 gives their
        ' midpoint.
        If x < 0.2 Then
            Dim n_Renamed As Integer = 1
            dpubsp(t, p, g, d, du, n_Renamed, tpres)
            dp = tpres + 5.0 * (dp - tpres) * x
        ElseIf x > 0.8 Then
            Dim n_Renamed As Integer = 2
            dpubsp(t, p, g, d, du, n_Renamed, tpres)
            dp = dp + 5.0 * (tpres - dp) * (x - 0.8)
        End If

        ' A NaN result is replaced by the fixed value 100.
        If Double.IsNaN(dp) Then
            dp = 100
        End If

    End Sub 'dpubtp

    ''' <summary>
    ''' Single-phase pressure drop for the geometry ratio du/d. ii = 1 uses liquid volume and
    ''' viscosity at t, and ii = 2 uses vapor properties at t and p. dp = 0.5*g^2*v*f, with f built
    ''' from Re and du/d.
    ''' </summary>
    Private Sub dpubsp(ByRef t As Double, ByRef p As Double, ByRef g As Double, ByRef d As Double, ByRef du As Double, ByRef ii As Integer, ByRef dp As Double)



        Dim a As Double

        Dim re As Double

        Dim f As Double

        Dim mu As Double

        Dim v As Double

        ' a = 1 + 116*(du/d)^-4.52 rises steeply for small ratios. du/d = 2 gives 116/22.9, about
        ' 5.1, so a is about 6.1; du/d = 5 gives a of about 1.08.
        a = 1.0 + 116.0 * (du / d) ^ (-4.52)

        If ii = 1 Then

            CurRef.VF(t, v)

            CurRef.MuF(t, mu)

        ElseIf ii = 2 Then

            CurRef.VG(t, p, v)

            CurRef.MuG(t, mu)

        End If

        re = g * d / mu

        ' f = 0.4338*a*Re^-0.17*(du/d)^0.84, so a larger du/d raises f through the last factor
        ' while lowering a.
        f = 0.4338 * a * re ^ (-0.17) * (du / d) ^ 0.84

        ' 0.5*g^2*v is the dynamic pressure for mass flux g and specific volume v.
        dp = 0.5 * g * g * v * f

        If Double.IsNaN(dp) Then
            dp = 100
        End If

    End Sub 'dpubsp

    ''' <summary>
    ''' Two-phase pressure drop over length Rl as quality changes from xi to xo. It is the sum of a
    ''' friction part and a momentum part. The friction part is the integral over quality of a
    ''' two-phase multiplier, scaled by vapor-only friction and divided by the quality span. The
    ''' momentum part is the change of a quadratic in quality. Properties are taken once, at t.
    ''' Equal qualities give an infinite f1 times a zero integral, and the resulting NaN is turned
    ''' into 100 by the guard at the end.
    ''' </summary>
    Private Sub dptp(ByRef t As Double, ByRef p As Double, ByRef g As Double, ByRef d As Double, ByRef Rl As Double, ByRef xi As Double, ByRef xo As Double, ByRef dp As Double)

        Dim f1 As Double
        Dim ddx As Double
        Dim b As Double
        Dim po As Double
        Dim sfp As Double
        Dim muf As Double
        Dim vg As Double
        Dim mug As Double
        Dim vf As Double
        Dim rho As Double

        CurRef.VF(t, vf)

        CurRef.MuF(t, muf)

        CurRef.MuG(t, mug)

        CurRef.VG(t, p, vg)


        ' rho is the VF/VG ratio. Both b and the momentum coefficients depend on it through
        ' fractional powers.
        rho = vf / vg

        ' f1 = 0.09*mu_g^0.2*g^1.8*vg/d^1.2 * Rl/(xo - xi): the vapor-only friction gradient from
        ' a Re^-0.2 law, turned into an average by the division by the quality span.
        f1 = 0.09 * mug ^ 0.2 * g ^ 1.8 * vg / d ^ 1.2 * Rl / (xo - xi)

        ' The multiplier integrand is (x^0.9 + b*x^0.43*(1 - x)^0.47)^2, expanded into three
        ' integrals. This first one is the integral of x^1.8 dx, which is x^2.8/2.8; 0.357 stands
        ' for 1/2.8.
        ddx = 0.357 * (xo ^ 2.8 - xi ^ 2.8)

        b = 2.85 * (muf / mug) ^ 0.0523 * rho ^ 0.262

        ' Cross term: the integral of x^1.33*(1 - x)^0.47 dx, with (1 - x)^0.47 expanded as 1 -
        ' 0.47x - 0.1245x^2. Dividing by 2.33, 3.33 and 4.33 gives the coefficients 0.429, 0.141
        ' and 0.0288.
        sfp = 0.429 * (xo ^ 2.33 - xi ^ 2.33) - 0.141 * (xo ^ 3.33 - xi ^ 3.33) - 0.0288 * (xo ^ 4.33 - xi ^ 4.33)

        ddx = ddx + 2.0 * b * sfp

        ' Square of the second term: b^2 times the integral of x^0.86*(1 - x)^0.94 dx, with (1 -
        ' x)^0.94 expanded as 1 - 0.94x. The coefficients are 1/1.86 = 0.538 and 0.94/2.86 =
        ' 0.329.
        ddx = ddx + b ^ 2 * (0.538 * (xo ^ 1.86 - xi ^ 1.86) - 0.329 * (xo ^ 2.86 - xi ^ 2.86))

        ddx = f1 * ddx

        ' Momentum part, with coefficients built from rho^(1/3) and rho^(2/3). At rho = 1 both
        ' brackets are 0, so equal phase volumes give no momentum change.
        po = (1.0 + rho - rho ^ 0.333333 - rho ^ 0.666667) * (xo ^ 2 - xi ^ 2) - (2.0 * rho - rho ^ 0.333333 - rho ^ 0.666667) * (xo - xi)

        ' f1 is reused here as the momentum scale g^2*vg.
        f1 = g ^ 2 * vg

        po = f1 * po

        ' The friction part keeps its sign for either direction of quality change, because its
        ' integral and the span in f1 flip sign together.
        dp = ddx + po

        ' Sometimes the result can be NaN
        If Double.IsNaN(dp) Then dp = 100

    End Sub 'dptp

    ''' <summary>
    ''' Single-phase friction pressure drop over length Rl. ii = 1 uses liquid properties; any other
    ''' ii uses vapor properties at tav and pav. A Darcy friction factor is taken from Re in three
    ''' ranges, and dp = 0.5*g^2*v*(Rl/d)*f.
    ''' </summary>
    Private Sub dpsp(ByRef tav As Double, ByRef pav As Double, ByRef g As Double, ByRef d As Double, ByRef Rl As Double, ByRef ii As Integer, ByRef dp As Double)

        Dim f As Double
        Dim re As Double
        Dim cfpo As Double
        Dim mu As Double
        Dim v As Double

        If (ii = 1) Then
            CurRef.VF(tav, v)
            CurRef.MuF(tav, mu)
        Else
            CurRef.VG(tav, pav, v)
            CurRef.MuG(tav, mu)
        End If

        re = g * d / mu

        ' Laminar Darcy factor 64/Re, which is 0.0278 at Re = 2300.
        If (re <= 2300.0) Then
            cfpo = 64.0 / re
        ElseIf (re > 2300.0 And re < 10000.0) Then
            ' Transition power law. It matches the laminar value at Re = 2300 (0.0278) and the
            ' turbulent value at Re = 10000 (about 0.0316), so the factor is continuous across
            ' both limits.
            cfpo = 0.014265 * re ^ 0.08632
        ElseIf (re > 10000.0) Then
            ' Turbulent factor (0.79*ln Re - 1.65)^-2. Re = 10000 gives 5.63^-2, about 0.0316.
            cfpo = (0.79 * Math.Log(re) - 1.65) ^ (-2.0)
        End If
        f = 0.5 * g * g * v * Rl / d * cfpo
        dp = f

        ' Sometimes the result can be NaN
        If Double.IsNaN(dp) Then dp = 100

    End Sub


    ''' <summary>
    ''' Replaces HxFin with the set that Fin.XmlRead reads from filename. It must run before any ja_
    ''' or fa_ call with a fin number above 5, and calling it again swaps the tables for all four
    ''' functions.
    ''' </summary>
    Public Sub CorrelationLoad(ByVal filename As String)
        'Read in the high precision correlation file
        HxFin = Fin.XmlRead(filename)
    End Sub


    ''' <summary>
    ''' j value for the Cond tables. The row count is capped at 3. Fin numbers above 5 read the
    ''' loaded HxFin set; numbers of 5 or less go through GetOldFinType to jacon and are scaled by
    ''' the factor ct. The result is written to rj and also returned.
    ''' </summary>
    Public Function ja_cond(ByRef nr As Integer, ByRef iFin As Integer, ByRef iwet As Integer, ByRef sf As Double, ByRef rea As Double, ByRef rj As Double) As Double
        Dim ct As Double
        Dim cf As Double
        'limit rows to be <=3
        Dim irow As Integer = System.Math.Min(nr, 3)
        ' Fin number and row count are both reduced by 1 for the HxFin lookup, so fin 6 with row 1
        ' reads corr(5).Cond(0). iwet is not passed on this path.
        If iFin > 5 Then
            rj = HxFin.corr(iFin - 1).Cond(irow - 1).rj(rea, sf)
        Else
            ' ct and cf receive the GetOldFinType factors, and only ct is applied to j. Fin 3
            ' gives table index 4 with ct = 1.3, so rj is 1.3 times the index-4 value.
            Dim ifin_new As Integer = GetOldFinType(iFin, ct, cf) '(1 to 3)
            Dim jarj As Double
            Call jacon(irow, ifin_new, iwet, sf, rea, jarj)
            rj = jarj * ct
        End If
        Return rj
    End Function

    ''' <summary>
    ''' Friction counterpart of ja_cond. It uses the same row cap and the same split at fin number
    ''' 5: HxFin's rf on the Cond tables above it, facon below it, scaled by cf (0.9 for fin 3, 1
    ''' for the other numbers up to 5).
    ''' </summary>
    Public Function fa_cond(ByRef nr As Integer, ByRef ifin As Integer, ByRef iwet As Integer, ByRef sf As Double, ByRef rea As Double, ByRef ff As Double) As Double
        Dim ct As Double
        Dim cf As Double
        Dim irow As Integer = Math.Min(nr, 3)
        If ifin > 5 Then
            ff = HxFin.corr(ifin - 1).Cond(irow - 1).rf(rea, sf)
        Else
            Dim ifin_new As Integer = GetOldFinType(ifin, ct, cf) '(1 to 3)
            Dim farf As Double
            Call facon(irow, ifin_new, iwet, sf, rea, farf)
            ff = farf * cf
        End If
        Return ff
    End Function

    ''' <summary>
    ''' j value from the Evap tables. HxFin is used for fin numbers above 5; the rest use jaeva,
    ''' whose result does not vary with iwet, scaled by ct.
    ''' </summary>
    Public Function ja_evap(ByRef nr As Integer, ByRef ifin As Integer, ByRef iwet As Integer, ByRef sf As Double, ByRef rea As Double, ByRef rj As Double) As Double
        Dim ct As Double
        Dim cf As Double
        Dim irow As Integer = System.Math.Min(nr, 3)
        If ifin > 5 Then
            rj = HxFin.corr(ifin - 1).Evap(irow - 1).rj(rea, sf)
        Else
            Dim ifin_new As Integer = GetOldFinType(ifin, ct, cf) '(1 to 3)
            Dim jarj As Double
            Call jaeva(irow, ifin_new, iwet, sf, rea, jarj)
            rj = jarj * ct
        End If
        Return rj
    End Function

    ''' <summary>
    ''' Friction value from the Evap tables: HxFin's rf above fin 5, and faeva scaled by cf
    ''' otherwise. The value is written to fa and also returned.
    ''' </summary>
    Public Function fa_evap(ByRef nr As Integer, ByRef ifin As Integer, ByRef iwet As Integer, ByRef sf As Double, ByRef rea As Double, ByRef fa As Double) As Double
        Dim ct As Double
        Dim cf As Double
        Dim irow As Integer = Math.Min(nr, 3)
        If ifin > 5 Then
            fa = HxFin.corr(ifin - 1).Evap(irow - 1).rf(rea, sf)
        Else
            Dim ifin_new As Integer = GetOldFinType(ifin, ct, cf) '(1 to 3)
            Dim farf As Double
            Call faeva(irow, ifin_new, iwet, sf, rea, farf)
            fa = farf * cf
        End If
        Return fa
    End Function

End Module
