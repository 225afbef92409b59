''' <summary>
''' Compressor model in which two six-term polynomials in condensing and evaporating temperature
''' (°C) give map mass flow and map power. CompSim1 corrects both from the map suction state to the
''' actual suction temperature and turns them into actual power and discharge enthalpy. CyclePar
''' must run first, because it fills the tsucmap and tsupmap fields that CompSim1 reads. The
''' resulting power is kept in wact for Power, which adds the power of any linked Tandom compressor.
''' </summary>
<System.Serializable()> Public Class CComp : Inherits CItem

    Public Model As String

    Public InCondition As Int32
    Public QLoss As Double 'Loss In Heat Transfer [kW]
    Public MSH As Double 'Mass Super Heat [℃]
    Public SH As Double

    Public Ref As Double
    Public CompVolume As Double '[cc]
    Public CPRatio As Double
    Public CRRatio As Double
    Public CP1 As Double
    Public CP2 As Double
    Public CP3 As Double
    Public CP4 As Double
    Public CP5 As Double
    Public CP6 As Double
    Public CR1 As Double
    Public CR2 As Double
    Public CR3 As Double
    Public CR4 As Double
    Public CR5 As Double
    Public CR6 As Double
    Public FanInput As Double '[W]
    Public ActualTe As Double
    Public ActualTc As Double
    Public ActualMr As Double
    Public ActualInput As Double

    Private SuperHeat As Double, tsucmap As Double, tsupmap As Double, mract As Double, wact As Double

    Public IsHighPresSystem As Boolean

    Public IsTandom As Boolean
    Public Property Tandom As CComp

    Public Overrides Sub CyclePar()

        SuperHeat = SH
        QLoss = QLoss

        ' MSH below 20 is read as superheat added to the evaporating temperature; 20 or more is
        ' read as an absolute map suction temperature. For example, MSH 11 gives tsupmap 11 and
        ' tsucmap 0.
        If MSH < 20 Then
            tsucmap = 0
            tsupmap = MSH
        Else
            tsucmap = MSH
            tsupmap = 0
        End If

        If IsTandom And Not Tandom Is Nothing Then
            Tandom.CyclePar()
        End If

    End Sub
    Public Sub CompSim1(ByRef pc As Double, ByRef pe As Double, ByRef tsup As Double, ByRef mract As Double, ByRef wact As Double, ByRef hdis As Double)
        Dim tc As Double
        Dim te As Double
        Dim hc As Double
        Dim he As Double
        Dim sc As Double
        Dim mrc As Double
        Dim wic As Double
        Dim qw As Double
        Dim diffh As Double
        Dim diffs As Double
        Dim pratio As Double
        Dim vc As Double
        Dim ve As Double
        Dim se As Double
        Dim hse As Double
        Dim postc As Double
        Dim the As Double
        Dim dth As Double
        Dim tdse As Double
        Dim tdpost As Double
        Dim h1 As Double
        Dim h2 As Double
        Dim h3 As Double
        Dim h4 As Double

        CurRef.STT(pc, tc, 1)
        CurRef.STT(pe, te, 1)

        If Math.Abs(tsucmap) <= 0.00001 Then
            the = te + tsupmap
        Else
            the = tsucmap
        End If

        hc = te + tsup
        'Power Input
        wic = W(tc, te)

        mrc = MR(tc, te)

        ' pratio is the reciprocal of the map mass flow, so 0.33·wic·pratio is a heat pick-up per
        ' kg. Dividing it by CpG's result (returned into vc) gives the suction temperature rise
        ' dth.
        pratio = 1 / mrc

        qw = 0.33 * wic * pratio


        CurRef.CpG(the, pe, vc)
        dth = qw / vc

        postc = hc + dth
        se = the + dth

        Call CurRef.VG(se, pe, ve)
        Call CurRef.VG(postc, pe, vc)

        ' Mass flow scales with suction density: the specific-volume ratio of the heated map state
        ' to the heated actual state, weighted by 0.75, corrects the map flow.
        mract = (1 + 0.75 * (ve / vc - 1)) * mrc
        'Back Calculate  Isentropic Compression Work 

        Call CurRef.SG(se, pe, hse)
        Call CurRef.SG(postc, pe, sc)

        'Discharge Conditions
        Call isentro(pc, hse, tdse)
        Call isentro(pc, sc, tdpost)


        Call CurRef.HG(se, pe, h1)
        Call CurRef.HG(postc, pe, h2)

        Call CurRef.HG(tdse, pc, h3)
        Call CurRef.HG(tdpost, pc, h4)

        'Isentropic Compressor Work
        diffh = h3 - h1
        diffs = h4 - h2

        ' Actual power = map power × (actual/map mass flow) × (actual/map isentropic enthalpy
        ' rise). SG returns entropy into hse and sc, and isentro finds each discharge temperature
        ' at pc.
        wact = mract * pratio * diffs / diffh * wic

        Call CurRef.HG(hc, pe, he)

        'Compessor Heat Loss 
        If QLoss < 1 Then
            ' QLoss under 1 is a fraction of power, otherwise an absolute loss. For example, QLoss
            ' 0.1 with wact 2000 gives qw 200.
            qw = QLoss * wact
        Else
            qw = QLoss
        End If

        'Discharge Enthalpy
        hdis = (wact - qw) / mract + he
        Me.wact = wact
    End Sub
    Private Function MR(ByRef tc As Double, ByRef te As Double) As Double
        Dim tdc As Double
        Dim tde As Double
        Dim mrt As Double

        tdc = tc - 273.15
        tde = te - 273.15

        ' The factor 0.000277778 is 1/3600, turning a per-hour polynomial result into a per-second
        ' rate before CRRatio scales it.
        mrt = (CR1 * tdc ^ 2 + CR2 * tdc + CR3 * tde ^ 2 + CR4 * tde + CR5 * tdc * tde + CR6) * 0.000277778

        Return mrt * CRRatio
    End Function
    Private Function W(ByRef tc As Double, ByRef te As Double) As Double
        Dim tdc As Double, tde As Double, tempPow As Double

        tdc = tc - 273.15
        tde = te - 273.15
        tempPow = CP1 * tdc ^ 2 + CP2 * tdc + CP3 * tde ^ 2 + CP4 * tde + CP5 * tdc * tde + CP6
        ' Results under 100 are multiplied by 1000, e.g. 2.5 becomes 2500, before CPRatio is
        ' applied.
        If tempPow < 100 Then
            tempPow = tempPow * 1000
        End If

        Return tempPow * CPRatio
    End Function
    ''' <summary>
    ''' Secant search for the temperature at pressure p2 whose vapour entropy equals s, starting
    ''' from max(tsat, 350) and 390 K. It makes up to ten updates and stops within 0.05; t2 holds
    ''' the last estimate even without convergence.
    ''' </summary>
    Private Sub isentro(ByRef p2 As Double, ByRef s As Double, ByRef t2 As Double)

        Dim t1 As Double
        Dim t3 As Double
        Dim s1 As Double
        Dim s3 As Double
        Dim s2 As Double
        Dim tsat As Double

        Dim i As Int32

        CurRef.STT(p2, tsat, 1)

        If tsat > 350 Then t1 = tsat Else t1 = 350
        t3 = 390

        CurRef.SG(t1, p2, s1)
        CurRef.SG(t3, p2, s3)

        For i = 0 To 9
            t2 = t1 + (t3 - t1) * (s - s1) / (s3 - s1)
            CurRef.SG(t2, p2, s2)

            If Math.Abs(s2 - s) <= 0.05 Then Exit For
            t1 = t3
            s1 = s3
            t3 = t2
            s3 = s2
        Next

    End Sub

    <System.ComponentModel.ReadOnlyAttribute(True)> Public ReadOnly Property Power As Double
        Get
            ' Recurses down the Tandom chain, summing wact of every linked compressor.
            If IsTandom And Not Tandom Is Nothing Then
                Return Tandom.Power + wact
            Else
                Return wact
            End If
        End Get
    End Property
    Public Overrides Function ToString() As String

        If Model Is Nothing Or Model = "" Then
            Return MyBase.ToString
        Else
            Return Model
        End If

    End Function

End Class
