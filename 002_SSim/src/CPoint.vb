''' <summary>
''' Pressure-gradient model for homogeneous two-phase flow in an inclined tube. It holds the mass
''' flux g, inclination r in radians, bore d, total energy hc and the current quality x. NextValue
''' advances pressure by one dz using fourth-order Runge-Kutta over dP_dz. Each dP_dz call first
''' refreshes the cached saturation properties and their pressure derivatives with PropInit, then
''' the quality with xCalc, so those private fields belong to the last pressure evaluated. sx and
''' smax give entropy along the same constant-energy expansion.
''' </summary>
Friend Class CPoint

    Public g As Double
    Public r As Double
    Public d As Double
    Public hc As Double
    ''' <summary>
    ''' The 0.02 default is replaced by the constructor argument.
    ''' </summary>
    Public rough As Double = 0.02

    Private p As Double
    Private z As Double
    Public x As Double

    Private tf As Double
    Private tg As Double
    Private vf As Double
    Private vg As Double
    Private vfg As Double
    Private hf As Double
    Private hg As Double
    Private hfg As Double

    Private dhf_dP As Double
    Private dhfg_dP As Double
    Private dvg_dP As Double

    Private Const gr As Double = 9.8

    Public Sub New(ByVal g As Double, ByVal r As Double, ByVal d As Double, ByVal hc As Double, ByVal x As Double, ByVal rough As Double)
        Me.g = g
        Me.r = r
        Me.d = d
        Me.hc = hc
        Me.x = x
        Me.rough = rough
    End Sub

    Private Function dP_dz(ByVal z As Double, ByVal p As Double) As Double
        Dim ca As Double
        Dim fterm As Double
        Dim cb As Double
        Dim dpdz As Double

        ' A negative pressure yields zero gradient. z and p are stored because xCalc reads z for
        ' the elevation term.
        If p < 0 Then
            dpdz = 0
        Else
            Me.z = z
            Me.p = p

            PropInit(p)
            x = xCalc(hc)

            Dim den As Double
            Dim fric As Double
            Dim gg As Double = Math.Pow(g, 2)

            fric = friction()

            Dim vm As Double = vf + x * vfg

            ' ca couples kinetic energy to phase change, fterm is wall shear f·G²·vm/(2d), and cb
            ' and den carry the finite-difference property derivatives into the denominator.
            ca = gg / (hfg / vfg + gg * vm)
            fterm = fric * gg / 2 / d * vm
            cb = dhf_dP + x * dhfg_dP + x * gg * vm * dvg_dP
            den = 1 + gg * x * dvg_dP

            dpdz = -((ca + 1 / vfg) * gr * Math.Sin(r) + fterm) / (den - ca * cb)
        End If

        Return dpdz
    End Function

    Private Sub PropInit(ByVal p As Double)
        Dim dp As Double
        Dim hf2 As Double
        Dim hfg2 As Double
        Dim hg2 As Double
        Dim p2 As Double
        Dim tf2 As Double
        Dim tg2 As Double
        Dim vf2 As Double
        Dim vfg2 As Double
        Dim vg2 As Double

        CurRef.STT(p, tf, 0)
        CurRef.STT(p, tg, 1)

        CurRef.VF(tf, vf)
        CurRef.VG(tg, p, vg)

        CurRef.HG(tg, p, hg)
        hf = CurRef.PHF(p)

        hfg = hg - hf
        vfg = vg - vf

        ' Derivatives are forward differences over a 0.1% pressure rise; for example, 500,000 Pa
        ' gives dp = 500 Pa.
        p2 = p * 1.001

        CurRef.STT(p2, tf2, 0)
        CurRef.STT(p2, tg2, 1)

        CurRef.VF(tf2, vf2)
        CurRef.VG(tg2, p2, vg2)

        CurRef.HG(tg2, p2, hg2)
        hf2 = CurRef.PHF(p2)

        hfg2 = hg2 - hf2
        vfg2 = vg2 - vf2

        dp = p2 - p

        dvg_dP = (vg2 - vg) / dp
        dhfg_dP = (hfg2 - hfg) / dp
        dhf_dP = (hf2 - hf) / dp
    End Sub

    Private Function mu(ByVal x As Double) As Double
        Dim mug As Double
        Dim muf As Double

        CurRef.MuF(tf, muf)
        CurRef.MuG(tg, mug)

        ' Harmonic mean of vapour and liquid viscosity, weighted by quality.
        Return 1 / (x / mug + (1 - x) / muf)
    End Function

    Private Function xCalc(ByVal hconst As Double) As Double
        Dim defh As Double
        Dim hm As Double
        Dim hnew As Double
        Dim vm As Double = vf + x * vfg

        ' Static enthalpy = hc − (g·vm)²/2 + z·gr·sin r. It is re-solved up to 15 times, with
        ' quality clamped to 0..1, until it moves by 25 or less; the first vm uses the previous x.
        hm = hconst - (g * vm) ^ 2 / 2 + z * gr * Math.Sin(r)

        Dim xq As Double
        Dim k As Int32

        For k = 1 To 15
            xq = (hm - hf) / (hg - hf)

            If xq <= 0 Then xq = 0
            If xq > 1 Then xq = 1

            vm = vf + xq * vfg
            hnew = hconst - (g * vm) ^ 2 / 2 + z * gr * Math.Sin(r)

            If k = 1 Then
                hm = hnew
            Else
                defh = Math.Abs(hm - hnew)
                If defh <= 25 Then Exit For
                hm = hnew
            End If
        Next

        Return xq
    End Function

    Private Function friction() As Double
        Dim amu As Double = mu(x)
        Dim f As Double
        Dim fnew As Double
        Dim reyno As Double = g * d / amu
        Dim i As Int32

        If reyno >= 20000 Then
            f = 0.046 * reyno ^ (-0.2)
        Else
            f = 0.079 * reyno ^ (-0.25)
        End If

        ' Same seed and implicit roughness iteration as in CExp, but with up to ten passes and
        ' viscosity at the current quality.
        f = f * 4

        For i = 1 To 10
            fnew = 1 / ((1.14 - 2 * Math.Log10(rough / 3.7 + 9.3 / reyno / Math.Sqrt(f))) ^ 2)

            If Math.Abs(fnew - f) <= 0.000001 Then
                f = fnew
                Exit For
            End If

            f = fnew
        Next

        Return f
    End Function

    Public Function NextValue(ByVal z As Double, ByVal p As Double, ByVal dz As Double) As Double
        Dim k1 As Double = dP_dz(z, p)
        Dim k2 As Double
        Dim k3 As Double
        Dim k4 As Double
        ' If any intermediate pressure goes negative, -1 is returned at once, which Solve reports
        ' as choking.
        Dim pm As Double = p + dz * k1 / 2
        Dim pn As Double

        If pm < 0 Then
            Return -1
        Else
            k2 = dP_dz(z + dz / 2, pm)
            pm = p + dz * k2 / 2

            If pm < 0 Then
                Return -1
            Else
                k3 = dP_dz(z + dz / 2, pm)
                pm = p + dz * k3

                If pm < 0 Then
                    Return -1
                Else
                    k4 = dP_dz(z + dz, p + dz * k3)
                    pn = p + dz / 6 * (k1 + 2 * (k2 + k3) + k4)
                    Return pn
                End If
            End If
        End If
    End Function

    Public Function sx(ByVal p As Double, ByVal hc As Double) As Double
        PropInit(p)
        x = xCalc(hc)

        Dim sfg As Double
        Dim sg As Double
        Dim s As Double
        Dim ts As Double = CurRef.STT(p, 1)

        CurRef.SG(ts, p, sg)
        CurRef.StSfg(ts, sfg)

        ' Entropy at pressure p is vapour entropy minus the unvaporised fraction of sfg.
        s = sg - sfg * (1 - x)

        Return s
    End Function

    Public Function smax(ByVal p As Double, ByVal hc As Double) As Double
        Dim hm As Double
        Dim etot As Double = hc
        Dim sb As Double
        Dim sbmax As Double
        Dim tt As Double = CurRef.STT(p, 1)
        Dim tprev As Double
        Dim cfac As Double
        Dim tlow As Double
        Dim defg As Double
        Dim tstep As Double = 5
        Dim hnew As Double
        Dim cnt As Int32 = 0
        Dim sfg As Double
        Dim rdub As Double
        Dim sb1 As Double
        Dim vc As Double
        Dim phc As Double
        Dim xq As Double
        Dim roc As Double
        Dim ke As Double
        Dim k As Int32

        ' Steps saturation temperature down 5 K at a time and solves quality from energy with slip
        ' ratio rdub. When sb1 stops rising, it halves the step back from tprev, and it returns
        ' the largest entropy found. It overwrites the cached vf, vg, hf, hg and hfg, which dP_dz
        ' and sx refresh through PropInit.
        Do While tt >= tlow - tstep
            CurRef.STP(tt, p)

            CurRef.VF(tt, vf)
            CurRef.VG(tt, p, vg)

            CurRef.StHfG(tt, hfg)
            CurRef.HG(tt, p, hg)

            hf = hg - hfg
            vfg = vg - vf

            CurRef.SG(tt, p, sb)

            For k = 1 To 5
                xq = (hm - hf) / hfg

                If xq < 0 Then xq = 0
                If xq > 1 Then xq = 1

                If Math.Abs(xq - 1) < 0.000001 Then
                    vc = g * vg
                    ke = 0.5 * vc * vc
                ElseIf Math.Abs(xq) < 0.000001 Then
                    vc = g * vf
                    ke = 0.5 * vc * vc
                Else
                    rdub = 1 + 2.475 * cfac ^ 0.915 * xq ^ (-0.25)
                    roc = rdub * vf / vg
                    phc = roc / (xq / (1 - xq) + roc)
                    vc = g * (1 - xq) * vf / phc
                    ke = 0.5 * (xq * rdub ^ 2 * vc ^ 2 + (1 - xq) * vc ^ 2)
                End If

                hnew = etot - ke

                If k = 1 Then
                    hm = hnew
                Else
                    defg = Math.Abs(hm - hnew)
                    If defg <= 25 Then Exit For
                    hm = hnew
                End If
            Next

            sfg = hfg / tt
            sb1 = sb - sfg * (1 - xq)

            If Math.Abs(tt - tprev) <= 0.01 And cnt <> 1 Then Exit Do

            If sb1 <= sbmax Then
                tstep = tstep / 2
                tt = tprev + tstep
            Else
                tprev = tt
                tt = tt - tstep
                sbmax = sb1
            End If
        Loop

        Return sbmax
    End Function

End Class
