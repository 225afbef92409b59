''' <summary>
''' Models refrigerant flow through one inclined tube by marching pressure along its length. Solve
''' turns the mass flow into a mass flux and fixes the inlet total energy (enthalpy plus kinetic)
''' with TotalEnergy. It passes both to a CPoint, whose NextValue advances pressure by one dz step
''' per loop. The public fields are overwritten from strtCapi on each call, and po and xo keep the
''' last outlet pressure and quality for diff_Pres and for callers.
''' </summary>
<System.Serializable()> _
Public Class CCapillay

    Private gr As Double = 9.8

    Public rough As Double '거칠기
    Public angle As Double '배관경사각[RAD]
    Public mr As Double '냉매 유량[kg/s]
    Public pi As Double '입구 압력 절대압력[Pa]
    Public xi As Double '입구 건도
    Public po As Double '출구 압력 절대압력[Pa]
    Public xo As Double '출구 건도


    Public Function Solve(ByVal capi As strtCapi) As String

        Dim di As Double '배관 내경[m]
        Dim h As Double '배관 높이[m]
        Dim l As Double '배관 길이[m]

        pi = capi.pi
        xi = capi.xi
        mr = capi.mr
        rough = capi.rough


        Dim cp As CPoint
        Dim ppos As Double
        Dim xpos As Double

        ppos = pi
        xpos = xi

        di = capi.Di
        h = capi.H
        l = capi.L

        ' A zero-length tube returns at once with no pressure drop, which also keeps Asin(h / l)
        ' from dividing by zero. That call needs |h| <= l.
        If l = 0 Then
            po = pi
            Return ""
        End If

        angle = Math.Asin(h / l)

        Dim g As Double
        Dim totalE As Double


        ' Mass flux = mr / (π·di²/4). For example, 0.01 kg/s in a 1 mm bore gives about 12,732
        ' kg/(m²·s).
        g = mr * 4 / Math.PI / di ^ 2

        totalE = TotalEnergy(ppos, g, xpos)

        cp = New CPoint(g, angle, di, totalE, xpos, rough)


        Dim tpos As Double '계산위치
        Dim tpres As Double '다음위치
        Dim tdp As Double

        Dim rtn As String = ""

        tdp = capi.dz

        While tpos <= l

            po = cp.NextValue(tpos, ppos, tdp)
            tpres = tpos + tdp

            ' NextValue returns -1 once an intermediate pressure goes negative, and a pressure
            ' rise is treated the same way. Either case ends the march and reports choking at
            ' tpos.
            If po > ppos Or po < 0 Then
                rtn = String.Format("길이 {0:0.0000} 지점에서 choking flow2 발생", tpos)
                Exit While
            End If

            ppos = po
            tpos = tpres
            xo = cp.x

        End While

        ' po is reset to the last accepted pressure, so a rejected step never reaches diff_Pres.
        po = ppos
        tpos = tpres

        If rtn = "" Then
            rtn = "계산이 정상적으로 완료되었습니다."
        End If

        Return rtn

    End Function
    Public Function ChokFlowPoint(ByVal capi As strtCapi) As Double

        pi = capi.pi
        xi = capi.xi
        mr = capi.mr
        rough = capi.rough

        Dim di As Double '배관 내경[m]
        Dim h As Double '배관 높이[m]
        Dim l As Double '배관 길이[m]
        Dim g As Double
        Dim totalE As Double
        Dim pin As Double
        Dim xin As Double
        Dim delp As Double
        Dim tpres As Double
        Dim sx As Double
        Dim cp As CPoint

        pin = pi
        xin = xi

        di = capi.Di
        h = capi.H
        l = capi.L


        angle = Math.Asin(h / l)


        g = mr * 4 / Math.PI / di ^ 2

        totalE = TotalEnergy(pin, g, xin)
        cp = New CPoint(g, angle, di, totalE, xin, rough)
        ' Pressure levels step down from the inlet in 200 equal decrements, e.g. 1,000,000 Pa in
        ' steps of 5,000 Pa, stopping once below half a step.
        delp = pin / 200

        For tpres = pin To 0 Step -delp

            If tpres < delp / 2 Then
                Exit For
            Else


                sx = cp.sx(tpres, totalE)

            End If

        Next tpres


        Return tpres

    End Function
    Private Function TotalEnergy(ByVal p As Double, ByVal g As Double, ByVal x As Double) As Double
        Dim sh As Double
        Dim ke As Double
        Dim vf As Double
        Dim vg As Double
        Dim hfg As Double
        Dim vfg As Double
        Dim hf As Double
        Dim hg As Double
        Dim vm As Double
        Dim t1 As Double
        Dim tg As Double

        CurRef.STT(p, t1, 0)
        CurRef.STT(p, tg, 0)

        CurRef.VF(t1, vf)
        CurRef.VG(tg, p, vg)

        CurRef.HG(tg, p, hg)
        hf = CurRef.PHF(p)

        hfg = hg - hf
        vfg = vg - vf

        vm = vf + x * vfg

        sh = hf + x * hfg

        ' Velocity is mass flux times mixture specific volume, so (g·vm)²/2 is the kinetic energy
        ' per kg added to the enthalpy.
        ke = (g * vm) ^ 2 / 2

        Return sh + ke
    End Function
    Public ReadOnly Property diff_Pres() As Double
        Get
            Return pi - po
        End Get
    End Property

End Class
