' Computes thermodynamic and transport properties of a working fluid, taking one of two paths by
' RefName. For "R22" it evaluates closed-form equations in Rankine and psia and converts the
' results to SI units. For other names it uses polynomial curve fits in temperature, in saturation
' pressure or in log10 of pressure. The methods build on each other: STP gives the saturation
' pressure that most liquid fits take as input, STT and the STT_Iter fits give saturation
' temperatures, and HG, THF, PHF and StHfG combine into enthalpies and latent heat. PHTX sits on
' top and inverts enthalpy into temperature and quality. Results come back through ByRef arguments
' or return values.
Option Strict Off
Imports SSim.Service

Public Class CProp
    ''' <summary>
    ''' Upper-cased by the constructor, so input such as "r22" matches the upper-case comparisons
    ''' ("R22", "R134A", "R410A"). The empty default matches none of them and so selects the
    ''' curve-fit branches.
    ''' </summary>
    Public RefName As String = ""

    ''' <summary>
    ''' rName is upper-cased here, so passing Nothing throws a NullReferenceException from ToUpper.
    ''' </summary>
    Sub New(ByVal rName As String)
        RefName = rName.ToUpper
    End Sub

    ''' <summary>
    ''' Turns pressure and enthalpy into temperature and quality. For non-R22 names it compares h
    ''' with the saturated liquid and vapor enthalpies at p to pick one of three regions.
    ''' Superheated vapor gets x = 1 and subcooled liquid gets x = 0; only the two-phase case gives
    ''' a fractional x. Temperatures are found by secant search on HG or THF, so they follow those
    ''' fits exactly.
    ''' </summary>
    Public Overridable Sub PHTX(ByRef p As Double, ByRef h As Double, ByRef t As Double, ByRef x As Double)
        If RefName = "R22" Then
            Call R22PHTX(p, h, t, x)
        Else
            Dim tl As Double
            Dim tg As Double
            ' With Xin set to 0 and 1, STT returns the liquid and vapor saturation fits. These are
            ' the bounds used for the two-phase interpolation and the starting points of the
            ' searches below.
            Call STT(p, tl, 0)
            Call STT(p, tg, 1)

            Dim hgSat As Double = phgsat(p)
            Dim hf As Double = PHF(p)
            Dim hfg As Double = hgSat - hf

            If h > hgSat Then
                ' At pressures above 16 * 100000 the search is skipped in favor of one linear step
                ' using cp. Because tg equals the saturation temperature that CpG computes itself,
                ' CpG takes its early exit and returns pcpgsat(p). Example: h = hgSat + 20000 with
                ' cp = 2000 gives t = tg + 10.
                If p > 16 * 100000 Then
                    Dim cpgVal As Double
                    Call CpG(tg, p, cpgVal)
                    t = tg + (h - hgSat) / cpgVal
                    x = 1
                    Exit Sub
                End If

                Dim ti, tl1, tg1, h2 As Double
                Dim h1, hg2 As Double

                ' The starting guesses lie 10% and 15% above tg, which only makes sense for an
                ' absolute temperature scale. The midpoint tg1 is returned only when the first
                ' pass exits on equal enthalpies.
                ti = tg * 1.1
                tl1 = tg * 1.15
                tg1 = (ti + tl1) / 2
                h2 = h
                Call HG(ti, p, h1)
                Call HG(tl1, p, hg2)

                Dim a As Integer, hg1 As Double

                ' Each pass draws a secant through the last two (T, HG) points, evaluates HG at
                ' the new T, and shifts the pair forward. It stops when HG is within 10 of h, or
                ' when the two stored enthalpies are equal, since that would divide by zero. After
                ' nine passes the latest estimate is returned whatever the residual is.
                For a = 1 To 9
                    If h1 = hg2 Then
                        Exit For
                    Else
                        tg1 = ti + (tl1 - ti) * (h2 - h1) / (hg2 - h1)
                    End If

                    Call HG(tg1, p, hg1)
                    ti = tl1
                    tl1 = tg1
                    h1 = hg2
                    hg2 = hg1
                    If Math.Abs(h2 - hg1) < 10 Then Exit For
                Next
                t = tg1
                x = 1
            Else
                ' Quality is the fraction of latent heat added, and t is interpolated linearly
                ' between the liquid and vapor saturation temperatures. Example: hf = 400000,
                ' hgSat = 2600000 and h = 1500000 give x = 0.5, so t is the midpoint of tl and tg.
                If h >= hf And h <= hgSat Then
                    x = (h - hf) / hfg
                    t = tl + (tg - tl) * x
                Else
                    Dim ti, tl1, tg1, h2 As Double
                    Dim h1, hg2 As Double

                    ' Subcooled liquid uses the same nine-step secant scheme as the vapor case. It
                    ' starts 10% and 5% below tl and matches h against THF, the saturated-liquid
                    ' enthalpy at each trial temperature.
                    ti = tl * 0.9
                    tl1 = tl * 0.95
                    tg1 = (ti + tl1) / 2
                    h2 = h
                    h1 = THF(ti)
                    hg2 = THF(tl1)

                    Dim a As Integer, hg1 As Double

                    For a = 1 To 9
                        If h1 = hg2 Then
                            Exit For
                        Else
                            tg1 = ti + (tl1 - ti) * (h2 - h1) / (hg2 - h1)
                        End If

                        hg1 = THF(tg1)
                        ti = tl1
                        tl1 = tg1
                        h1 = hg2
                        hg2 = hg1
                        If Math.Abs(h2 - hg1) < 10 Then Exit For
                    Next
                    t = tg1
                    x = 0
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the saturation pressure at temperature T. The R22 branch ignores State; the
    ''' curve-fit branch chooses its coefficient set by State.
    ''' </summary>
    Public Overridable Sub STP(ByRef T As Double, ByRef PSAT As Double, Optional ByVal State As RefState = RefState.Liquid)
        If RefName = "R22" Then
            ' T is taken in Kelvin and scaled by 1.8 to Rankine, the unit the vapor-pressure
            ' equation expects. Its result is log10 of pressure in psia.
            Dim theta As Double = T * 1.8
            Dim invtheta As Double = 1.0 / theta
            Dim lnp As Double

            lnp = 29.35754453 - _
              3845.193152 * invtheta - _
              7.86103122 * Math.Log(theta) / Math.Log(10.0) + _
              2.190939044E-03 * theta + _
              4.45746703E-01 * (686.1 - theta) * invtheta * Math.Log(686.1 - theta) / Math.Log(10.0)
            ' Multiplying by 6894.8 converts psia to Pa, which is the pressure unit the R22
            ' branches of STT, VG and HG convert back with 0.00014504.
            PSAT = 10 ^ lnp * 6894.8
        Else
                Dim a0, a1, a2, a3, a4, a5, a6, a7, a8, AA, TF As Double
                TF = T
                'Water Saturation Pressure for temp: 100 to 380 (F)
                'Valid   0.9.ttcrit
                If State = RefState.Liquid Then
                    ' An eighth-degree polynomial in T gives log10 of the saturation pressure. So
                    ' PSAT = 10 ^ AA is always positive, and the two coefficient sets can differ
                    ' for the same T.
                    a8 = 1.59609500787346E-18
                    a7 = -3.33750066265416E-15
                    a6 = 3.03348314587033E-12
                    a5 = -1.55976181606281E-09
                    a4 = 4.9299580925315E-07
                    a3 = -9.67306342861976E-05
                    a2 = 1.11031842167707E-02
                    a1 = -5.95857681800208E-01
                    a0 = 8.17609286640265
                Else
                    a8 = 2.70447706141523E-18
                    a7 = -5.77316507804419E-15
                    a6 = 5.36956232794896E-12
                    a5 = -2.83691162084901E-09
                    a4 = 9.28266816356069E-07
                    a3 = -1.91419227225164E-04
                    a2 = 2.39412306233836E-02
                    a1 = -1.58752537577157
                    a0 = 4.15788818447617E+01
                End If

                'sat-temp: slope high
                'ERR max: 1.0e-4
                'ERR mean: 1.5e-6
                'sat-temp: slope low
                'ERR max: 1.0e-4
                'ERR mean: 1.0e-6
                'momomial formula.
                AA = a8 * (TF ^ 8) + a7 * (TF ^ 7) + a6 * (TF ^ 6) + a5 * (TF ^ 5) + a4 * (TF ^ 4) + a3 * (TF ^ 3) + a2 * (TF ^ 2) + a1 * TF + a0
                PSAT = 10 ^ (AA)
            End If


    End Sub

    ''' <summary>
    ''' Returns the saturation temperature at pressure p. For non-R22 names Xin blends the liquid
    ''' and vapor fits, so callers pass 0 for the liquid bound and 1 for the vapor bound.
    ''' </summary>
    Public Overridable Sub STT(ByRef p As Double, ByRef TSAT As Double, ByRef Xin As Double)
        If RefName = "R22" Then
            Dim f As Double
            Dim df As Double
            Dim dt As Double
            Dim pp As Double = p * 0.00014504

            ' The starting guess, in Rankine, is a straight line in log10 of the psia pressure.
            ' Newton steps then refine it against the same vapor-pressure equation STP uses.
            TSAT = 120 * Math.Log(pp) / Math.Log(10) + 388
            Dim i As Short

            For i = 0 To 4
                Dim theta As Double = 1.0 / TSAT

                ' The clamp keeps 686.1 - TSAT positive so Math.Log stays finite. Note it runs
                ' after theta has already been taken from the unclamped value.
                If TSAT > 686.0 Then TSAT = 686.0
                f = 29.35754453 - 3845.193152 * theta - 7.86103122 * Math.Log(TSAT) / Math.Log(10) + 0.002190939044 * TSAT + _
                      0.445746703 * (686.1 - TSAT) * theta * Math.Log(686.1 - TSAT) / Math.Log(10) - Math.Log(pp) / Math.Log(10)

                ' df is the derivative of f with respect to TSAT. dt = -f / df is the Newton
                ' correction; the loop exits once the correction is under 0.01 R, or after five
                ' passes.
                df =  3845.193152 * theta * theta - 3.414002481 * theta + _
                      0.002190939044 - 305.8268129 * theta ^ 2 * Math.Log(686.1 - TSAT) / Math.Log(10) - _
                      0.1935853334 * (686.1 * theta - 1.0) / (686.1 - TSAT)

                dt = -f / df
                If Math.Abs(dt) < 0.01 Then Exit For
                TSAT += dt
            Next

            TSAT += dt
            ' Multiplying by 0.555556 converts Rankine back to Kelvin, the inverse of the 1.8
            ' factor in STP.
            TSAT = 0.555556 * TSAT
        Else
            Dim tl,tg As Double
            ' TSAT is interpolated linearly between the liquid and vapor fits. Example: tl = 400,
            ' tg = 404 and Xin = 0.25 give 401.
            tl = STT_Iter(p, RefState.Liquid)
            tg = STT_Iter(p, RefState.Vapor)
            TSAT = tl + (tg-tl)*xin
        End If
    End Sub

    ''' <summary>
    ''' Returns saturated-liquid specific volume at T. For non-R22 names it depends on T only
    ''' through the saturation pressure from STP.
    ''' </summary>
    Public Overridable Sub VF(ByRef T As Double, ByRef VF As Double)
        If RefName = "R22" Then
            Dim theta As Double = T * 1.8
            Dim v1, v2 As Double

            v1 = 1.0 - theta / 664.5

            ' Clamping at zero keeps the fractional powers below defined; a negative base raised
            ' to 0.33333333 would give NaN. Above the fit limit of 664.5 R the result therefore
            ' stays at 1/32.76 lbm/ft3 scaled.
            If v1 < 0.0 Then v1 = 0.0

            v2 = 32.76 + 54.6344093 * v1 ^ 0.33333333 + 36.74892 * v1 ^ 0.66666667 - 22.2925657 * v1 + 20.47328862 * v1 ^ 1.33333333

            v2 = 1 / v2

            ' v2 is the reciprocal of a density in lbm/ft3, so it is in ft3/lbm. The factor
            ' 0.062428 converts ft3/lbm to m3/kg.
            VF = 0.062428 * v2
        Else
            'Inverse of liquid density. ft^3/lbm
            'Only an approximate covelation.
            'The max errors for temperatures from 40 to 900 F was 2.3%
            'The mean errors for temperatures from 40 to 900 F was 1.2%
            'The temperatures lower than 40 F have bigger errors.

            Dim a, b, c, d, e, f, g, h, i, j, ps As Double
            Dim PSAT As Double
            Call STP(T, PSAT, RefState.Liquid)
            ps = PSAT

            a = 2.21395739426342E-69
            b = 1.23072155037573E-62
            c = -8.05816214878642E-55
            d = 8.90314912267849E-48
            e = -4.93781180656461E-41
            f = 1.63496374121427E-34
            g = -3.43096661993376E-28
            h = 4.67556957037549E-22
            i = -4.15133765049335E-16
            j = 3.30589609914043E-10
            ' A tenth-degree polynomial in the saturation pressure in Pa. The very small
            ' high-order coefficients offset the large powers of ps.
            VF = _
                                    a * ps ^ 10 + b * ps ^ 9 + c * ps ^ 8 + d * ps ^ 7 + e * ps ^ 6 + f * ps ^ 5 + g * ps ^ 4 + h * ps ^ 3 + i * ps ^ 2 + j * ps + 0.000714595944264271

        End If
    End Sub

    ''' <summary>
    ''' Returns vapor specific volume at T and P. R22 solves an equation of state by Newton
    ''' iteration; other names use a saturated value or one of two pressure-range fits.
    ''' </summary>
    Public Overridable Sub VG(ByRef T As Double, ByRef P As Double, ByRef VG As Double)
        'Translated from 'refmix.f' using f2c
        'Error at curve fit formula is
        'Max error: 0.43%
        'Mean error: 0.07%
        'Curve fit for whole pressure range.
        'Curve fit formula from Jan 22, 2004.

        If RefName = "R22" Then
            Dim a, b, c, d, e, f, g, h, lp, pp, tp, co, dev, ref, ref0, res, thet As Double
            Dim lt As Integer

            a = 0.124098

            thet = T * 1.8
            pp = P * 0.00014504
            e = Math.Exp(-0.00632054 * thet)
            b = a * thet
            c = -4.353547 + 0.002407252 * thet - 44.066868 * e
            d = -0.017464 + 0.0000762789 * thet + 1.483763 * e
            f = 0.002310142 - 0.000003605723 * thet
            g = -0.00003724044 + 0.00000005355465 * thet - 0.0001845051 * e
            h = 136338700 - 167261.2 * thet
            ' The start is an ideal-gas-like estimate a*T/p in ft3/lbm. It is halved above 633 R,
            ' presumably nearer the critical region where the gas is denser.
            ref0 = a * thet / pp

            If thet > 633.0 Then ref0 = 0.5 * ref0
            ref = ref0
            For lt = 0 To 4
                tp = ref - 0.002
                lp = 1 / tp
                ' res is the equation-of-state pressure residual, written in terms of the
                ' reciprocal of the shifted volume, ref - 0.002. co is its derivative with respect
                ' to ref, so dev = -res / co is a Newton step.
                res = pp - b * lp - c * lp * lp - d * lp * lp * lp - f * lp ^ 4 - g * lp ^ 5 - h * Math.Exp(-548.2 * ref)
                co = (b * lp * lp + 2 * c * lp * lp * lp + 3 * d * lp ^ 4 + 4 * f * lp ^ 5 + 5 * g * lp ^ 6 + h * 548.2 * Math.Exp(-548.2 * ref))
                dev = -res / co
                ' Converges when the step is below 0.01% of the starting estimate; otherwise the
                ' loop stops after five steps.
                If Math.Abs(dev) < Math.Abs(ref0) * 0.0001 Then Exit For
                ref = ref + dev
            Next lt

            ref = ref + dev
            ' Converts ft3/lbm to m3/kg with the same factor as VF.
            VG = 0.062428 * ref
        Else
            Dim TSAT, VGhi, VGSAT As Double

            TSAT = STT_Iter(p, RefState.Vapor)
            VGSAT = pvgsat(p)
            ' At or within 0.01 of the saturation temperature, the saturated-vapor fit is returned
            ' unchanged. This also keeps the superheat fits away from T values below saturation.
            If T <= TSAT + 0.01 Then   'use saturation value if T is slightly superheated.
                VG = VGSAT
                Exit Sub
            End If

            ' Two separate fits cover the pressure ranges above and below 16 * 100000. Both are in
            ' log10(p) and 1/T, but only the low-pressure form divides by log10(p).
            If P > 16 * 100000 Then
                VGhi = 18.0465352670157 _
                       + -6.92029404468683 * Math.Log10(p) _
                       + -2692.32613490049 / T _
                       + 0.892467810504042 * Math.Log10(p) ^ 2 _
                       + 210204.967266887 / T ^ 2 _
                       + 648.685176918679 * Math.Log10(p) / T _
                       + -0.0387343742839529 * Math.Log10(p) ^ 3 _
                       + -5879786.77927241 / T ^ 3 _
                       + -25336.049206852 * Math.Log10(p) / T ^ 2 _
                       + -39.0491109805523 * Math.Log10(p) ^ 2 / T
            Else
                VGhi = -6.1448634048004 _
                       + 134.619242674384 / Math.Log10(p) _
                       + -748.520058901933 / T _
                       + -997.292886368536 / Math.Log10(p) ^ 2 _
                       + -58998.9436201925 / T ^ 2 _
                       + 11818.150026881 / (Math.Log10(p) * T) _
                       + 2505.71211884561 / Math.Log10(p) ^ 3 _
                       + -3024845.23889975 / T ^ 3 _
                       + 534019.289377684 / (Math.Log10(p) * T ^ 2) _
                       + -48081.2252678141 / (Math.Log10(p) ^ 2 * T)
            End If

            ' The result is floored at the saturated value, so superheated vapor never comes out
            ' denser than saturated vapor at the same pressure.
            VG = Math.Max(VGhi, VGSAT)
        End If
    End Sub

    ''' <summary>
    ''' Returns latent heat at T. R22 uses the volume jump and the vapor-pressure slope; other names
    ''' subtract the saturated liquid enthalpy from the vapor enthalpy.
    ''' </summary>
    Public Overridable Sub StHfG(ByRef T As Double, ByRef HFG As Double)
        If RefName = "R22" Then
            Dim hfg1, Tt, PP, PPsia, vfl, vfl1, vfldif As Double
            Tt = T * 1.8 '(R)
            STP(T, PP, RefState.Liquid)
            PPsia = PP * 0.00014504 'Pounds force per sq in (psia)
            VF(T, vfl)
            vfl1 = vfl * 16.019 'Volume in Ft3/Lb Liq
            VG(T, PP, vfldif)
            vfldif = vfldif * 16.019 - vfl1 'Volume difference between vapor and liquid
            ' The bracket equals theta times the derivative of the log10 vapor-pressure equation.
            ' Together with pressure and the vapor-liquid volume difference, this is the Clapeyron
            ' relation T·vfg·dP/dT, with ln 10 and the unit conversion folded into 0.4261002792.
            ' The result is in Btu/lbm.
            hfg1 = 0.4261002792 * vfldif * _
                     PPsia * (3845.193152 / Tt - 3.414002481 + _
                     0.002190939 * Tt - 0.445746703 * _
                     (0.4342944819 + 686.1 * Math.Log(686.1 - Tt) / _
                     Math.Log(10) / Tt))

            ' The factor 2326 converts Btu/lbm to J/kg.
            HFG = hfg1 * 2326

        Else
            Dim hgT, hfT As Double
            hfT = THF(T)
            hgT = THG(T)
            HFG = hgT - hfT
        End If
    End Sub

    ''' <summary>
    ''' Returns saturated-liquid enthalpy at T. R22 takes the saturated-vapor enthalpy minus the
    ''' latent heat; other names evaluate PHF at the saturation pressure.
    ''' </summary>
    Public Overridable Function THF(ByRef T As Double) As Double
        Dim PSAT As Double
        If RefName = "R22" Then
            Dim hf, hfg As Double

            STP(T, PSAT, RefState.Liquid)
            HG(T, PSAT, hf)
            StHfG(T, hfg)

            THF = hf - hfg
        Else
            Dim psatLiquid As Double
            STP(T, psatLiquid, RefState.Liquid)
            THF = PHF(psatLiquid)
        End If
    End Function

    ''' <summary>
    ''' Returns saturated-liquid enthalpy at p, the pressure-based counterpart of THF.
    ''' </summary>
    Public Overridable Function PHF(ByRef P As Double) As Double

         If RefName = "R22" Then
            Dim T, hf, hfg As Double

            ' Xin = 0 selects the liquid saturation temperature; hf - hfg then gives the liquid
            ' enthalpy at that point.
            STT(p, T, 0.0)
            HG(T, p, hf)
            StHfG(T, hfg)

            PHF = hf - hfg
         Else
             Dim per, p0, p1, p2, p3, p4, p5, p6, p7, p8 As Double

             ' The other branch is an eighth-degree polynomial in log10(p), the same form as
             ' phgsat, so hfg in PHTX is a difference of two matching fits.
             per = Math.Log10(p)
             p0 = 545603.508362419  'water
             p1 = -25875169.8342024
             p2 = 536459528.45182
             p3 = -6350673365.47973
             p4 = 46951283926.8515
             p5 = -221982133489.004
             p6 = 655435124657.94
             p7 = -1105001668267.69
             p8 = 814390088373.625

             PHF = p0 * per ^ 8 + p1 * per ^ 7 + p2 * per ^ 6 + p3 * per ^ 5 + p4 * per ^ 4 + p5 * per ^ 3 + p6 * per ^ 2 + p7 * per + p8

         End If
    End Function

    ''' <summary>
    ''' Returns vapor enthalpy at T and P. The R22 branch starts from VG's volume; other names use a
    ''' saturated value or one of two pressure-range fits.
    ''' </summary>
    Public Overridable Sub HG(ByRef T As Double, ByRef P As Double, ByRef HG As Double)
        If RefName = "R22" Then
            Dim th, pp, uf, uf1, uv, uv1, upv1, upv2, t1, t2, t3, vgSat As Double

            th = T * 1.8 '(r)
            pp = P * 0.00014504 'Pounds force per sq in (psia)
            VG(T, P, vgSat) 'Specific volume at saturation (ft3/lbm)
            ' vgSat comes back from VG in m3/kg. Multiplying by 16.019 undoes VG's 0.062428
            ' factor, returning ft3/lbm for the equation-of-state terms.
            uv1 = vgSat * 16.019 'Density at saturation (lbm/ft3)
            upv1 = 0.00632054 * th
            uv = Math.Exp(-upv1)
            uf = Math.Exp(-548.2 * uv1)
            t1 = 0.02812836 * th + 0.0001127704 * th * th - 0.00000002169869 * th * th * th - 257.341 / th

            t2 = uv1 - 0.002
            uf1 = 1 / t2

            t3 = -4.353547 * uf1 - 0.008732 * uf1 * uf1 + 0.0007700473333 * _
                 uf1 * uf1 * uf1 - 0.00000931011 * uf1 ^ 4 + 248702.48 * uf

            upv2 = -44.066868 * uf1 + 0.7418815 * uf1 * uf1 - 0.000046126275 * uf1 ^ 4

            ' The sum is in Btu/lbm. The next line converts it to J/kg with 2326 and adds a
            ' constant, which only shifts the enthalpy zero.
            uf = t1 + 0.185053 * pp * uv1 + 0.185053 * t3 + 0.185053 * uv * (1.0 + upv1) * upv2

            'Energy in Btu to Joules conversion
            HG = uf * 2326 + 519255.92

        Else
            'Moved from C language
            'Translated from refmix.c Jan 23, 2002
            'Curve fit formula are different at different pressure range.
            'Methods used are the same as steam.c from BigTable
            'Not similar to rfhg.f from CLSVault
            'Temperature ranges for below equation: 212.3 - 662.3 F
            'According to curve fit graphs, the error accur at 450 - 640 F,
            'The liquid is near critical point.

            'Constants are different for different pressure range.
            'psat < 16*link->pconv
            'psat > 16*link->pconv

            Dim tg, hgf, hgsat As Double
            Dim a0, a1, a2, a3, a4, a5, a6, a7, a8, a9 As Double
            Dim b0, b1, b2, b3, b4, b5, b6, b7, b8, b9 As Double

            tg = STT_Iter(p, RefState.Vapor)
            hgsat = phgsat(p)

            ' Near saturation the saturated-vapor fit is used directly, as in VG and SG.
            If T <= tg + 0.01 Then      '//Just use tsat if vapor is slightly superheated
                HG = hgsat
                Exit Sub
            End If

            ' The high-pressure fit is in log10(p) and powers of 1/T; the low-pressure fit is in
            ' log10(p) and ln(T), including cross terms.
            If p > 16 * 100000 Then
                a0 = 170235274.951037
                a1 = -62606318.2374951
                a2 = -41905975688.0506
                a3 = 7713780.81967648
                a4 = 3203112565986.47
                a5 = 10412229555.6902
                a6 = -315193.34657653
                a7 = -87105520338242.0
                a8 = -384621719412.875
                a9 = -658775038.230561
                hgf = a0 + a1 * Math.Log10(p) + _
                      a2 / T + a3 * Math.Log10(p) ^ 2 + _
                      a4 / (T ^ 2) + a5 * Math.Log10(p) / T + _
                      a6 * Math.Log10(p) ^ 3 + a7 / (T ^ 3) + _
                      a8 * Math.Log10(p) / T ^ 2 + a9 * Math.Log10(p) ^ 2 / T
            Else
                b0 = -31782291.2913163
                b1 = -4332576.71051866
                b2 = 21751616.2626353
                b3 = -542328.650621683
                b4 = -5208424.11007263
                b5 = 2571960.28070692
                b6 = -51245.9935308634
                b7 = 465003.016057
                b8 = -461844.166119241
                b9 = 243700.485377716
                hgf = b0 + b1 * Math.Log10(p) + b2 * Math.Log(T) + _
                      b3 * Math.Log10(p) ^ 2 + b4 * Math.Log(T) ^ 2 + _
                      b5 * Math.Log10(p) * Math.Log(T) + b6 * Math.Log10(p) ^ 3 + _
                      b7 * Math.Log(T) ^ 3 + b8 * Math.Log10(p) * Math.Log(T) ^ 2 + _
                      b9 * Math.Log10(p) ^ 2 * Math.Log(T)
            End If

            ' Flooring at hgsat keeps superheated enthalpy from dropping below the saturated value
            ' at the same pressure. PHTX's secant search relies on this to bracket h above hgSat.
            HG = Math.Max(hgf, hgsat)
        End If
    End Sub

    ''' <summary>
    ''' Returns the entropy of vaporization at T. For R22 it is hfg / T, which is J/(kg·K) when T is
    ''' in Kelvin.
    ''' </summary>
    Public Overridable Sub StSfg(ByRef T As Double, ByRef sfg As Double)
        If RefName = "R22" Then
            Dim hfg1, sfg1 As Double

            StHfG(T, hfg1)
            sfg1 = (hfg1) / T
            sfg = sfg1
        Else
            Dim psatLiquid, sgVal, SfgSat As Double

            ' For other names, the vapor saturation pressure at T feeds both the saturated-liquid
            ' entropy fit and SG. Because T is at saturation, SG itself returns psgsat.
            STP(T, psatLiquid, RefState.Vapor)
            SfgSat = psfsat(psatLiquid)
            SG(T, psatLiquid, sgVal)

            sfg = sgVal - SfgSat
        End If
    End Sub

    ''' <summary>
    ''' Returns vapor entropy at T and P. R22 builds it from VG's volume with equation-of-state
    ''' terms; other names use a saturated value or one of two fits.
    ''' </summary>
    Public Overridable Sub SG(ByRef T As Double, ByRef P As Double, ByRef SG As Double)
        If RefName = "R22" Then
            Dim Tt, vfg, hfg, PP, sg0, sg1, sg2, sg3, sg4, vf1, vinv, vgSat As Double

            Tt = T * 1.8     'CONVERT TO R
            VG(T, P, vgSat)
            PP = vgSat * 16.019
            vfg = 0.00632054 * Tt
            hfg = Math.Exp(-vfg)
            sg1 = Math.Exp(-548.2 * PP)
            ' Temperature-only terms in Rankine, computed before the volume-dependent terms sg2 to
            ' sg4 are added.
            sg0 = 0.02812836 * Math.Log(Tt) + 0.0002255408 * Tt - 0.000000032548035 * Tt * Tt - _
                 128.6705 / Tt ^ 2

            vf1 = PP - 0.002
            vinv = 1 / vf1
            sg2 = 0.022964707194 * Math.Log(vf1)

            STP(T, Tt, RefState.Liquid)
            sg3 = 0.002407252 * vinv + 0.0000762789 * vinv * vinv - 0.000003605723 * _
                       vinv * vinv * vinv + 0.00000005355465 * vinv ^ 4 _
                       - 30510981 * sg1
            sg4 = -44.066868 * vinv + 0.7418815 * vinv * vinv - _
                       0.000046126275 * vinv ^ 4

            'Return specific entropy in Btu/(F)(lb)

            sg1 = sg0 + sg2 - 0.185053 * sg3 + 0.0011696352 * hfg * sg4

            'Return entropy (Btu/R-lb) to (J/K-Kg) conversion
            SG = sg1 * 4186.8 + 3822.0039
        Else
            'Moved from C language
            'Translated from refmix.c Jan 22, 2002
            'Curve fit formula are different at different pressure range.
            'Methods used are the same as HG, H2O.C
            'Not similar with rfsg1.f from CLSVAULT
            '
            'Temperatures range for below equation: 212.3 - 680.2 F
            'PRESSURE RANGE: 1 - 103.4 PSIA
            'ROOT MEAN SQUARE ERROR: .002 %
            'STANDARD DEVIATION: .0004%.
            'Error accur at 450 - 660 F due to the liquid is close to critical point
            'Error accur at low temperature due to too big value of monomial
            'Constants for pressure less than 16*link->pconv
            'Constants for pressure bigger than 16*link->pconv
            'from refmix.f 
            '
            Dim a0, a1, a2, a3, a4, a5, a6, a7, a8, a9 As Double
            Dim b0, b1, b2, b3, b4, b5, b6, b7, b8, b9 As Double
            Dim tg, sgsat, s_g As Double

            tg = STT_Iter(P, RefState.Vapor)
            sgsat = psgsat(P)
            ' At or near saturation psgsat is returned, which is what StSfg relies on.
            If T <= tg + 0.01 Then  '//Just use tsat if vapor is slightly superheated
                SG = sgsat
                Exit Sub
            End If

            ' The same two-range switch and fit forms as HG, with separate coefficients.
            If P > 16 * 100000 Then
                a0 = 471955.208221844
                a1 = -169831.633522752
                a2 = -122749841.480182
                a3 = 20401.6579306328
                a4 = 9648668344.27516
                a5 = 30335161.6282106
                a6 = -811.258607376787
                a7 = -245378862464.965
                a8 = -1193941888.02496
                a9 = -1886649.12570388
                s_g = a0 + a1 * Math.Log10(P) + a2 / T + a3 * Math.Log10(P) ^ 2 + a4 / T ^ 2 + _
                      a5 * Math.Log10(P) / T + a6 * Math.Log10(P) ^ 3 + a7 / T ^ 3 + a8 * _
                      Math.Log10(P) / T ^ 2 + a9 * Math.Log10(P) ^ 2 / T
            Else
                b0 = -73139.1763430987
                b1 = -18390.2005425366
                b2 = 57438.2553442155
                b3 = -2215.29508246488
                b4 = -15292.4859769095
                b5 = 10640.0603191466
                b6 = -138.354533668706
                b7 = 1454.43618957989
                b8 = -1697.09602550913
                b9 = 789.606593783323
                s_g = b0 + b1 * Math.Log10(P) + b2 * Math.Log(T) + _
                      b3 * Math.Log10(P) ^ 2 + b4 * Math.Log(T) ^ 2 _
                      + b5 * Math.Log10(P) * Math.Log(T) + b6 * Math.Log10(P) ^ 3 + _
                        b7 * Math.Log(T) ^ 3 + b8 * Math.Log10(P) * Math.Log(T) ^ 2 + _
                        b9 * Math.Log10(P) ^ 2 * Math.Log(T)
            End If

            ' The floor at the saturated entropy mirrors VG and HG.
            SG = Math.Max(s_g, sgsat)
        End If
    End Sub

    ''' <summary>
    ''' Returns vapor cp at T and P and has no RefName branch, so the result depends on the RefName
    ''' handling inside HG. Near saturation it returns the saturated fit pcpgsat.
    ''' </summary>
    Public Overridable Sub CpG(ByRef T As Double, ByRef p As Double, ByRef CPg As Double)

        'Specific heat at constant pressure for Water
        Dim tsat, cpgsat, thi, tlo, hgsathi, hgsatlo As Double

        tsat = STT_Iter(p, RefState.Vapor)
        cpgsat = pcpgsat(p)
        If T <= tsat + 0.01 Then  '//use saturation value if T is slightly superheated.
            CPg = cpgsat
            Exit Sub
        End If

        ' Central difference over ±0.01% of T. Example: T = 500 gives thi = 500.05 and tlo =
        ' 499.95, so the enthalpy change is divided by 0.1.
        thi = 1.0001 * T
        tlo = 0.9999 * T

        HG(thi, p, hgsathi)
        HG(tlo, p, hgsatlo)
        CPg = (hgsathi - hgsatlo) / (thi - tlo)
        ' The difference quotient is capped at the saturated cp, so cp never exceeds its
        ' saturation value.
        CPg = Math.Min(CPg, cpgsat)


    End Sub

    ''' <summary>
    ''' Returns saturated-liquid cp at T. "R22" and "R134A" differentiate the liquid enthalpy
    ''' numerically; other names use a fit in saturation pressure.
    ''' </summary>
    Public Overridable Sub CpF(ByRef T As Double, ByRef CPF As Double)
        If RefName = "R22" Or RefName = "R134A" Then
            Dim dh As Double
            Dim dha As Double
            Dim t2 As Double
            Dim t3 As Double
            Dim t1 As Double
            Dim p2 As Double
            Dim hfg As Double
            Dim hfga As Double
            Dim h, ha As Double

            ' Liquid enthalpy is taken as HG minus StHfG at the saturation pressure of each of the
            ' two temperatures, ±0.01% apart. p2 and t1 receive those pressures.
            t2 = 1.0001 * T
            t3 = 0.9999 * T
            STP(t2, p2, RefState.Liquid)
            STP(t3, t1, RefState.Liquid)
            StHfG(t2, hfg)
            StHfG(t3, hfga)
            HG(t2, p2, h)
            HG(t3, t1, ha)
            dh = h - hfg
            dha = ha - hfga
            CPF = (dh - dha) / (t2 - t3)
        Else
            Dim a, b, c, d, e, f, g, J, r As Double
            Dim p As Double
            ' Like VF, the liquid fit depends on T only through the saturation pressure. The
            ' polynomial gives log10 of cp, so the result is always positive.
            STP(T, p, RefState.Liquid)

            a = 6.77759654731762E-65
            b = -1.44251093940166E-57
            c = 1.32093437301255E-50
            d = -6.79211607765179E-44
            e = 2.14897911907756E-37
            f = -4.30907823609249E-31
            g = 5.43448330921166E-25
            J = -4.09362519723713E-19
            r = 1.61628654929845E-13
            Dim x, y As Double
            x = 3.59702282983942E-08
            y = 3.13349401588781
            Dim Z As Double
            'Since h can not calculate at T<273.15
            'Error may occur if STP below -12.2775 F
            'Function to return the specific heat of solid or liquid(water)
            '   at the given temperature.
            'Temperature ranges for below equation: -9.93 - 336.3 F
            'ROOT mean square error =  .07%
            Z = a * p ^ 10 + b * p ^ 9 + c * p ^ 8 + d * p ^ 7 _
                                            + e * p ^ 6 + f * p ^ 5 + g * p ^ 4 _
                                            + J * p ^ 3 + r * p ^ 2 + x * p + y
            CPF = 10 ^ Z
        End If
    End Sub

    ''' <summary>
    ''' Returns saturated-liquid viscosity at T. R22 uses an exponential in 1/T; other names use 10
    ''' raised to a polynomial in saturation pressure.
    ''' </summary>
    Public Overridable Sub MuF(ByRef T As Double, ByRef RMUF As Double)
        If RefName = "R22" Then
            RMUF = Math.Exp(-10.32044 + 534.2093 / (T))
        Else
            Dim a, b, c, d, e, f, g, J, r, s As Double
            Dim p As Double
            STP(T, p, RefState.Liquid)
            Dim PL As Double
            PL = p
            a = 6.09157755253935E-65
            b = -1.56341303297897E-57
            c = 1.74522458889093E-50
            d = -1.1131820099064E-43
            e = 4.48298606667178E-37
            f = -1.18985077415192E-30
            g = 2.11289767829222E-24
            J = -2.50899926738934E-18
            r = 1.98638088387423E-12
            s = -1.16353982151521E-06
            Dim t0, u As Double
            t0 = -3.41983386190276
            u = a * PL ^ 10 + b * PL ^ 9 + c * PL ^ 8 _
                                                      + d * PL ^ 7 + e * PL ^ 6 + f * PL ^ 5 _
                                                      + g * PL ^ 4 + J * PL ^ 3 + r * PL ^ 2 _
                                                      + s * PL + t0
            'Returns the liquid's viscosity at the given temperature in Pa-s.
            'Pressure  range: 0 - 3000 PSIA
            ' Temperature ranges for below equation: 30 - 630 F (density)
            ' Temperature ranges for below equation: 30 - 635 F (viscosity)
            ' ROOT mean square error = .1%
            ' STANDARD deviation = .001%
            RMUF = 10 ^ u
        End If
    End Sub

    ''' <summary>
    ''' Returns vapor viscosity at T. R22 uses a square-root law in T; other names use a fit in
    ''' saturation pressure.
    ''' </summary>
    Public Overridable Sub MuG(ByRef T As Double, ByRef RMUG As Double)
        If RefName = "R22" Then
            RMUG = -0.00001432568 + 0.000001587996 * T ^ (1 / 2)
        Else
            Dim a, b, c, d, e, f, g, J, r, s, t0 As Double
            Dim t1 As Double
            ' T is clamped at 340 before STP is called. Any higher temperature therefore gives the
            ' viscosity at 340, and the same clamp appears in kG.
            t1 = Math.Min(T, 340.0)
            Dim PP As Double
            STP(t1, PP, RefState.Liquid)

            Dim p As Double
            p = PP
            a = -1.62742690088989E-65
            b = 4.5041116258125E-58
            c = -5.40190776979992E-51
            d = 3.69127569189522E-44
            e = -1.58717128938283E-37
            f = 4.4727254933966E-31
            g = -8.34272881804499E-25
            J = 1.01898919162006E-18
            r = -7.94561314360955E-13
            s = 4.27393478125669E-07
            t0 = -5.03757468575888
            Dim X1 As Double
            X1 = a * p ^ 10 + b * p ^ 9 + c * p ^ 8 _
                                + d * p ^ 7 + e * p ^ 6 + f * p ^ 5 + g * p ^ 4 _
                                + J * p ^ 3 + r * p ^ 2 + s * p + t0

            RMUG = 10 ^ X1
        End If
    End Sub

    ''' <summary>
    ''' Returns liquid thermal conductivity at T. R22 is linear in T; other names use 10 raised to a
    ''' polynomial in saturation pressure.
    ''' </summary>
    Public Overridable Sub kF(ByRef T As Double, ByRef rkf As Double)
        If RefName = "R22" Then
            rkf = 0.2353477 - 0.0004951313 * T
        Else
            Dim a, b, c, d, e, f, g, J, r, s, t0 As Double
            Dim p As Double
            STP(T, p, RefState.Liquid)
            Dim PL As Double
            PL = p
            a = 2.56167954057899E-65
            b = -6.20531231863928E-58
            c = 6.58072371248831E-51
            d = -4.01029656501634E-44
            e = 1.55134217171123E-37
            f = -3.9776740632175E-31
            g = 6.87143884720139E-25
            J = -8.0211389725485E-19
            r = 6.38896226074437E-13
            s = -4.11561412966123E-07
            t0 = -0.840035190427182
            Dim x As Double
            x = _
                    a * PL ^ 10 + b * PL ^ 9 + c * PL ^ 8 _
                                                    + d * PL ^ 7 + e * PL ^ 6 + f * PL ^ 5 _
                                                    + g * PL ^ 4 + J * PL ^ 3 + r * PL ^ 2 _
                                                    + s * PL + t0
            'Returns the liquid's thermal conductivity at the given temperature in
            '   W/(m-K).  The temperature ranges from 0 - 1000 F.
            '   (The range could be extended to 2000 F based on graph in ASHRAE '93,
            '   Chapt. 32, Figure 5.  That would require extending the range of coefficents.
            '   Based on the curve at 0% quality in ASHRAE '93, Chapt. 20, Figure 4, error would be
            '   about 300% on the liquid thermal conductivity at 2000 F.)
            '   Pressure range: 0 - 3000 PSIA
            'root mean square error = .25%
            'standard deviation = .01%
            rkf = 10 ^ x
        End If

    End Sub

    ''' <summary>
    ''' Returns vapor thermal conductivity at T. R22 is linear in T; other names evaluate the
    ''' pressure fit at the saturation pressure of T clamped at 340, as MuG does.
    ''' </summary>
    Public Overridable Sub kG(ByRef T As Double, ByRef rkg As Double)
        If RefName = "R22" Then
            rkg = -0.0075988246 + 0.0000622656 * T
        Else
            Dim a, b, c, d, e, f, g, J, r, s, t0 As Double
            Dim t1 As Double
            t1 = Math.Min(T, 340.0)
            Dim PP As Double
            STP(t1, PP, RefState.Liquid)
            Dim p As Double
            p = PP
            a = -1.08613256195455E-65
            b = 3.26526689737158E-58
            c = -4.10908992741826E-51
            d = 2.88315763916079E-44
            e = -1.25574777968925E-37
            f = 3.56136862635827E-31
            g = -6.69998457039103E-25
            J = 8.39715028269983E-19
            r = -0.000000000000694600092590102

            s = 0.000000477836303997182

            t0 = -2.09822784264891
            Dim X As Double
            X = _
                    a * p ^ 10 + b * p ^ 9 + c * p ^ 8 _
                                                    + d * p ^ 7 + e * p ^ 6 + f * p ^ 5 _
                                                    + g * p ^ 4 + J * p ^ 3 + r * p ^ 2 _
                                                    + s * p + t0
            'Returns the gaseous's thermal conductivity at the given temperature in
            '   W/(m-K).  The temperature ranges from 0 - 1000 F.
            '   (The range could be extended to 2000 F based on graph in ASHRAE '93,
            '   Chapt. 32, Figure 5.  That would require extending the range of coefficents.)
            '   Pressure range: 0 - 3005 PSIA(EVEN THOUGH PC=16pcONV)
            'root mean square error = .11%
            'standard deviation = .0027%
            rkg = 10 ^ X
        End If
    End Sub
End Class
