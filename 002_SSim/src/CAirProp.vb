Option Explicit On
Option Strict On
''' <summary>
''' Every routine is Shared and returns its results through ByRef arguments, with temperatures in K
''' and pressures in Pa.
''' </summary>
Public Class CAirProp


    ''' <summary>
    ''' calculate Saturation Pressure of water (as solid or liquid). Correlation Source: Rogers Table 9.1 (p.299)
    ''' </summary>
    ''' <param name="T">Temperature in K</param>
    ''' <param name="Psat">Saturation Pressure in Pa</param>
    ''' <remarks></remarks>
    Public Shared Sub h2ostp(ByRef T As Double, ByRef Psat As Double)

        'calculate Saturation Pressure of water (as solid or liquid). Correlation Source: Rogers Table 9.1 (p.299)

        If T <= 273.15 Then
            ' At or below 273.15 K the ice correlation is used, above it the liquid one. Both
            ' return ln(Psat) in Pa.
            Psat = Math.Exp(-5674.5359 / T + 6.3925247 - 0.009677843 * T + 0.00000062215701 * T * T + 0.0000000020747825 * T * T * T - 0.0000000000009484024 * T ^ 4 + 4.1635019 * Math.Log(T)) 'Psat in pa
        Else
            Psat = Math.Exp(-5800.2206 / T + 1.3914993 - 0.048640239 * T + 0.000041764768 * T * T - 0.000000014452093 * T * T * T + 6.5459673 * Math.Log(T))
        End If

    End Sub
    ''' <summary>
    ''' Calculate Saturation Temperature of water
    ''' </summary>
    ''' <param name="p">Given Pressure in Pa</param>
    ''' <param name="tsat">Saturation Temperature in K</param>
    ''' <remarks></remarks>
    Public Shared Sub h2ostt(ByRef p As Double, ByRef tsat As Double)
        'calculate Saturation Temperature of water
        Dim fx0, pstplus, t1, t2, tinit, delt As Double
        Dim iter As Integer

        ' Starting guess picked from the pressure band. Any p at or below 1000 Pa, including zero
        ' or negative, starts at 280 K.
        If p <= 1000 Then
            tinit = 280.0#
        ElseIf p > 1000 And p <= 5000 Then
            tinit = 300.0#
        ElseIf p > 5000 And p <= 20000 Then
            tinit = 320.0#
        ElseIf p > 20000 And p <= 50000 Then
            tinit = 340.0#
        ElseIf p > 50000 And p <= 100000 Then
            tinit = 370.0#
        ElseIf p > 100000 And p <= 300000 Then
            tinit = 400.0#
        ElseIf p > 300000 And p <= 700000 Then
            tinit = 430.0#
        ElseIf p > 700000 And p <= 2000000 Then
            tinit = 470.0#
        ElseIf p > 2000000 And p <= 4000000 Then
            tinit = 500.0#
        ElseIf p > 4000000 And p <= 7000000 Then
            tinit = 540.0#
        ElseIf p > 7000000 And p <= 10000000 Then
            tinit = 570.0#
        ElseIf p > 10000000 And p <= 15000000 Then
            tinit = 600.0#
        ElseIf p > 15000000 Then
            tinit = 630.0#
        End If


        ' Second secant point 10% above the guess. For example, p = 101325 falls in the 100000 to
        ' 300000 band, giving 400 K and 440 K.
        t1 = 1.1 * tinit
        ' At most five secant steps. The estimate after the fifth step is returned even if it has
        ' not converged.
        For iter = 0 To 4
            h2ostp(tinit, fx0)
            h2ostp(t1, pstplus)
            delt = -(pstplus - p) * (tinit - t1) / (fx0 - pstplus)
            If Math.Abs(delt) < 0.01 Then Exit For
            tinit = t1
            t1 = t1 + delt
            ' Keeps the temperature positive, since h2ostp divides by T and takes Log(T).
            If t1 <= 0 Then t1 = 0.1
        Next iter
        ' Adds the last computed step to t1 unless the loop already applied it.
        If iter <= 4 Then tsat = t1 + delt Else tsat = t1
    End Sub

    ''' <summary>
    ''' Calculate Specific Volume of saturated ice. [Rogers eq. 9.14]
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="vif">Specific Volume of saturated ice</param>
    ''' <remarks></remarks>
    Public Shared Sub h2ostvif(ByRef t As Double, ByRef vif As Double)

        'This routine calculates Specific Volume of saturated ice. [Rogers eq. 9.14]

        Dim i12 As Double

        ' Below 273.15 K the ice polynomial is used; at exactly 273.15 K the liquid ratio applies,
        ' unlike h2ostp.
        If t < 273.15 Then
            vif = 0.001070003# - 0.0000000249936# * t + 0.000000000371611 * t * t
        Else
            i12 = -3.424442728 + 0.01619785 * t
            vif = i12 / (-2403.360201 - 1.40758895 * t + 0.106828765 * t * t - 0.0002914492351 * t ^ 3 + 0.000000373497936 * t ^ 4 - 0.000000000212037870 * t ^ 5)
        End If

    End Sub

    'This routine calculates Specific Volume of saturated vapor. Source: Goff
    'vg in m3/kg, t in K and p in Pa
    ''' <summary>
    ''' Calculate Specific Volume of saturated vapor. Source: Goff
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="p">Saturation Pressure in Pa</param>
    ''' <param name="Vg">Specific Volume of saturated vapor in m3/kg</param>
    ''' <remarks></remarks>
    Public Shared Sub h2ovg(ByRef t As Double, ByRef p As Double, ByRef Vg As Double)
        'This routine calculates Specific Volume of saturated vapor. Source: Goff

        Dim A, B, C, pv, diterm, ditermprime, vold, dv, pbyrt As Double
        Dim iter As Integer
        Dim R As Double

        R = 461.514
        B = 0.000000007 - 0.00000000147184 * Math.Exp(1734.29 / t)
        C = 0.00000000000000104 - 0.00000000000000000335297 * Math.Exp(3645.09 / t)
        A = R * t * B
        pv = R * R * t * t * C + A * A
        vold = R * t / p
        Vg = vold
        pbyrt = p / R / t

        ' Newton iteration on the virial cubic (p/RT) v^3 - v^2 - A v - pv = 0, started from the
        ' ideal-gas volume R t / p.
        For iter = 0 To 4
            diterm = pbyrt * Vg * Vg * Vg - Vg * Vg - A * Vg - pv
            ditermprime = 3.0 * pbyrt * Vg * Vg - 2.0 * Vg - A
            dv = -diterm / ditermprime
            ' Converged once the step is under 0.01% of the ideal-gas volume.
            If Math.Abs(dv) < Math.Abs(vold) * 0.0001 Then Exit For
            Vg = Vg + dv
        Next
        ' Applies the last computed correction dv.
        Vg = Vg + dv

    End Sub


    'This routine calculates Specific Enthalpy of sat ated ice. [Rogers eq. 9.15]
    'hif in KJ/KG and t in K
    ''' <summary>
    ''' Calculate Specific Enthalpy of saturated ice. [Rogers eq. 9.15]
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="hif">Specific Enthalpy of saturated ice in KJ/KG</param>
    ''' <remarks></remarks>
    Public Shared Sub h2osthif(ByRef t As Double, ByRef hif As Double)

        '    This routine calculates Specific Enthalpy of sat ated ice. [Rogers eq. 9.15]

        Dim dterm, vif, vaporp, hideriv, pstpidt As Double

        If t < 273.15 Then
            h2ostp(t, pstpidt)
            ' Ice branch: the 0.00107 * psat term is the ice volume times saturation pressure.
            hif = -647595 + 0.00107 * pstpidt + 274.292 * t + 2.910583 * t * t + 0.0010834370 * t * t * t
        Else
            vaporp = Math.Exp(-5800.2206 / t + 1.3914993 - 0.048640239 * t + 0.0000417647680 * t * t - 0.0000000144520930 * t * t * t + 6.5459673 * Math.Log(t)) 'Saturation Pressure in Pa
            ' d(ln psat)/dT of the line above; e.g. 0.000083529536 = 2 * 0.0000417647680. The line
            ' above repeats the liquid branch of h2ostp inline.
            hideriv = 5800.2206 / (t ^ 2) - 0.048640239 + 0.000083529536 * t - 0.000000043356279 * t * t + 6.5459673 / t
            pstpidt = vaporp * hideriv 'p prime i dt in Pa /K
            If t >= 273.15 And t <= 373.125 Then dterm = -1141138 + 4193.0463 * t - 0.08134865 * t * t + 0.0001451133 * t ^ 3 - 0.000000100523 * t ^ 4 - 563.473 * 10 ^ (0.036 * (273.15 - t))
            If t > 373.125 And t <= 403.128 Then dterm = -1141837.121 + 4194.325677 * t - 0.06908894163 * t * t + 0.0001055553020 * t ^ 3 - 0.00000007111382234 * t ^ 4
            ' The extra term is zero at 403.128 K, so the curve joins the previous range without a
            ' step.
            If t > 403.128 Then dterm = -1141837.121 + 4194.325677 * t - 0.06908894163 * t * t + 0.0001055553020 * t * t * t - 0.00000007111382234 * t ^ 4 - 0.0006059 * (t - 403.128) ^ 3.1
            Call h2ostvif(t, vif)
            ' vaporp is reused here for T * v * dp/dT, the Clapeyron-type correction, and no
            ' longer holds pressure.
            vaporp = t * vif * pstpidt
            hif = dterm + vaporp + 30.424

        End If

    End Sub

    'This routine calculates Specific Enthalpy of saturated vapor. [Goff and Gratch esq. 10]
    'hg in KJ/KG and t in K, p in Pa
    ''' <summary>
    ''' Calculate Specific Enthalpy of saturated vapor. [Goff and Gratch esq. 10]
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="p">Saturation Pressure in Pa</param>
    ''' <param name="Hg">Specific Enthalpy of saturated vapor in KJ/KG</param>
    ''' <remarks></remarks>
    Public Shared Sub h2ohg(ByRef t As Double, ByRef p As Double, ByRef Hg As Double)

        '   This routine calculates Specific Enthalpy of sat vapor. [Goff and Gratch esq. 10]

        ' calculate specific enthalybhg at temperature t (Goff and Gratch)

        Hg = 1997980 + 1803.5706 * t + 0.36400463 * t ^ 2 - 0.0014677622 * t ^ 3 + 0.0000028726608 * t ^ 4 - 0.0000000017508262 * t ^ 5 - 0.0011780747 * Math.Exp(1734.29 / t) * p - 0.0000000000028203204 * p * p * Math.Exp(3645.09 / t)

    End Sub

    'This routine calculates Evaporation Enthalpy of water. [Rogers eq.9.16]
    'fg in KJ/KG and t in K
    ''' <summary>
    ''' Calculate Evaporation Enthalpy of water. [Rogers eq.9.16]
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="fg">Evaporation Enthalpy of water in KJ/KG</param>
    ''' <remarks></remarks>
    Public Shared Sub h2osthfg(ByRef t As Double, ByRef fg As Double)

        'This routine calculates Evaporation Enthalpy of water. [Rogers eq.9.16]

        Dim hg, hif, vaporp As Double

        ' Vapor enthalpy is taken at the saturation pressure for t, so fg is the phase-change
        ' enthalpy.
        Call h2ostp(t, vaporp)
        Call h2ohg(t, vaporp, hg)
        Call h2osthif(t, hif)
        fg = hg - hif

    End Sub

    'This routine calculates Specific Entropy of saturated ice. [Rogers eq.9.17]
    'sif in KJ/(KG*K) and t in K
    ''' <summary>
    ''' Calculate Specific Entropy of saturated ice. [Rogers eq.9.17]
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="sif">Specific Entropy of saturated ice in KJ/(KG*K)</param>
    ''' <remarks></remarks>
    Public Shared Sub h2ostsif(ByRef t As Double, ByRef sif As Double)

        '   This routine calculates Specific Entropy of sat ated ice. [Rogers eq.9.17]

        Dim vif, vaporp As Double
        Dim dterm, hideriv, textra As Double

        If t < 273.15 Then
            Call h2ostp(t, vaporp)
            ' Pressure correction proportional to the gap between one standard atmosphere (101325
            ' Pa) and saturation pressure.
            sif = -4470.727 + 5.82109 * t + 0.001625155 * t ^ 2 + 274.292 * Math.Log(t) + (-0.0000000249936 + 0.000000000743288 * t) * (101325 - vaporp)

        Else

            If t >= 273.15 And t <= 373.125 Then

                Call h2ostvif(t, vif)
                vaporp = Math.Exp(-5800.2206 / t + 1.3914993 - 0.048640239 * t + 0.0000417647680 * t ^ 2 - 0.0000000144520930 * t ^ 3 + 6.5459673 * Math.Log(t)) 'Saturation Pressure in Pa
                hideriv = 5800.2206 / (t ^ 2) - 0.048640239 + 0.000083529536 * t - 0.000000043356279 * t ^ 2 + 6.5459673 / t
                dterm = vaporp * hideriv
                sif = -23470.7325 - 0.1177858 * t + 0.0001501808 * t ^ 2 - 0.000000089466460 * t ^ 3 + 4188.095 * Math.Log(t) - 1.976361 * Math.Exp(-0.0865209 * (t - (273.14792))) + vif * dterm

            ElseIf t > 373.125 Then

                Call h2ostvif(t, vif)
                vaporp = Math.Exp(-5800.2206 / t + 1.3914993 - 0.048640239 * t + 0.0000417647680 * t ^ 2 - 0.0000000144520930 * t ^ 3 + 6.5459673 * Math.Log(t)) 'Saturation Pressure in Pa
                hideriv = 5800.2206 / (t ^ 2) - 0.048640239 + 0.000083529536 * t - 0.000000043356279 * t ^ 2 + 6.5459673 / t
                dterm = vaporp * hideriv
                textra = -23500.869 - 0.13817789 * t + 0.000158333 * t ^ 2 - 0.00000009481843 * t ^ 3 + 4194.3257 * Math.Log(t) + vif * dterm

                If t <= 403.128 Then

                    sif = textra

                ElseIf t > 403.128 Then

                    ' The cubic term is zero at 403.128 K, so entropy stays continuous across the
                    ' boundary.
                    sif = textra - 0.00000202367 * (t - 403.128) ^ 3

                End If
            End If
        End If

    End Sub

    'This routines calculates Specific Entropy of water vapor. [Goff and Gratch eq. 11]
    'sg in KJ/(KG*K), p in Pa and t in K
    ''' <summary>
    ''' Calculate Specific Entropy of water vapor. [Goff and Gratch eq. 11]
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="p">Saturation Pressure in Pa</param>
    ''' <param name="sg">Specific Entropy of water vapor in KJ/(KG*K)</param>
    ''' <remarks></remarks>
    Public Shared Sub h2osg(ByRef t As Double, ByRef p As Double, ByRef sg As Double)

        ' This routines calculates Specific Entropy of water vapor. [Goff and Gratch eq. 11]
        Dim A, B, C As Double
        Dim D, E As Double
        Dim R As Double

        ' Guards Math.Log(p) below. On this path a message box blocks the caller, and sg is
        ' returned unchanged.
        If p <= 1.0E-300 Then
            MsgBox("Pressure is too low to calculate Entropy of water vapor.")
            Exit Sub
        End If

        R = 461.514
        A = 1927.03 + 1.0959485 * t - 0.003892708 * t ^ 2 + 0.0000082520238 * t ^ 3
        B = -0.0000000080622878 * t ^ 4 + 0.0000000000030897984 * t ^ 5 + 1792.0705 * Math.Log(t)
        C = -R * Math.Log(p) - R * (0.000000007 - 0.00000000147184 * Math.Exp(1734.29 / t)) * p
        ' d/dT of the B term: the derivative of exp(1734.29 / t) is exp * (-1734.29 / t^2).
        D = -R * (-0.00000000147184 * Math.Exp(1734.29 / t) * (-1734.29 / t ^ 2)) * p * t
        E = -0.5 * (R * (0.00000000000000104 - 0.00000000000000000335297 * Math.Exp(3645.09 / t)) + R * 0.0000000000000122219 * Math.Exp(3645.09 / t) / t) * p ^ 2
        sg = A + B + C + D + E

    End Sub

    'This routine calculates Specific Heat capacity of saturated ice. [Rogers eq.9.19]
    'cpif in KJ/(KG*K) and t in K
    ''' <summary>
    ''' Calculate Specific Heat capacity of saturated ice. [Rogers eq.9.19]
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="cpif">Specific Heat capacity of saturated ice in KJ/(KG*K)</param>
    ''' <remarks></remarks>
    Public Shared Sub h2ocpif(ByRef t As Double, ByRef cpif As Double)

        '       This routine calculates Specific Heat capacity of saturated ice. [Rogers eq.9.19]

        Dim iderivpstp, ibtpstp, pstpit, pstpidtp, tinverse As Double
        Dim term1, term2, term3 As Double
        Dim vif, vifderiv As Double
        Dim term1a, term1b, term2a, term2b, term3a As Double

        tinverse = 1.0 / t

        If t < 273.15 Then
            pstpit = Math.Exp(-5674.5359 * tinverse + 6.3925247 - 0.009677843 * t + 0.00000062215701 * t ^ 2 + 0.0000000020747825 * t ^ 3 - 0.0000000000009484024 * t ^ 4 + 4.1635019 * Math.Log(t)) 'Saturation Pressure in Pa
            ' d(ln psat)/dT of the ice branch of h2ostp. Each coefficient is the power times the
            ' original, e.g. 2 * 0.00000062215701 = 0.00000124431402.
            pstpidtp = 5674.5359 * tinverse * tinverse - 0.009677843 + 0.00000124431402 * t + 0.0000000062243475 * t ^ 2 - 0.0000000000037936096 * t ^ 3 + 4.1635019 * tinverse
            iderivpstp = pstpit * pstpidtp
            cpif = 0.00107 * iderivpstp + 274.292 + 5.821166 * t + 0.0032503110 * t ^ 2
        Else
            pstpit = Math.Exp(-5800.2206 * tinverse + 1.3914993 - 0.048640239 * t + 0.0000417647680 * t ^ 2 - 0.0000000144520930 * t ^ 3 + 6.5459673 * Math.Log(t))
            pstpidtp = 5800.2206 * tinverse ^ 2 - 0.048640239 + 0.000083529536 * t - 0.000000043356279 * t ^ 2 + 6.5459673 * tinverse
            iderivpstp = pstpit * pstpidtp
            ' Second derivative of saturation pressure: p * (d2 ln p/dT2) + p * (d ln p/dT)^2.
            ' Here -11600.4412 = -2 * 5800.2206.
            ibtpstp = pstpit * (-11600.4412 * tinverse ^ 3 + 0.000083529536 - 0.000000086712560 * t - 6.5459673 * tinverse ^ 2) + pstpit * pstpidtp * pstpidtp
            If t >= 273.15 And t <= 373.125 Then
                ' Derivative of the first dterm polynomial in h2osthif. For example, 2 *
                ' 0.08134865 = 0.1626973, and 563.473 * 0.036 * ln(10) = 46.708 for the
                ' exponential term.
                term1 = 4193.0463 - 0.1626973 * t + 0.0004353399 * t ^ 2 - 0.000000402092 * t ^ 3 + 46.708003 * 10 ^ (0.036 * (273.15 - t))
            ElseIf t > 373.125 And t <= 403.128 Then
                term1 = 4194.325677 - 0.1381778833 * t + 0.000316665906 * t ^ 2 - 0.0000002844552894 * t ^ 3
            ElseIf t > 403.128 Then
                ' The extra term is the derivative of 0.0006059 * (t - 403.128)^3.1 from h2osthif:
                ' 0.0006059 * 3.1 = 0.00187829.
                term1 = 4194.325677 - 0.1381778833 * t + 0.000316665906 * t ^ 2 - 0.0000002844552894 * t ^ 3 - 0.00187829 * (t - 403.128) ^ 2.1
            End If
            Call h2ostvif(t, vif)
            term1a = -3.424442728 + 0.01619785 * t
            term1b = 0.01619785
            term2a = -2403.360201 - 1.40758895 * t + 0.106828765 * t ^ 2 - 0.0002914492351 * t ^ 3 + 0.000000373497936 * t ^ 4 - 0.00000000021203787 * t ^ 5
            term2b = -1.40758895 + 0.21365753 * t - 0.0008743477053 * t ^ 2 + 0.000001493991744 * t ^ 3 - 0.00000000106018935 * t ^ 4
            ' Quotient rule for d(vif)/dT, with vif = term1a / term2a as in h2ostvif. term1b and
            ' term2b are the derivatives of numerator and denominator.
            term3a = (term1b * term2a - term1a * term2b) / (term2a ^ 2)
            ' d/dT of T * v * dp/dT, expanded as v * p' + T * v' * p' + T * v * p''.
            term2 = vif * iderivpstp + t * term3a * iderivpstp + t * vif * ibtpstp
            cpif = term1 + term2
        End If

    End Sub

    'This routine calculates Specific Heat capacity of water vapor. [Goff and Gratch eq. 15]
    'cpg in KJ/(KG*K), p in Pa and t in K
    ''' <summary>
    ''' Calculate Specific Heat capacity of water vapor. [Goff and Gratch eq. 15]
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="p">Saturation Pressure in Pa</param>
    ''' <param name="cpg">Specific Heat capacity of water vapor in KJ/(KG*K)</param>
    ''' <remarks></remarks>
    Public Shared Sub h2ocpg(ByRef t As Double, ByRef p As Double, ByRef cpg As Double)

        '       This routine calculates Specific Heat capacity of water vapor. [Goff and Gratch eq. 15]
        Dim tinverse As Double

        tinverse = 1.0 / t
        ' dHg/dT of the Goff and Gratch enthalpy at constant p. For example, 0.0011780747 *
        ' 1734.29 = 2.0431 for the first pressure term.
        cpg = 1803.5706 + 0.72800926 * t - 0.0044032866 * t * t + 0.000011490643 * t * t * t - 0.000000008754131 * t ^ 4 + 2.0431233 * tinverse * tinverse * Math.Exp(1734.29 * tinverse) * p + 0.000000010280322 * tinverse * tinverse * p * p * Math.Exp(3645.09 * tinverse)

    End Sub
    ' This routine calculates Viscosity of liquid(Rogers eq. 9.18, interpolation for 273.15 to 647.05)
    ''' <summary>
    ''' Calculate Viscosity of liquid
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="muf">Viscosity of liquid in Pa . s</param>
    ''' <remarks></remarks>
    Public Shared Sub h2omuf(ByRef t As Double, ByRef muf As Double)
        ' This routine calculates Viscosity of liquid(Rogers eq. 9.18, interpolation for 273.15 to 647.05)
        Dim x2, fact, xx As Double
        Dim i As Integer
        ' n0 is the last usable index. The arrays have 55 entries, with a zero placeholder at
        ' index 0, so knots 1 to 54 line up with the 1-based loop below.
        Dim n0 As Integer = 54
        Dim xtab, ytab, ytabp As Double()

        xtab = New Double() {0, 273.15, 275.0, 280.0, 285.0, 290.0, 295.0, 300.0, 305.0, 310.0, 315.0, 320.0, 325.0, 330.0, 335.0, 340.0, 345.0, 350.0, 355.0, 360.0, 365.0, 370.0, 373.15, 375.0, 380.0, 385.0, 390.0, 400.0, 410.0, 420.0, 430.0, 440.0, 450.0, 460.0, 470.0, 480.0, 490.0, 500.0, 510.0, 520.0, 530.0, 540.0, 550.0, 560.0, 570.0, 580.0, 590.0, 600.0, 610.0, 620.0, 625.0, 630.0, 635.0, 640.0, 645.0}

        ytab = New Double() {0, 0.00175, 0.001652, 0.001422, 0.001225, 0.00108, 0.000959, 0.000855, 0.000769, 0.000695, 0.000631, 0.000577, 0.000528, 0.000489, 0.000453, 0.00042, 0.000389, 0.000365, 0.000343, 0.000324, 0.000306, 0.000289, 0.000279, 0.000274, 0.00026, 0.000248, 0.000237, 0.000217, 0.0002, 0.000185, 0.000173, 0.000162, 0.000152, 0.000143, 0.000136, 0.000129, 0.000124, 0.000118, 0.000113, 0.000108, 0.000104, 0.000101, 0.000097, 0.000094, 0.000091, 0.000088, 0.000084, 0.000081, 0.000077, 0.000072, 0.00007, 0.000067, 0.000064, 0.000059, 0.000054}


        ytabp = New Double() {0, 0, 0.000002850498, 0.0000005572035, 0.000002840688, 0.0000005600441, 0.0000006791357, 0.0000008034133, 0.0000004272112, 0.000000367742, 0.0000005018207, 0.00000002497515, 0.0000005982787, -0.00000001808988, 0.0000001940808, -0.00000003823346, 0.0000004388530, -0.00000003717857, 0.0000001898613, -0.000000002266489, 0.00000005920469, 0.000000005447724, 0.0000003071618, -0.0000001391218, 0.0000001507870,
                0.00000001597368, 0.00000002531828, 0.00000003605833, 0.00000001044840, 0.00000004214808, 0.0000000009592714, 0.00000001401483, 0.000000002981403, 0.00000003405956, -0.00000001921963, 0.00000004281895, -0.00000003205617, 0.00000002540572, -0.00000000956673, 0.00000001286119, 0.00000001812195,
                -0.00000002534901, 0.00000002327410, -0.00000000774737, 0.000000007715383, -0.00000002311416, 0.00000002474127, -0.00000001585092, -0.00000002133758, 0.00000004120126, -0.00000008453240, 0.00000005692832, -0.0000001431809, 0.00000003579522, 0}


        ' Below the table range the result is zero, not an extrapolation.
        If t < 273.14 Then

            muf = 0.0

        Else

            x2 = t

            ' Finds the knot interval holding t. The 0.01% widening lets a t that sits on a knot
            ' match. The table ends at 645 K, so a t above about 645.06 K falls to the last
            ' interval.
            For i = 1 To n0 - 2

                If x2 >= xtab(i) * 0.9999 And x2 <= xtab(i + 1) * 1.0001 Then Exit For
            Next i

            fact = xtab(i + 1) - xtab(i)
            ' Cubic spline evaluation using the stored second derivatives ytabp; the end values
            ' (index 1 and 54) are zero. At a knot the two curvature terms cancel. For example, t
            ' = 300 returns ytab(7) = 0.000855 exactly.
            xx = ytabp(i) / 6 * ((xtab(i + 1) - x2) ^ 3 / fact - fact * (xtab(i + 1) - x2))
            xx = xx + ytabp(i + 1) / 6 * ((x2 - xtab(i)) ^ 3 / fact - fact * (x2 - xtab(i)))
            xx = xx + ytab(i) * (xtab(i + 1) - x2) / fact + ytab(i + 1) * (x2 - xtab(i)) / fact
            muf = xx

        End If
    End Sub

    '   This routine calculates Viscosity of saturated vapor. [Equ. 10 in Reid et al.]
    '   mug in Pa.s, t in K and p in Pa
    ''' <summary>
    ''' Calculate Viscosity of saturated vapor
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="p">Saturation Pressure in Pa</param>
    ''' <param name="mug">Viscosity of saturated vapor in Pa.s </param>
    ''' <remarks></remarks>
    Public Shared Sub h2omug(ByRef t As Double, ByRef p As Double, ByRef mug As Double)
        'This routine calculates Viscosity of saturated vapor. [Equ. 10 in Reid et al.]

        Dim Mw, lhs, tbyc, diachi, Y As Double

        ' Mw receives the saturated vapor specific volume here, not a molar mass.
        h2ovg(t, p, Mw)
        If t <= 800.0 Then
            lhs = (0.36100000 * t) - 10.2000000
        Else
            lhs = 39.370000000 * t ^ 1.5 / (3315.000000 - t + 0.00115800 * t * t)
        End If

        ' 0.001 / v is vapor density in g/cm3.
        Y = 0.001 / Mw
        tbyc = Math.Pow(t, 0.5) / lhs
        diachi = 86.544 * tbyc ^ 1.5
        ' lhs is in micropoise, so the factor 1e-7 gives Pa.s. The bracket is the density
        ' correction.
        mug = (1 + (0.175 * diachi * Y) + 0.8651 * diachi * diachi * Y * Y) * lhs * 0.0000001
    End Sub

    ' This routine calculates Thermal Conductivity of liquid(Rogers eq. 9.18, interpolation for 273.15 to 647.05)
    ''' <summary>
    ''' Calculate Thermal Conductivity of liquid
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="kf">Thermal Conductivity of liquid in W/(m.K)</param>
    ''' <remarks></remarks>
    Public Shared Sub h2okf(ByRef t As Double, ByRef kf As Double)
        Dim x2, xx, fact As Double
        Dim i As Integer
        Dim n0 As Integer = 54
        Dim xtab, ytab, ytabp As Double()

        xtab = New Double() {0, 273.15, 275, 280, 285, 290, 295, 300, 305, 310, 315, 320, 325, 330, 335, 340, 345, 350, 355, 360, 365, 370, 373.15, 375, 380, 385, 390, 400, 410, 420, 430, 440, 450, 460, 470, 480, 490, 500, 510, 520, 530,
           540, 550, 560, 570, 580, 590, 600, 610, 620, 625, 630, 635, 640, 645}

        ytab = New Double() {0, 0.569, 0.574, 0.582, 0.59, 0.598, 0.606, 0.613, 0.62, 0.628, 0.634, 0.64, 0.645, 0.65, 0.656, 0.66, 0.668, 0.668, 0.671, 0.674, 0.677, 0.679, 0.68, 0.681, 0.683, 0.685, 0.686, 0.688, 0.688, 0.688, 0.685, 0.682, 0.678, 0.673, 0.667, 0.66, 0.651, 0.642, 0.631, 0.621,
            0.608, 0.594, 0.58, 0.563, 0.548, 0.528, 0.513, 0.497, 0.467, 0.444, 0.43, 0.412, 0.392, 0.367, 0.331}

        ytabp = New Double() {0, 0, -0.0005357262, 0.0001446467, -0.00004286045, 0.00002679512, -0.00006432004, -0.000009514979, 0.00010238, -0.0001600048, 0.00005763934, -0.00007055254, -0.00001542919, 0.0001322693, -0.000273648, 0.0004823226, -0.0006956424, 0.0003802469, -0.0001053451, 0.00004113335, -0.00005918835, -0.00004437997,
                               0.00016638, -0.0001002822, 0.00004456398, -0.00007797373, 0.00002733095, -0.00004300598, 0.00002469298, -0.00005576592, 0.00001837071, -0.00001771692, -0.000007503014, -0.00001227102, -0.000003412914, -0.00003407733, 0.00001972222, -0.00004481155, 0.0000395240, -0.00005328443, -0.000006386284,
                               0.00001882956, -0.00006893197, 0.00007689833, -0.0001186613, 0.00009774699, 0.00002767338, -0.0002684405, 0.0002060886, -0.0001359141, -0.0001966929, -0.00003731441, -0.0001340495, -0.0006264876, 0}

        ' Below the table range the result is zero, not an extrapolation.
        If t < 273.14 Then

            kf = 0.0

        Else

            x2 = t
            For i = 1 To n0 - 2
                If x2 >= xtab(i) * 0.9999 And x2 <= xtab(i + 1) * 1.0001 Then Exit For
            Next
            fact = xtab(i + 1) - xtab(i)
            ' Same cubic spline evaluation as h2omuf. For example, t = 300 returns exactly 0.613.
            xx = ytabp(i) / 6 * ((xtab(i + 1) - x2) ^ 3 / fact - fact * (xtab(i + 1) - x2))
            xx = xx + ytabp(i + 1) / 6 * ((x2 - xtab(i)) ^ 3 / fact - fact * (x2 - xtab(i)))
            xx = xx + ytab(i) * (xtab(i + 1) - x2) / fact + ytab(i + 1) * (x2 - xtab(i)) / fact
            kf = xx

        End If
    End Sub

    '       This routine calculates Thermal Conductivity of saturated vapor
    '    kg in W/(m.K), p in Pa and t in K
    ''' <summary>
    ''' Calculate Thermal Conductivity of saturated vapor
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="p">Saturation Pressure in Pa</param>
    ''' <param name="kg">Thermal Conductivity of saturated vapor in W/(m.K)</param>
    ''' <remarks></remarks>
    Public Shared Sub h2okg(ByRef t As Double, ByRef p As Double, ByRef kg As Double)
        Dim pc As Double
        Dim tterm As Double
        Dim a As Double
        Dim pterm, k0, aterm As Double

        ' Converts Pa to atm (1 / 101325).
        pc = 0.0000098692 * p
        a = 934000000.0#
        tterm = 0.00001546600000 * Math.Pow(t, 0.5) / (1 + 1737.3 / (t * 10 ^ (12 / t)))
        ' Pressure correction; it is zero when p is zero.
        aterm = 0.000010970000000# * (10 ^ (a * pc / t ^ 4) - 1)
        k0 = tterm + aterm
        ' 418.68 converts cal/(cm.s.K) to W/(m.K).
        kg = k0 * 418.68

    End Sub

    '   This routine calculates Specific Volume of dry air.
    '   vda in m3/Kg of dry air, t in K and p is Pa
    ''' <summary>
    ''' Calculate Specific Volume of dry air. [Rogers Eq.9.5]
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="p">Saturation Pressure in Pa</param>
    ''' <param name="vda">Specific Volume of dry air in m3/Kg of dry air</param>
    ''' <remarks></remarks>
    Public Shared Sub dairv(ByRef t As Double, ByRef p As Double, ByRef vda As Double)

        ' Ideal gas with R = 287.04 J/(kg.K). Callers pass the dry-air partial pressure, e.g. p -
        ' pg.
        vda = 287.04 * t / p

    End Sub
    ''' <summary>
    ''' Calculate Humidity Ratio at saturation using Goff equation.
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="p">Saturation Pressure in Pa</param>
    ''' <param name="hrsat">Humidity Ratio at saturation</param>
    ''' <param name="pgsat">Pressure for Humidity Ratio at saturation in Pa</param>
    ''' <remarks></remarks>
    Public Shared Sub airsthr(ByRef t As Double, ByRef p As Double, ByRef hrsat As Double, ByRef pgsat As Double)

        'This routine calculates Humidity Ratio at saturation using Goff equation. 
        Dim t1 As Double
        Dim log10pstp, t6 As Double
        Dim t4 As Double

        t1 = 373.15 / t
        ' Goff-Gratch equation in t1 = 373.15 / t, giving log10 of pressure in mmHg. At t =
        ' 373.15, t1 = 1, every term but 2.8808 vanishes, and 10^2.8808 is about 760 mmHg.
        log10pstp = -7.90298 * (t1 - 1) + 5.02808 * Math.Log10(t1) - 1.3816 * (10 ^ (-7)) * (10 ^ (11.344 * (1 - 1 / t1)) - 1) + 8.1328 * (10 ^ (-3)) * (10 ^ (-3.49149 * (t1 - 1)) - 1) + 2.8808
        t6 = 10 ^ log10pstp
        ' 133.32 Pa per mmHg, so 760 mmHg becomes about 101323 Pa.
        pgsat = t6 * 133.32
        ' Both pressures are in mmHg here (0.0075006 mmHg per Pa), and 0.622 is the water-to-air
        ' molar mass ratio. The result is negative or infinite once the saturation pressure
        ' reaches the total pressure.
        t4 = 0.622 * t6 / (p * 0.0075006 - t6)
        hrsat = t4

    End Sub

    '       This routine calculates Dew point temperature.
    '		Tdew in K, t in K, p in Pa, hr = humidity ratio
    ''' <summary>
    ''' Calculate Dew point temperature. [Rogers Eq.9.5]
    ''' </summary>
    ''' <param name="t">Temperature</param>
    ''' <param name="p">Saturation Pressure in Pa</param>
    ''' <param name="hr">Humidity ratio</param>
    ''' <param name="tdew">Dew point temperature in K</param>
    ''' <remarks></remarks>
    Public Shared Sub airtdew(ByRef t As Double, ByRef p As Double, ByRef hr As Double, ByRef tdew As Double)

        '       This routine calculates Dew point temperature.

        Dim dsthrhdb, hrsatold, delt, hrsatnew As Double
        Dim p6, t5, t15, pg0sat, pgsat, tinit, t1, hrsat As Double
        Dim i As Integer

        ' For essentially dry air the dew point is returned as 0.
        If hr <= 0.00000001 Then
            tdew = 0.0
        Else

            Call h2ostp(t, pg0sat)
            ' At or below boiling at p, the search starts at 90% of the boiling temperature;
            ' otherwise it starts at t.
            If p <= pg0sat Then

                Call h2ostt(p, tinit)
                t5 = tinit * 0.9

            Else

                t5 = t

            End If
            t1 = t5 * 0.99
            ' At most five secant steps on hrsat(T) = hr, with a 1% lower second point.
            For i = 0 To 4
                Call airsthr(t5, p, hrsatold, pgsat)
                Call airsthr(t1, p, hrsatnew, dsthrhdb)
                delt = -(hrsatnew - hr) * (t5 - t1) / (hrsatold - hrsatnew)
                If Math.Abs(delt) < 0.01 Then Exit For
                t5 = t1
                t1 = t1 + delt
            Next i
            tdew = t1 + delt

        End If

    End Sub

    '   This routine calculates Specific Enthalpy of dry air. [Rogers eq. 9.6]
    'hda in Kj/Kg of dry air and t in K
    ''' <summary>
    ''' Calculate Specific Enthalpy of dry air. [Rogers eq. 9.6]
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="hda">Specific Enthalpy of dry air in Kj/Kg of dry air</param>
    ''' <remarks></remarks>
    Public Shared Sub dairh(ByRef t As Double, ByRef hda As Double)
        'This routine calculates Specific Enthalpy of dry air. [Rogers eq. 9.6]

        Dim t7 As Double

        t7 = t - 273.15
        ' 0.2404 kcal/(kg.K) times 4186.8 J/kcal, zero at 0 °C. For example, 300 K gives 26.85 *
        ' 0.2404 * 4186.8 = 27025.
        hda = 0.2404 * t7
        hda = hda * 4186.8

    End Sub

    '   This routine calculates Specific Entropy of dry air.
    'sda in KJ/(Kg*K) of dry air, t in K and p is Pa
    ''' <summary>
    ''' Calculate Specific Entropy of dry air.
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="p">Saturation Pressure in Pa</param>
    ''' <param name="sda">Specific Entropy of dry air in KJ/(Kg*K)</param>
    ''' <remarks></remarks>
    Public Shared Sub dairs(ByRef t As Double, ByRef p As Double, ByRef sda As Double)

        '   This routine calculates Specific Entropy of dry air.

        Dim intst As Double
        Dim tinverse, dydts, d2ydt2s, d2yd2ts, dydt2s As Double
        Dim tspecv, vda As Double
        Dim Runiv, Mda As Double

        Runiv = 8314.3
        Mda = 28.9645

        tinverse = 1.0 / t
        d2ydt2s = 0.0349568 - 6.68772 * tinverse - 2101.41 * tinverse * tinverse + 92474.6 * tinverse * tinverse * tinverse
        dydts = 0.00125975 - 0.190905 * tinverse + 63.2467 * tinverse * tinverse
        d2yd2ts = 6.68772 * tinverse * tinverse + 4202.82 * tinverse * tinverse * tinverse - 277423 * tinverse * tinverse * tinverse * tinverse
        dydt2s = 0.190905 * tinverse * tinverse - 126.4934 * tinverse * tinverse * tinverse

        Call dairv(t, p, vda)

        sda = 34373.874 + 5.2863609 * t - 0.015608795 * t ^ 2 + 0.000024880547 * t ^ 3 - 0.000000012230416 * t ^ 4 + 28709.015 * Math.Log(t) - 196125.465 - Runiv * (Math.Log(0.0000098692 * p) - Math.Log(p * vda * Mda / Runiv / t) + (d2ydt2s + t * d2yd2ts) / vda / Mda + 0.5 * (dydts + t * dydt2s) / vda ^ 2 / Mda ^ 2)
        ' Converts from per kmol to per kg using the molar mass.
        sda = sda / Mda

    End Sub

    '   This routine calculates Partial Pressure of water vapor in the air.
    '	pg in Pa, p in Pa, t in K and hr = humidity
    ''' <summary>
    ''' Calculate Partial Pressure of water vapors.
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="p">Saturation Pressure in Pa</param>
    ''' <param name="hr">Humidity ratio</param>
    ''' <param name="pg">Partial Pressure of water vapors in Pa</param>
    ''' <remarks></remarks>
    Public Shared Sub airpg(ByRef t As Double, ByRef p As Double, ByRef hr As Double, ByRef pg As Double)

        '   This routine calculates Partial Pressure of water vapor in the air.

        Dim dpgdaird, pgguess, pgboldguess As Double
        Dim rda, rg, pdninitguess, pdnboldguess As Double
        Dim vdainit, vdabold, vginit, vgbold As Double
        Dim i As Integer
        If hr = 0.0 Then
            pg = 0.0
        Else

            rda = 28.9645
            rg = 18.01528
            ' Starting guess from the ideal-gas mole fraction. For example, hr = 0.01 at 101325 Pa
            ' gives 0.289645 / 18.304925 * 101325 = 1603 Pa.
            pdninitguess = hr * rda / (hr * rda + rg) * p
            pdnboldguess = 0.99 * pdninitguess

            For i = 0 To 4
                Call dairv(t, p - pdninitguess, vdainit)
                Call dairv(t, p - pdnboldguess, vdabold)
                Call h2ovg(t, pdninitguess, vginit)
                Call h2ovg(t, pdnboldguess, vgbold)
                ' Secant step on hr = vda / vg. Both volumes belong to the same mixture volume, so
                ' their ratio is the vapor-to-dry-air mass ratio.
                dpgdaird = -((vdabold / vgbold) - hr) * (pdninitguess - pdnboldguess) / (vdainit / vginit - vdabold / vgbold)
                ' Converged when the pressure step is below 1 Pa. At most five steps are taken.
                If Math.Abs(dpgdaird) < 1 Then Exit For
                pdninitguess = pdnboldguess
                pdnboldguess = pdnboldguess + dpgdaird
            Next i
            pg = pdnboldguess + dpgdaird

        End If

    End Sub

    '   This routine calculates Specific Volume of moist air.
    '   vs in m3/Kg of moist Air, t = K, p = Pa and hr = humidity
    ''' <summary>
    ''' Calculate Specific Volume of moist air. [Rogers Eq.9.3]
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="p">Saturation Pressure in Pa</param>
    ''' <param name="hr">Humidity ratio</param>
    ''' <param name="vs">Specific Volume of moist air in m3/Kg of dry air</param>
    ''' <remarks></remarks>
    Public Shared Sub mairv(ByRef t As Double, ByRef p As Double, ByRef hr As Double, ByRef vs As Double)

        '   This routine calculates Specific Volume of moist air.

        vs = 461.54 * (hr + 0.622) * t / p
    End Sub


    '   This routine calculates Specific Enthalpy of moist air.
    '   hs in KJ/KG(dry Air), t in K and hr = humidity
    ''' <summary>
    ''' Calculate Specific Enthalpy of moist air.
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="hr">Humidity ratio</param>
    ''' <param name="hs">Specific Enthalpy of moist air in KJ/KG(dry Air)</param>
    ''' <remarks></remarks>
    Public Shared Sub mairh(ByRef t As Double, ByRef hr As Double, ByRef hs As Double)
        'This routine calculates Specific Enthalpy of moist air.

        Dim t6 As Double
        t6 = t - 273.15
        ' Uses 597.3 kcal/kg latent heat at 0 °C and 0.441 vapor heat capacity, then 4186.8
        ' converts kcal to J.
        hs = 0.2404 * t6 + (597.3 + 0.441 * t6) * hr
        hs = hs * 4186.8
    End Sub

    '   This routine calculates Specific Heat Capacity of moist air.
    '   cps in KJ/(KG*K), t = K, p = Pa and hr = humidity
    ''' <summary>
    ''' Calculate Specific Heat Capacity of moist air.
    ''' </summary>
    ''' <param name="hr">Humidity ratio</param>
    ''' <param name="cps">Specific Heat Capacity of moist air in KJ/(KG*K)</param>
    ''' <remarks></remarks>
    Public Shared Sub maircp(ByRef hr As Double, ByRef cps As Double)
        ' Per kg of dry air: dry-air heat capacity plus hr times vapor heat capacity.
        cps = 1004.8 + 1846.4 * hr

    End Sub

    '   This routine calculates Specific Entropy of moist air.
    'ss in KJ/(KG(dry Air)*K), t in K, p in Pa and hr = humidity
    ''' <summary>
    ''' Calculate Specific Entropy of moist air.
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="p">Saturation Pressure in Pa</param>
    ''' <param name="hr">Humidity ratio</param>
    ''' <param name="ss">Specific Entropy of moist air in KJ/(KG(dry Air)*K)</param>
    ''' <remarks></remarks>
    Public Shared Sub mairs(ByRef t As Double, ByRef p As Double, ByRef hr As Double, ByRef ss As Double)

        '   This routine calculates Specific Entropy of moist air.

        Dim pg, sda, sg As Double

        Call airpg(t, p, hr, pg)
        ' Dry-air entropy is evaluated at its own partial pressure p - pg, not at the total
        ' pressure.
        Call dairs(t, p - pg, sda)
        ' h2osg takes Log of the vapor pressure, so for practically dry air the vapor entropy is
        ' set to zero rather than called with pg near zero.
        If hr < 0.000000000000001 Then sg = 0.0
        If hr >= 0.000000000000001 Then Call h2osg(t, pg, sg)
        ss = sda + hr * sg

    End Sub

    '   This routine calculates Humidity Ratio knowing Dry Bulb and Wet Bulb temperatures
    'hr = Humidity ratio , tdb in K, twb in K and p = Pa 
    ''' <summary>
    ''' Calculate Humidity Ratio knowing Dry Bulb and Wet Bulb temperatures. [Rogers Eq. 9.11, 9.12 & 9.13]
    ''' </summary>
    ''' <param name="tdb">Temperature of Dry-Bulb Thermoneter in K</param>
    ''' <param name="twb">Temperature of Wet-Bulb Thermoneter in K</param>
    ''' <param name="p">Saturation Pressure in Pa</param>
    ''' <param name="hr">Humidity ratio</param>
    ''' <param name="rh">Relative Humidity</param>
    ''' <remarks></remarks>
    Public Shared Sub humid(ByRef tdb As Double, ByRef twb As Double, ByVal p As Double, ByRef hr As Double, ByRef rh As Double)

        'This routine calculates Humidity Ratio knowing Dry Bulb and Wet Bulb temperatures

        Dim hrsat, twbc, tdbc, t2, log10pstp, pstp, psatwb As Double
        Dim u1 As Double
        Dim pgsat As Double

        tdbc = tdb - 273.15
        twbc = twb - 273.15

        t2 = 373.15 / twb
        log10pstp = -7.90298 * (t2 - 1) + 5.02808 * Math.Log10(t2) - 1.3816 * (10 ^ (-7)) * (10 ^ (11.344 * (1 - 1 / t2)) - 1) + 8.1328 * (10 ^ (-3)) * (10 ^ (-3.49149 * (t2 - 1)) - 1) + 2.8808
        pstp = 10 ^ log10pstp

        'humidity ratio at wet bulb temperature
        psatwb = 0.622 * pstp / (p * 0.0075006 - pstp)

        ' Psychrometric balance in kcal/kg units: 597.3 is latent heat at 0 °C, 0.441 is vapor
        ' heat capacity, and 0.24 is dry-air heat capacity.
        hr = ((597.3 - 0.559 * twbc) * psatwb - 0.24 * (tdb - twb)) / (0.441 * tdbc + 597.3 - twbc)

        'relative humidity at dry bulb temperature
        Call airsthr(tdb, p, u1, pgsat)
        ' rh here is hr over the saturation humidity ratio at tdb, a ratio of humidity ratios
        ' rather than of vapor pressures.
        rh = hr / u1

    End Sub

    'This routine calculates wet bulb temperature (if input dry bulb temperature and saturated air, RH = 100).
    '  (tdb temperature of dry bulb thermometer in K, twb temperature wet bulb thermometer in K and p=pressure in Pa)
    ''' <summary>
    ''' Calculate wet bulb temperature given a saturated air (RH=100)
    ''' </summary>
    ''' <param name="tdb">Temperature of Dry-Bulb Thermoneter in K</param>
    ''' <param name="twb">Temperature of Wet-Bulb Thermoneter in K</param>
    ''' <param name="p">Saturation Pressure in Pa</param>
    ''' <remarks></remarks>
    Public Shared Sub humid0(ByRef tdb As Double, ByRef twb As Double, ByRef p As Double)
        Dim twbnew, u7 As Double
        Dim hstplus, rhsatplus, rhsatgold, u5, hrsatplus As Double
        Dim hstgold, rsatgd As Double
        Dim intstpdh, intstmdh, intsdahmdh, hfgtgd As Double
        Dim hgtgold, hstmold As Double
        Dim hstmnew, hfgtm, hgtmnew As Double
        Dim pg0sat As Double
        Dim i As Integer

        '       This routine calculates wet bulb temperature (if input dry bulb temperature
        '       and saturated air, RH = 100).
        '  (tdb temperature of dry bulb thermometer in K,
        '   twb temperature wet bulb thermometer in K and p=pressure in Pa)


        Call h2ostp(tdb, pg0sat)
        ' Above saturation at tdb, the search starts at tdb; otherwise at 90% of the boiling
        ' temperature at p.
        If p > pg0sat Then

            u5 = tdb
            u7 = u5 * 0.9999

        Else

            Call h2ostt(p, hrsatplus)
            u5 = hrsatplus * 0.9

            u7 = u5 * 0.9999

        End If

        ' Dry-air enthalpy at tdb stays fixed for every step.
        Call dairh(tdb, intsdahmdh)

        For i = 0 To 19

            Call h2osthif(u5, hstgold)

            Call airsthr(u5, p, rhsatgold, rsatgd)
            Call dairh(u5, intstpdh)
            ' rsatgd holds the saturation pressure from airsthr here, not a humidity ratio. hg is
            ' only evaluated when that pressure exceeds 1e-10 Pa; otherwise the vapor enthalpy is
            ' taken as zero.
            If rsatgd > 0.0000000001 Then
                Call h2ohg(u5, rsatgd, hgtgold)
            Else: hgtgold = 0.0
            End If

            Call h2osthif(u7, hstmold)


            Call airsthr(u7, p, rhsatplus, rsatgd)

            Call dairh(u7, intstmdh)

            If rsatgd > 0.0000000001 Then
                Call h2ohg(u7, rsatgd, hfgtm)
            Else: hfgtm = 0.0
            End If
            ' Secant step on the energy balance h_da(T) - h_da(tdb) + Ws(T) * (hg(T) - hif(T)) =
            ' 0. The numerator is that residual at u7, and the denominator is its change between
            ' u7 and u5.
            twbnew = -(intstmdh - intsdahmdh + rhsatplus * (hfgtm - hstmold)) * (u7 - u5) / (intstmdh + rhsatplus * (hfgtm - hstmold) - intstpdh - rhsatgold * (hgtgold - hstgold))
            If Math.Abs(twbnew) < 0.01 Then Exit For
            u5 = u7

            u7 = u7 + twbnew

        Next

        ' i reaches 20 only when all 20 passes ran without Exit For. On that path twb keeps
        ' whatever the caller passed in, and the only notice is the console line.
        If i >= 20 Then
            Console.WriteLine("#### ERROR - Iteration does not converge insubroutine HUMID0.")
        Else
            twb = u7 + twbnew
        End If

    End Sub

    '       This routine calculates Relative Humidity and Wet Bulb temperature
    'rh  = Relative humidity, twb = wet bulb temperature in K, tdb = dry bulb temperature in K
    'hr = humidity ratio , and p = pressure in Pa 
    ''' <summary>
    ''' Calculate Relative Humidity and Wet Bulb temperature
    ''' </summary>
    ''' <param name="tdb">Temperature of Dry-Bulb Thermoneter in K</param>
    ''' <param name="twb">Temperature of Wet-Bulb Thermoneter in K</param>
    ''' <param name="p">Saturation Pressure in Pa</param>
    ''' <param name="hr">Humidity ratio</param>
    ''' <param name="rh">Relative Humidity</param>
    ''' <remarks></remarks>
    Public Shared Sub humid2(ByRef tdb As Double, ByRef twb As Double, ByRef p As Double, ByRef hr As Double, ByRef rh As Double)
        Dim twbnew As Double
        Dim twb0, twbold, hrtold, u2, u5 As Double
        Dim hrtnew, hrt0, hrtp, pg0sat As Double
        Dim i As Integer

        '       This routine calculates Relative Humidity and Wet Bulb temperature

        Call humid0(tdb, twb0, p)

        ' For essentially dry air the humid0 result is used directly and rh is 0.
        If hr < 0.0000000001 Then

            twb = twb0
            rh = 0.0

        Else

            twbold = twb0
            Call h2ostp(tdb, pg0sat)

            If p > pg0sat Then

                hrtold = tdb

            Else

                Call h2ostt(p, hrtp)
                hrtold = hrtp * 0.9999

            End If

            For i = 0 To 19

                Call humid(tdb, twbold, p, u2, rh)
                Call humid(tdb, hrtold, p, hrt0, rh)
                twbnew = twbold + (hrtold - twbold) * (hr - u2) / (hrt0 - u2)
                ' This call runs last in each pass, so on exit rh belongs to twbnew, the value
                ' returned in twb.
                Call humid(tdb, twbnew, p, hrtnew, rh)
                If Math.Abs(twbnew - hrtold) < 0.01 Then Exit For

                ' When the new point and the current one give humidity on the same side of hr, the
                ' current point becomes the older one; otherwise the older point is kept.
                If (hrtnew - hr) * (hrt0 - hr) > 0.0 Then twbold = hrtold

                hrtold = twbnew

            Next

            ' As in humid0, i equals 20 only after a full loop without convergence. twb is then
            ' left untouched, but rh still holds the value from the last call.
            If i >= 20 Then
                Console.WriteLine("#### ERROR - Iteration does not converge in subroutine HUMID2.")
            Else
                twb = twbnew
            End If

        End If

    End Sub

    '   This routine calculates Absolute Viscosity of dry air.
    'muda = Viscosity of dry air (Pa.s)and t = temperature (K)
    ''' <summary>
    ''' Calculate Absolute Viscosity of dry air.
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="muda">Viscosity of dry air in Pa.s</param>
    ''' <remarks></remarks>
    Public Shared Sub dairmu(ByRef t As Double, ByRef muda As Double)

        ' Sutherland law with constant 110.4 K. For example, 300 K gives 1.846e-5 Pa.s.
        muda = 0.000001458 * t ^ 1.5 / (t + 110.4)

    End Sub

    '       This routine calculates Viscosity of moist air.
    'Calculated from Equ. 9.9.4 of Reid et al.
    'mua kg/(m.s), t = K, p = Pa and hr = humidity
    ''' <summary>
    ''' Calculate Viscosity of moist air.
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="p">Saturation Pressure in Pa</param>
    ''' <param name="hr">Humidity ratio</param>
    ''' <param name="mua">Viscosity of moist air in kg/(m.s) </param>
    ''' <remarks></remarks>
    Public Shared Sub mairmu(ByRef t As Double, ByRef p As Double, ByRef hr As Double, ByRef mua As Double)

        '       This routine calculates Viscosity of moist air.

        Dim phia, phiw, mug, muf As Double
        Dim xa, xw, xam, xwm As Double
        Dim t8 As Double
        Dim pgt7 As Double
        Dim t9 As Double
        Dim rda, rg As Double

        rda = 28.9645
        rg = 18.01528

        Call dairmu(t, t8)
        Call airpg(t, p, hr, pgt7)

        ' For practically dry air t9 = 1 only keeps t8 / t9 finite in phia. The vapor mole
        ' fraction xw is then near zero, so its term adds almost nothing.
        If hr <= 0.0000000001 Then

            t9 = 1
        Else
            Call h2omug(t, pgt7, t9)
        End If

        ' Mole fraction of dry air. For example, hr = 0.01 gives 1 / (1 + 0.016078) = 0.98418.
        xa = 1.0 / (1.0 + hr * rda / rg)
        xw = 1.0 - xa

        phia = (1.0 + (rg / rda) ^ 0.25 * (t8 / t9) ^ 0.5) ^ 2.0 / (8.0 + 8.0 * rda / rg) ^ 0.5
        phiw = (1.0 + (rda / rg) ^ 0.25 * (t9 / t8) ^ 0.5) ^ 2.0 / (8.0 + 8.0 * rg / rda) ^ 0.5

        ' Wilke-type mixing rule weighted by mole fractions.
        mua = xa * t8 / (xa + xw * phia) + xw * t9 / (xw + xa * phiw)

    End Sub

    '   This routine calculates Thermal Conductivity of dry air. 
    ' kda in W/(m.K) and t = K
    ''' <summary>
    ''' Calculate Thermal Conductivity of dry air.
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="kda">Thermal Conductivity of dry air in W/(m.K)</param>
    ''' <remarks></remarks>
    Public Shared Sub dairk(ByRef t As Double, ByRef kda As Double)

        Dim t10 As Double
        Dim k0 As Double
        Dim a As Double

        a = 245.4
        ' Same temperature form as h2okg, in cal/(cm.s.K), converted by 418.68.
        t10 = 0.000006325 * Math.Pow(t, 0.5) / (1 + a / (t * 10 ^ (12 / t)))
        k0 = t10
        kda = k0 * 418.68

    End Sub

    '   This routine calculates Thermal Conductivity of moist air.
    'ka in W/(m.K), p in Pa, t in K and hr = humidity
    ''' <summary>
    ''' Calculate Thermal Conductivity of moist air.
    ''' </summary>
    ''' <param name="t">Temperature in K</param>
    ''' <param name="p">Saturation Pressure in Pa</param>
    ''' <param name="hr">Humidity ratio</param>
    ''' <param name="ka">Thermal Conductivity of moist air in W/(m.K)</param>
    ''' <remarks></remarks>
    Public Shared Sub mairk(ByRef t As Double, ByRef p As Double, ByRef hr As Double, ByRef ka As Double)

        '   This routine calculates Thermal Conductivity of moist air.

        Dim pgt11, kgt11, kfdum, xwda, xdaw, phiw, phida As Double
        Dim tdum, xdadum, xwdum, pdum As Double
        Dim Mda, Mw As Double

        Mda = 28.9645
        Mw = 18.01528

        Call dairk(t, tdum)
        Call airpg(t, p, hr, pgt11)
        Call h2okg(t, pgt11, kfdum)

        ' xwda is the dry-air mole fraction, 1 / (1 + hr * Mda / Mw). xdaw is the vapor share.
        xwda = 1.0 / (1.0 + hr * Mda / Mw)
        xdaw = 1.0 - xwda

        ' Same mixing form as mairmu, applied to conductivities. When hr = 0, pg = 0 and h2okg
        ' still returns a finite value, so no special case is needed.
        phiw = (1.0 + (Mw / Mda) ^ 0.25 * (tdum / kfdum) ^ 0.5) ^ 2 / (8 + 8 * Mda / Mw) ^ 0.5
        phida = (1.0 + (Mda / Mw) ^ 0.25 * (kfdum / tdum) ^ 0.5) ^ 2 / (8 + 8 * Mw / Mda) ^ 0.5
        ka = xwda * tdum / (xwda + xdaw * phiw) + xdaw * kfdum / (xdaw + xwda * phida)

    End Sub

End Class
