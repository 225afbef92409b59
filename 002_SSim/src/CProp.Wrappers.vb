Option Strict Off
Imports SSim.Service

Partial Public Class CProp
    ''' <summary>
    ''' Wrappers that run the ByRef routine and also return its result.
    ''' </summary>
    Public Overridable Function dPr_sp(ByRef T As Double, ByRef P As Double, ByRef gr As Double, ByRef di As Double, ByRef Rl As Double, ByRef ii As Integer, ByRef dp As Double) As Double
        'Return dp
        dpsp(T, P, gr, di, Rl, ii, dp)
        Return dp
    End Function

    '*******************************************************************************
    Public Overridable Function dPr_tp(ByRef T As Double, ByRef P As Double, ByRef gr As Double, ByRef di As Double, ByRef Rl As Double, ByRef xi As Double, ByRef xo As Double, ByRef dP As Double) As Double
        'return dP
        dptp(T, P, gr, di, Rl, xi, xo, dP)
        Return dP
    End Function

    '*******************************************************************************
    Public Overridable Function dPr_ubend_sp(ByRef T As Double, ByRef P As Double, ByRef gr As Double, ByRef di As Double, ByRef st As Double, ByRef ii As Integer, ByRef dp As Double) As Double
        'Return dp
        dpubsp(T, P, gr, di, st, ii, dp)
        Return dp
    End Function

    '*******************************************************************************
    '    dpr_ubend_tp
    '    calculates the two-phase pressure drop for
    '        vapor entering as saturated vapor of quality x_o, traversing a singal u-bend
    '--------------------ARGUEMENT LIST---------------------------------------------
    '  INPUT:
    '        t    (r)  i  temperature                                        (f)
    '        p    (r)  i  pressure                                           (psia)
    '        g    (r)  i  mass flow rate                                     (lbm/ft2-s)
    '        d    (r)  i  inside diameter of pipe                            (ft)
    '        du   (r)  i  u-bend curvature diameter                          (ft)
    '        xo   (r)  i  outlet quality                                     (nd)
    '-------------------------------------------------------------------------------
    '  RETURNS:
    '    dpr_ubend_tp    (r)  wo  two-phase pressure drop                    (psf)
    '********************************************************************************
    Public Overridable Function dPr_ubend_tp(ByRef T As Double, ByRef P As Double, ByRef gr As Double, ByRef di As Double, ByRef st As Double, ByRef xo As Double, ByRef dP As Double) As Double
        dpubtp(T, P, gr, di, st, xo, dP)
        Return dP
    End Function

    '********************************************************************************
    '    dpr_tp
    '    dpr_tp calculates the two-phase pressure drop of a fluid flowing in a pipe of
    '    the specified state, mass flow rate, diameter, and length.
    '
    '    References: 1) Chisholm, D., Int. Jrnl, of Heat and Mass Trans., Vol. 16,
    '                   pg. 347, 1973.
    '                2) Lockhart and Martinelli, Chemical Engineering Progress, Vol. 54,
    '                   No. 2, Feb. 1949.
    '    Date: 9/22/86
    '--------------------ARGUEMENT LIST---------------------------------------------
    '  INPUT:
    '        t    (r)  i  average temperature                             (f)
    '        p    (r)  i  average pressure                                (psia)
    '        g    (r)  i  mass flow rate                                  (lbm/ft2-s)
    '        d    (r)  i  tube diameter                                   (ft)
    '        Rl    (r)  i  length                                         (ft)
    '        xi   (r)  i  inlet quality                                   (nd)
    '        xo   (r)  i  exit quality                                    (nd)
    '-------------------------------------------------------------------------------
    '  RETURNS:
    '      dpr_tp    (r)  wo  two-phase pressure drop                   (psf)
    'Added check for Reynolds number less than 2300 for laminar condition
    '************************************************************
    Public Overridable Function hr_sp(ByRef trin As Double, ByRef prin As Double, ByRef gr As Double, ByRef di As Double, ByRef State As Integer, ByRef hr As Double) As Double
        ' Both branches call hcr3, so the fluid name does not change the result.
        If RefName = "R22" Then
            hcr3(trin, prin, gr, di, State, hr)
        Else
            hcr3(trin, prin, gr, di, State, hr)
        End If

        hr_sp = hr
    End Function

    '************************************************************
    Public Overridable Function hr_cond_tp(ByRef itube As Integer, ByRef P As Double, ByRef g As Double, ByRef d As Double, ByRef xi As Double, ByRef xo As Double, ByRef hr As Double) As Double
        ' Condensation uses hcrtp7 for every fluid.
        hcrtp7(itube, P, g, d, xi, xo, hr)
        hr_cond_tp = hr
        Exit Function
    End Function

    Public Overridable Function hr_evap_tp(ByRef itube As Integer, ByRef P As Double, ByRef g As Double, ByRef d As Double, ByRef xi As Double, ByRef xo As Double, ByRef hr As Double) As Double
        ' Only R410A uses hcrtp7 here; every other name, including R22 and water, uses hertp1.
        If RefName = "R410A" Then
            hcrtp7(itube, P, g, d, xi, xo, hr)
        Else
            hertp1(P, g, d, xi, xo, hr) '   OTHER FLUIDS
        End If

        hr_evap_tp = hr
    End Function

    '***********************************************************************

    '*****************************************************************************
    Private Function STT_Iter(ByRef P As Double, ByRef state As RefState) As Double
        'This is simple iteration method to find saturation temperature at saturation pressure
        Dim x, Y, A, B, C, d, E, F, G, H As Double
        Dim def As Double

        ' One evaluation of a degree-8 polynomial in log10(P), with no iteration. P is in Pa and
        ' must be positive.
        x = Math.Log10(P)

        ' Liquid selects one coefficient set; any other state selects the second set.
        If (state = RefState.Liquid) Then
            A = -3.13588406877286        'Liquid H2O
            B = 147.343066192708
            C = -3027.35868268058
            d = 35525.3247621609
            E = -260412.286440468
            F = 1221030.18005153
            G = -3576231.07264207
            H = 5981855.50339197
            def = -4374755.92758173

        Else

            A = -3.92416802508403        'Ice
            B = 184.650838708148
            C = -3799.33727192553
            d = 44647.0739389108
            E = -327730.17850031
            F = 1538759.68944055
            G = -4512833.09010501
            H = 7558382.30432757
            def = -5534892.71418336
        End If
        Y = A * x ^ 8 + B * x ^ 7 + C * x ^ 6 + d * x ^ 5 + E _
            * x ^ 4 + F * x ^ 3 + G * x ^ 2 + H * x + def
        STT_Iter = Y
    End Function

    '************************************************************************************
    Private Function pvgsat(ByVal P As Double) As Double
        'Returns saturated gas specific volume at pressure P
        '   The form of the equation is a polynomial in log10 (P).
        Dim x, gssat, A2, B2, C2, d2, E2, F2, G2, H2, i2 As Double

        ' Polynomial in log10(P), P in Pa and positive.
        x = Math.Log10(P)

        'Range 0 - 22.064M Pa (0 - 3205.6 psia)
        A2 = -0.0171137363182919
        B2 = 0.809820945606863
        C2 = -16.7478536916041
        d2 = 197.699482158391
        E2 = -1456.80920750121
        F2 = 6861.08816743753
        G2 = -20165.0215251508
        H2 = 33806.0119464301
        i2 = -24742.4243742388
        gssat = A2 * x ^ 8 + B2 * x ^ 7 + C2 * x ^ 6 + d2 * x ^ 5 + _
                        E2 * x ^ 4 + F2 * x ^ 3 + G2 * x ^ 2 + H2 * x + i2

        pvgsat = gssat
    End Function

    '*****************************************************************
    Private Function phgsat(ByVal P As Double) As Double
        'Returns saturated gas enthalpy at pressure P
        '   x = log10(P)
        Dim x, A2, B2, C2, d2, E2, F2, G2, H2, i2, hfssat As Double

        ' Saturated vapor enthalpy in J/kg, polynomial in log10(P).
        x = Math.Log10(P)

        A2 = -689611.150090354
        B2 = 32693036.0866471
        C2 = -677579388.174709
        d2 = 8018625295.15473
        E2 = -59263843713.6227
        F2 = 280109238417.019
        G2 = -826819473699.002
        H2 = 1393540799685.78
        i2 = -1026759555877.06
        hfssat = _
                A2 * x ^ 8 + B2 * x ^ 7 + C2 * x ^ 6 + d2 * x ^ 5 +
                                E2 * x ^ 4 + F2 * x ^ 3 + G2 * x ^ 2 + H2 * x + i2

        phgsat = hfssat
    End Function

    '*****************************************************************************
    Private Function psgsat(ByVal P As Double) As Double
        '' returns gas specific entropy at pressure P
        '   x = log10(P)
        Dim x, A2, B2, C2, d2, E2, F2, G2, H2, i2, gssat As Double

        ' Saturated vapor entropy, polynomial in log10(P).
        x = Math.Log10(P)

        A2 = -1957.29841830709
        B2 = 92795.9183377691
        C2 = -1923326.93611857
        d2 = 22762017.8860792
        E2 = -168235367.671006
        F2 = 795189081.59551
        G2 = -2347297324.57058
        H2 = 3956311995.86487
        i2 = -2915089623.764
        gssat = _
                A2 * x ^ 8 + B2 * x ^ 7 + C2 * x ^ 6 + d2 * x ^ 5 +
                                E2 * x ^ 4 + F2 * x ^ 3 + G2 * x ^ 2 + H2 * x + i2

        psgsat = gssat
    End Function

    '*****************************************************************************
    Private Function psfsat(ByVal P As Double) As Double
        '' returns liquid specific entropy at pressure P
        '   x = log10(P)
        Dim x, A2, B2, C2, d2, E2, F2, G2, H2, i2, gssat As Double

        ' Saturated liquid entropy, polynomial in log10(P).
        x = Math.Log10(P)

        A2 = 1561.42087057683
        B2 = -74050.920891116
        C2 = 1535280.98443976
        d2 = -18174969.6699751
        E2 = 134370478.157372
        F2 = -635296441.109652
        G2 = 1875813822.51326
        H2 = -3162454039.46282
        i2 = 2330744910.78795
        gssat = _
                A2 * x ^ 8 + B2 * x ^ 7 + C2 * x ^ 6 + d2 * x ^ 5 +
                                E2 * x ^ 4 + F2 * x ^ 3 + G2 * x ^ 2 + H2 * x + i2

        psfsat = gssat
    End Function

    '*****************************************************************************
    '    Returns gas enthalpy at given temp T
    Private Function THG(ByRef T As Double) As Double
        Dim PSAT As Double
        ' R22 and R134A get 0 here; StHfG and THF reach THG only for other names.
        If RefName = "R22" Or RefName = "R134A" Then
            Return 0.0
        End If

        ' Vapor enthalpy at T is read at the vapor-side saturation pressure.
        STP(T, PSAT, RefState.Vapor)
        Return phgsat(PSAT)
    End Function

End Class
