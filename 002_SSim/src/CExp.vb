' Expansion device that finds the mass flow a bank of identical capillary tubes passes between
' given inlet and outlet states. For a trial mass flux, Capillary adds a single-phase liquid
' length to a two-phase length built from TwoPhase and friction. It then moves the flux by secant
' steps until that total equals the tube length. TwoPhase locates the choke point as the entropy
' maximum along a constant-total-energy expansion and integrates density over pressure with simps.
' The converged flux times tube area and count is written back to mr.
Imports System.ComponentModel

<System.Serializable()> _
Public Class CExp : Inherits CItem

#Region "Capillary Fields"
    Public InCondition As Integer
    Public Subcool As Double
    Public Superheat As Double

    Public length As Double
    Public diameter As Double
    Public count As Integer
    Public RCT As Double
#End Region

#Region "EEV Fields"
    Public OpenStep As Double
#End Region


    <Bindable(True), DisplayName("1. Inlet"), Category("Capillary")> Public Property FinPitch() As String
        Get
            Dim ret As String

            ' InCondition 0 shows the subcooling; any other value shows diameter in mm, length and
            ' tube count, so a diameter of 0.0012 displays as 1.2. Assignments are ignored.
            If InCondition = 0 Then
                ret = "Sub Cool: " & Subcool.ToString & " ℃"
            Else
                ret = String.Format("Capillary: {0:0.0}, {1}, {2}", diameter * 1000, length, count)
            End If

            Return ret
        End Get
        Set(ByVal value As String)

        End Set
    End Property


    Public Overrides Function Calc(ByRef mr As Double, ByRef i As State, ByRef o As State) As State
        Dim amass As Double = mr

        Call Capillary(amass, i, o)
        ' mr is ByRef, so the computed capillary flow replaces the caller's value.
        mr = amass

        Outlet.SetValue(o)

        Return Outlet

    End Function
    Public Overrides Sub CyclePar()

    End Sub
    Private Sub Capillary(ByRef amass As Double, ByRef i As State, ByRef o As State)
        Dim Di As Double = diameter
        Dim L As Double = length
        Dim rt As Double = RCT
        Dim Nc As Double = count
        ' TIN and pc hold pressures taken from the states; dtsubc > 0 selects the subcooled-inlet
        ' path throughout.
        Dim TIN As Double = i.P
        Dim dtsubc As Double = i.SubCool
        Dim pc As Double = o.P
        Dim XINLET As Double = i.X
        Dim tlow As Double
        Dim tsub As Double
        Dim TQI As Double
        Dim df As Double
        Dim dg As Double
        Dim vgi As Double
        Dim RO As Double
        Dim roic As Double
        Dim rodi As Double
        Dim rodc As Double
        Dim amugi As Double
        Dim tin1 As Double
        Dim pcexit As Double
        Dim middromass As Double
        Dim g As Double
        Dim ekin As Double
        Dim friceointi As Double
        Dim friceointo As Double
        Dim frideoin As Double
        Dim rodeoin As Double
        Dim rodeointi As Double
        Dim frideoout As Double
        Dim ltwo As Double
        Dim f0 As Double
        Dim deltaz As Double
        Dim twop As Double
        Dim sekin As Double
        Dim f1 As Double
        Dim difro As Double
        Dim tchoke As Double
        Dim amuco As Double
        Dim r1 As Double
        Dim g1 As Double
        Dim k As Int32

        If dtsubc > 0 Then

            ' Subcooled inlet: flashing starts at TQI, the saturation pressure at the subcooled
            ' temperature, so the liquid run spans TIN − TQI. RO and roic are liquid densities;
            ' rodi and rodc hold viscosities.
            Call CurRef.STT(TIN, tlow, 0)
            tsub = tlow - dtsubc

            Call CurRef.STP(tsub, TQI, RefState.Liquid)
            Call CurRef.VF(tlow, df)
            Call CurRef.VF(tsub, dg)

            RO = 1 / df
            roic = 1 / dg

            Call CurRef.MuF(tsub, rodi)
            Call CurRef.MuF(tlow, rodc)
        Else
            ' Two-phase inlet: flashing starts at once, dg becomes the mixture specific volume,
            ' and rodi becomes a quality-weighted harmonic mean of liquid and vapour viscosity.
            TQI = TIN
            Call CurRef.STT(TQI, tsub, 0)
            tlow = tsub

            Call CurRef.VF(tsub, dg)
            Call CurRef.VG(tsub, TQI, vgi)

            dg = XINLET * vgi + (1 - XINLET) * dg

            roic = 1 / dg

            Call CurRef.MuF(tsub, rodi)
            Call CurRef.MuG(tsub, amugi)

            rodi = 1 / (XINLET / amugi + (1 - XINLET) / rodi)


        End If


        tin1 = tsub
        Call CurRef.STT(pc, pcexit, 0)

        ' Flux per tube from the incoming mass flow, plus a second guess 5% higher, gives the two
        ' starting points the secant method needs.
        middromass = amass * 4 / Math.PI / Math.Pow(Di, 2) / Nc

        g = middromass * 1.05

        If dtsubc > 0 Then

            Call friction(middromass, Di, rodc, rt, friceointi)

            frideoin = (TIN - TQI) * roic
            ' Liquid length comes from Δp = f·L·G²/(2ρ·Di) solved for L, with Δp = TIN − TQI.
            rodeoin = (TIN - TQI) * 2 * RO * Di / friceointi / Math.Pow(middromass, 2)
            rodeointi = (TIN - TQI) * RO / Math.Pow(middromass, 2)
        Else
            frideoin = 0
            rodeoin = 0
            rodeointi = 0
        End If

        ' When the flash pressure is below the outlet pressure, the whole tube stays liquid and no
        ' two-phase length is added.
        If TQI < pc And dtsubc > 0 Then
            ltwo = 0
        Else
            Call friction(middromass, Di, rodi, rt, friceointo)

            Call TwoPhase(tin1, pcexit, XINLET, middromass, Di, rt, tchoke, amuco, r1, g1)

            frideoout = 0.5 * (r1 + friceointo)

            ' Two-phase length = 2·Di over the mean of exit (r1) and inlet friction factors, times
            ' ((liquid term + density-pressure integral g1)/G² − ln(inlet/choke density) − liquid
            ' acceleration term).
            ltwo = 2 * Di / frideoout * ((frideoin + g1) / (middromass * middromass) - Math.Log(roic / amuco) - rodeointi)
        End If

        f0 = rodeoin + ltwo

        ' deltaz and sekin are residuals L − computed length for the two guesses; the flux is
        ' correct when the residual reaches zero.
        deltaz = L - f0

        If dtsubc > 0 Then
            Call friction(g, Di, rodc, rt, friceointi)

            frideoin = (TIN - TQI) * roic
            rodeoin = (TIN - TQI) * 2 * RO * Di / friceointi / Math.Pow(g, 2)
            rodeointi = (TIN - TQI) * RO / Math.Pow(g, 2)
        Else
            frideoin = 0
            rodeoin = 0
            rodeointi = 0
        End If

        If TQI < pc And dtsubc > 0 Then
            ltwo = 0
        Else
            Call friction(g, Di, rodi, rt, friceointo)

            Call TwoPhase(tin1, pcexit, XINLET, g, Di, rt, tchoke, amuco, r1, g1)

            frideoout = 0.5 * (r1 + friceointo)

            ltwo = 2 * Di / frideoout * ((frideoin + g1) / (g * g) - Math.Log(roic / amuco) - rodeointi)
        End If

        twop = rodeoin + ltwo

        sekin = L - twop


        For k = 1 To 5
            ' Secant step on residual versus flux. For example, residuals 0.2 at 4000 and −0.3 at
            ' 4200 give 4000 + (−200)(0.2)/(−0.5) = 4080. Non-positive or very large steps are
            ' clamped to half the smaller or 1.5× the larger previous flux.
            ekin = middromass + (middromass - g) * deltaz / (sekin - deltaz)

            If ekin <= 0 Then ekin = Math.Min(middromass, g) * 0.5

            If ekin > 100000 Then ekin = Math.Max(middromass, g) * 1.5

            If dtsubc > 0 Then
                Call friction(ekin, Di, rodc, rt, friceointi)

                frideoin = (TIN - TQI) * roic
                rodeoin = (TIN - TQI) * 2 * RO * Di / friceointi / Math.Pow(ekin, 2)
                rodeointi = (TIN - TQI) * RO / Math.Pow(ekin, 2)
            Else
                frideoin = 0
                rodeoin = 0
                rodeointi = 0
            End If

            If TQI < pc And dtsubc > 0 Then
                ltwo = 0
            Else
                Call friction(ekin, Di, rodi, rt, friceointo)

                Call TwoPhase(tin1, pcexit, XINLET, ekin, Di, rt, tchoke, amuco, r1, g1)

                frideoout = 0.5 * (r1 + friceointo)

                ltwo = 2 * Di / frideoout * ((frideoin + g1) / (ekin * ekin) - Math.Log(roic / amuco) - rodeointi)
            End If

            f1 = rodeoin + ltwo

            difro = L - f1


            ' Stops on a residual under 5e-10 or after five passes; the last ekin is used either
            ' way.
            If Math.Abs(difro) < 0.0000000005 Or k >= 5 Then
                Exit For
            Else
                ' Shifts the pair: the newer guess and its residual become the older ones, and
                ' ekin with difro becomes the newer pair.
                middromass = g
                f0 = twop
                deltaz = sekin
                g = ekin
                twop = f1
                sekin = difro

            End If

        Next

        ' Flux is converted back to total flow by multiplying by one tube's cross-section and by
        ' the tube count.
        amass = (ekin * Math.PI * Math.Pow(Di, 2) / 4) * Nc

    End Sub
    ''' <summary>
    ''' Returns by reference the choke temperature, the density at the choke point, the exit
    ''' friction factor and rdp, the integral of density over pressure. The expansion runs from
    ''' saturation temperature tin1 down to tlow1, at flux g1 and inlet quality x1.
    ''' </summary>
    Private Sub TwoPhase(ByRef tin1 As Double, ByRef tlow1 As Double, ByRef x1 As Double, ByRef g1 As Double,
                         ByRef d As Double, ByRef rough As Double, _
                         ByRef tchok As Double, _
                         ByRef rho2 As Double, _
                         ByRef f2 As Double, _
                         ByRef rdp As Double)

        Dim muf As Double
        Dim mug As Double
        Dim mu As Double
        Dim hfg As Double
        Dim hg As Double
        Dim hf As Double
        Dim vf As Double
        Dim vg As Double
        Dim vfg As Double
        Dim psat As Double
        Dim pin As Double
        Dim pchok As Double
        Dim defg As Double
        Dim dp As Double
        Dim tstep As Double
        Dim l As Int32
        Dim n As Int32
        Dim i As Int32
        Dim hcount As Int32
        Dim nstep As Int32
        Dim npt As Int32
        Dim tbq As Double
        Dim itag(150) As Double
        Dim taxis(150) As Double
        Dim sfg As Double
        Dim rdub As Double
        Dim sb1 As Double
        Dim sbmax As Double = 0
        Dim tin As Double = tin1
        Dim tb As Double
        Dim cfac As Double
        Dim tlow As Double = tlow1
        Dim h0 As Double
        Dim hm As Double
        Dim hnew As Double
        Dim vfg1 As Double
        Dim vc As Double
        Dim phc As Double
        Dim vm As Double
        Dim vin As Double
        Dim etot As Double
        Dim x As Double = x1
        Dim g As Double
        Dim t2 As Double
        Dim sb As Double
        Dim roc As Double
        Dim q1 As Double

        g = g1

        Call CurRef.STP(tin, psat)
        pin = psat
        Call CurRef.StHfG(tin, hfg)
        Call CurRef.HG(tin, psat, hg)

        Call CurRef.VF(tin, vf)
        Call CurRef.VG(tin, psat, vg)

        hf = hg - hfg
        vfg = vg - vf

        h0 = hf + x * hfg
        vm = vf + x * vfg
        vin = vm

        ' Total energy (enthalpy plus (G·v)²/2) is held fixed along the expansion, and every later
        ' quality is solved from it.
        etot = h0 + (g * vm) ^ 2 / 2
        hm = h0
        cfac = g * g * vm / pin

        tstep = 5
        tin = tin - tstep
        l = 0
        ' Temperature falls in 5 K steps. At each step the slip model (ratio rdub) is iterated up
        ' to five times until enthalpy changes by 25 or less, and then entropy sb1 = sg − sfg(1 −
        ' x) is evaluated.
        Do While tin >= tlow - tstep
            Call CurRef.STP(tin, psat)

            Call CurRef.VF(tin, vf)
            Call CurRef.VG(tin, psat, vg)

            Call CurRef.StHfG(tin, hfg)
            Call CurRef.HG(tin, psat, hg)

            hf = hg - hfg
            vfg = vg - vf

            Call CurRef.SG(tin, psat, sb)


            For hcount = 1 To 5
                x = (hm - hf) / hfg

                If x < 0 Then x = 0
                If x > 1 Then x = 1

                If Math.Abs(x - 1) < 0.000001 Then
                    vc = g * vg
                    q1 = 0.5 * vc * vc
                ElseIf Math.Abs(x) < 0.000001 Then
                    vc = g * vf
                    q1 = 0.5 * vc * vc
                Else
                    rdub = 1 + 2.475 * cfac ^ 0.915 * x ^ (-0.25)
                    roc = rdub * vf / vg
                    phc = roc / (x / (1 - x) + roc)
                    vc = g * (1 - x) * vf / phc
                    q1 = 0.5 * (x * rdub ^ 2 * vc ^ 2 + (1 - x) * vc ^ 2)
                End If
                hnew = etot - q1

                If hcount = 1 Then
                    hm = hnew
                Else
                    defg = Math.Abs(hm - hnew)
                    If (defg <= 25) Then Exit For
                    hm = hnew
                End If

            Next hcount

            sfg = hfg / tin
            sb1 = sb - sfg * (1 - x)

            If Math.Abs(tin - t2) <= 0.01 And l <> 1 Then Exit Do
            ' Once entropy stops rising, the step halves and the search resumes just below t2, the
            ' best point so far. It ends within 0.01 of t2 or below tlow, and tlow also caps the
            ' choke temperature.
            If sb1 <= sbmax Then
                tstep = tstep / 2
                tin = t2 + tstep
            Else
                t2 = tin
                tin = tin - tstep
                sbmax = sb1
            End If
        Loop
        If tin < tlow Then tin = tlow
        tchok = tin

        Call CurRef.STP(tchok, pchok)
        nstep = 100
        npt = nstep + 1

        ' Inlet-to-choke pressure is split into 100 equal steps. At each step the homogeneous
        ' quality comes from the energy balance and its density 1/vm is stored, giving 101 points
        ' for simps.
        dp = (pin - pchok) / nstep

        x = x1
        psat = pin
        hm = h0

        For i = 2 To npt
            psat = psat - dp
            Call CurRef.STT(psat, tin, 0)

            Call CurRef.VF(tin, vf)
            Call CurRef.VG(tin, psat, vg)
            Call CurRef.StHfG(tin, hfg)
            Call CurRef.HG(tin, psat, hg)

            hf = hg - hfg
            vfg1 = vg - vf

            For n = 1 To 5
                x = (hm - hf) / (hg - hf)
                If x <= 0 Then x = 0
                If x > 1 Then x = 1
                vm = vf + x * vfg1
                hnew = etot - (g * vm) ^ 2 / 2
                If n = 1 Then
                    hm = hnew
                Else
                    defg = Math.Abs(hm - hnew)
                    If defg <= 25 Then Exit For
                    hm = hnew
                End If
            Next n
            itag(i) = 1 / vm
            taxis(i) = psat
        Next i
        itag(1) = 1 / vin
        Call simps(itag, npt, dp, rdp)
        tbq = taxis(npt)
        Call CurRef.STT(tbq, tb, 0)


        Call CurRef.MuF(tb, muf)
        Call CurRef.MuG(tb, mug)

        ' Exit viscosity uses linear quality weighting at the final quality, and rho2 is the
        ' density at the last point.
        mu = muf + x * (mug - muf)
        Call friction(g, d, mu, rough, f2)
        rho2 = itag(npt)


    End Sub
    ''' <summary>
    ''' Simpson integration of a 1-based array of n points with spacing h. For the 101 points used
    ''' here, the first term covers ff(1), ff(2) and ff(101), and the loop adds 2ff(j)+4ff(j+1) for
    ''' j = 3…99. This gives the usual 1, 4, 2, 4, …, 4, 1 weights.
    ''' </summary>
    Private Sub simps(ByRef ff() As Double, ByRef n As Int32, ByRef h As Double, ByRef result As Double)

        Dim k As Int32
        Dim i As Int32
        Dim j As Int32
        Dim ik As Double
        Dim m As Double

        ik = n - 1
        m = ik / 2
        k = 1
        result = 0
        If Not (ik - 2.0# * m = 0) Then
            result = (3.0# * h / 8.0#) * (ff(1) + 3.0# * ff(2) + 3.0# * ff(3) + ff(4))
            k = 4
        End If
        result = result + (h / 3.0#) * (ff(k) + 4.0# * ff(k + 1) + ff(n))
        k = k + 2
        If k = n Then Exit Sub

        i = n - 2

        For j = k To i Step 2
            result = result + (h / 3.0#) * (2.0# * ff(j) + 4.0# * ff(j + 1))
        Next j

    End Sub
    ''' <summary>
    ''' The Reynolds number from flux, bore and viscosity seeds a smooth-tube factor scaled by 4. Up
    ''' to five passes of an implicit roughness relation then refine it until successive values
    ''' differ by 1e-6 or less.
    ''' </summary>
    Private Sub friction(ByRef g As Double, ByRef d As Double, ByRef amu As Double, ByRef rough As Double, ByRef f As Double)

        Dim reyno As Double
        Dim fnew As Double
        Dim i As Int32
        reyno = g * d / amu


        If reyno >= 20000 Then
            f = 0.046 * reyno ^ (-0.2)
        Else
            f = 0.079 * reyno ^ (-0.25)
        End If

        f = f * 4


        For i = 1 To 5
            fnew = 1 / ((1.14 - 2 * Math.Log10(rough / 3.7 + 9.3 / reyno / Math.Sqrt(f))) ^ 2)

            If Math.Abs(fnew - f) <= 0.000001 Then
                f = fnew
                Exit For

            Else
                f = fnew
            End If
        Next


    End Sub

End Class
