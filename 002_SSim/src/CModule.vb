' Holds the state of one outdoor module: pressures, temperatures, compressor frequencies, valve
' steps, device on/off flags and protection-state option lists, all as Channel values, plus the
' project and option codes. Callers fill the raw channels, and then Calc derives saturation
' temperatures through CurRef.STT, then subcooling, superheat, discharge superheat and compression
' ratio. Calc also copies a snapshot into a CCalculator and sets the subcooling check flag. The
' two sample lists are reached through GetPdList and GetDoeList and feed the average and spread
' properties. The string helpers map status codes and project codes to display labels.
Imports Service
''' <summary>
''' [ Outdoor Class Items]
''' Parent Node: CUnitGroup
''' Child Node: CCompGroup, CPipeGroup
''' </summary>
Public Class CModule

    '====================================================================
    '1.
    '====================================================================

    Public Sub New()
        ' Hz is declared with upper bound 2 and no elements, so these three assignments are what
        ' make Hz(0) to Hz(2) usable. Calc reads Hz(0) and Hz(1) and would fail on an empty slot.
        Hz(0) = New Channel
        Hz(1) = New Channel
        Hz(2) = New Channel
    End Sub

    ''' <summary>
    ''' Holds the node and the condenser simulator that the Get/Set pairs below expose; neither is
    ''' created here, so both stay Nothing until the matching setter is called.
    ''' </summary>
    Private mItem As CXNode
    Private mCond As CHxSim

    Public CompList As New List(Of CXNode)

    ''' <summary>
    ''' -999 marks a code as not yet known; ToString and IsComplete treat any negative value that
    ''' way.
    ''' </summary>
    Public ProjectCode As Short = -999
    Public OptionCode As Short = -999
    Public DbCode As String
    Public ODModel As String

    Public IsRun As Boolean   '시뮬 start click=true

    '====================================================================
    '2.Channels
    '====================================================================
    Public LongTermTime(2) As Long

    '[Basic Channels]
    Public Year As New Channel
    Public Month As New Channel
    Public Day As New Channel
    Public VER As New Channel

    Public dP3min As New Channel
    Public DOE3min As New Channel
    Public SC3min As New Channel
    Public SimDOE As New Channel 'doe
    Public lamda As Single
    ''' <summary>
    ''' Callers fill these lists through GetPdList and GetDoeList. The Ave and Dev properties read
    ''' them, and nothing in this class adds to or clears them.
    ''' </summary>
    Private ListPd As New List(Of Single)
    Private ListDoe As New List(Of Single)
    ''' <summary>
    ''' Calc copies current channel values into this calculator on every run but calls no method on
    ''' it here.
    ''' </summary>
    Private lc As New CCalculator

    '[For Compressor]
    Public RefCode As New Channel

    '[Setting Temp]
    Public Capacity As New Channel
    Public RunStatus As New Channel
    Public Pattern As New Channel
    Public DefrostStep As New Channel
    Public OilReturn As New Channel
    ''' <summary>
    ''' The labels are given in order after the type, so the fifth label is "4way Conv".
    ''' </summary>
    Public SafetyStart As New Channel(enmVariableType.OptionList, "SafetyStart", "PumpDownStart", "Soft Start", "Mild Start", "4way Conv", "Safety End", "6", "7", "8", "9", "Soft Wait Other")
    Public EEVSource As New Channel

    Public Db As New Channel
    Public Pdis As New Channel
    Public Psuc As New Channel
    Public Hz(2) As Channel
    Public Td1 As New Channel
    Public Td2 As New Channel
    Public Td3 As New Channel
    Public ct1 As New Channel
    Public ct2 As New Channel
    Public ct3 As New Channel
    Public Ttop1 As New Channel
    Public Ttop2 As New Channel
    Public Ttop3 As New Channel
    Public Tipm1 As New Channel
    Public Tipm2 As New Channel
    Public Tdsh1 As New Channel
    Public Tdsh2 As New Channel
    Public EEV1 As New Channel
    Public EEV2 As New Channel
    Public ESCEEV As New Channel
    Public HREEV As New Channel
    Public FanStep As New Channel
    Public EVI_IN As New Channel
    Public EVI_OUT As New Channel

    Public Freq_지시1 As New Channel
    Public Freq_목표1 As New Channel
    Public Freq_현재1 As New Channel
    Public Freq_지시2 As New Channel
    Public Freq_목표2 As New Channel
    Public Freq_현재2 As New Channel

    Public Tdsat As New Channel
    Public Tssat As New Channel
    Public Tsuction As New Channel
    Public Tcondmid As New Channel
    Public Tcondout As New Channel
    Public Tliquid As New Channel
    Public Tsc As New Channel
    Public Tsh As New Channel
    Public Toil As New Channel
    Public Tbalance As New Channel
    Public CompRatio As New Channel
    Public RefDOE As New Channel

    '냉매차지
    Public RefChargeCond As New Channel
    Public RefCharge As New Channel
    Public IsConverse As New Channel
    Public Interval As New Channel
    Public JudgeSC As New Channel '과냉기준(예측)

    'User1.2
    Public User1 As New Channel
    Public User2 As New Channel

    'Device
    Public Is4way As New Channel(enmVariableType.OnOff)
    Public IsHotgas As New Channel(enmVariableType.OnOff)
    Public IsHotgas2 As New Channel(enmVariableType.OnOff)
    Public IsMainCool As New Channel(enmVariableType.OnOff)
    Public IsEVISol1 As New Channel(enmVariableType.OnOff)
    Public IsEVISol2 As New Channel(enmVariableType.OnOff)
    Public IsEVIValve As New Channel(enmVariableType.OnOff)
    Public IsTSH As New Channel(enmVariableType.OnOff)
    Public IsARV As New Channel(enmVariableType.OnOff)
    Public IsRefChaging As New Channel(enmVariableType.OnOff)
    Public IsFanMax As New Channel(enmVariableType.OnOff)
    Public IsODEEV As New Channel(enmVariableType.OnOff)

    '[Biz Hima]
    Public bhCompRatio As New Channel(enmVariableType.OptionList, "없음", "상승금지", "Hz다운", "HP다운")
    Public bhPdis As New Channel(enmVariableType.OptionList, "없음", "상승금지", "Hz다운", "HP다운")
    Public bhPsuc As New Channel(enmVariableType.OptionList, "없음", "상승금지", "Hz다운", "HP다운")
    Public bhTdis As New Channel(enmVariableType.OptionList, "없음", "상승금지", "Hz다운", "HP다운")
    Public bhIPM As New Channel(enmVariableType.OptionList, "없음", "상승금지", "Hz다운", "HP다운")
    Public bhFrost As New Channel(enmVariableType.OptionList, "없음", "상승금지", "Hz다운", "HP다운")
    Public bhTotalCurrent As New Channel(enmVariableType.OptionList, "없음", "상승금지", "Hz다운", "HP다운")
    Public bhMaxCurrent As New Channel(enmVariableType.OptionList, "없음", "상승금지", "Hz다운", "HP다운")
    Public bhDSH As New Channel(enmVariableType.OptionList, "없음", "상승금지", "Hz다운", "HP다운")

    '====================================================================
    '3. Function
    '====================================================================

    Public Function GetXnode() As CXNode
        Return mItem
    End Function

    Public Sub SetXnode(ByVal node As CXNode)
        mItem = node
    End Sub

    Public Function GetCond() As SSim.CHxSim
        Return mCond
    End Function

    Public Sub SetCond(ByVal c As SSim.CHxSim)
        mCond = c
    End Sub

    ''' <summary>
    ''' Returns the list itself, not a copy, so items the caller adds are the ones PdAve and PdDev
    ''' later read.
    ''' </summary>
    Public Function GetPdList() As List(Of Single)
        Return ListPd
    End Function

    Public Function GetDoeList() As List(Of Single)
        Return ListDoe
    End Function


    ''' <summary>
    ''' The array has 21 labels, so RunStatus must round to 0 to 20. CInt rounds half to even, and a
    ''' value outside that range throws IndexOutOfRangeException. For example, RunStatus 2 gives
    ''' "일반운전".
    ''' </summary>
    Public Function RunString() As String
        Dim RunTable() As String = {"운전OFF", "SafetyStart() ", "일반운전", _
        "균유운전", "오일회수운전", "제상운전", _
        "CompDown Error", "재기동불가상태", "Line(Jig)", _
        "PCB(Jig)", "시운전", "냉매충진", _
        "냉매회수", "냉매방출", "진공운전", _
        "CaloryJig", "PumpDownStop", "Sub Stop", _
        "배관점검", "냉매량(검지)", "FPT(Jig)"}

        Return RunTable(CInt(RunStatus.value))
    End Function

    Public Function EEVSourceString() As String
        Dim ret As String
        ' The value is a Double, so only exact 0, 1 and 2 get named labels; 1.5 or -1 fall through
        ' to the unrecognized label.
        Dim var As Double = EEVSource.Value
        'argument check
        Select Case var
            Case 0
                ret = "균압제어"
            Case 1
                ret = "DSH제어"
            Case 2
                ret = "SH제어"
            Case Else
                ret = "인식못함"
        End Select
        Return ret
    End Function

    Public ReadOnly Property IsCompRun1 As Boolean
        Get
            ' A compressor counts as running whenever its target frequency is above zero; the
            ' current frequency is not consulted.
            Return IIf(Freq_목표1.value > 0, True, False)
        End Get
    End Property
    Public ReadOnly Property IsCompRun2 As Boolean
        Get
            Return IIf(Freq_목표2.value > 0, True, False)
        End Get
    End Property

    Public Sub Calc()
        ' Any failing line, for example inside CurRef.STT, is skipped, and its target keeps the
        ' value it had from the previous Calc. Later lines still run on that stale value.
        On Error Resume Next
        Dim Pd As Double
        ' Adds 1.0332 to the pressure reading and scales it by a fixed factor before passing it to
        ' CurRef.STT. The discharge side uses mode 0 and the suction side uses mode 1, and 273.15
        ' is subtracted from each result.
        Pd = (Pdis.value + 1.0332) * 98066.1358019849
        Tdsat.value = CurRef.STT(Pd, 0) - 273.15  '토출포화온도[' degC]
        Pd = (Psuc.value + 1.0332) * 98066.1358019849
        Tssat.value = CurRef.STT(Pd, 1) - 273.15   '흡입포화온도[' degC]

        Tcondmid = Tdsat  '응축중간

        ' Needs Tliquid to be current before Calc runs. For example, Tdsat 45 and Tliquid 40 give
        ' 45 - (40 - 1.4) = 6.4.
        Tsc.value = Tdsat.value - (Tliquid.value - 1.4)  'Tliquid은 CompLoop()에서 계산

        ' Unlike the indoor unit's Tsh, these differences are not clamped, so they can go
        ' negative.
        Tsh.value = Tsuction.value - Tssat.value
        Tdsh1.value = Td1.value - Tdsat.value
        Tdsh2.value = Td2.value - Tdsat.value
        ' For example, Pdis 20 and Psuc 5 give 21.03 / 6.03, about 3.49; a Psuc of -1.03 would
        ' divide by zero.
        CompRatio.value = (Pdis.value + 1.03) / (Psuc.value + 1.03) '압축비 구하기
        Toil.value = -999 '미정의

        ' Copies a snapshot after the derived values above are computed, so the calculator sees
        ' this run's Tdsat, Tssat, Tsc and Tsh.
        With lc
            .Od = Db.value
            .Pd = Pdis.value
            .Td = Td1.value
            .Td = Td1.value
            .Ts = Tsuction.value
            .Tdsat = Tdsat.value
            .Tssat = Tssat.value
            .SC = Tsc.value
            .Tliquid = Tliquid.value
            .Tcondout = Tcondout.value
            .Tsh = Tsh.value
            .Hz1 = Hz(0).value
            .Hz2 = Hz(1).value
            .EviIn = EVI_IN.value
            .EviOut = EVI_OUT.value
        End With

        ' Cleared on every Calc and not set again in this method.
        RefDOE.value = 0  '변수 초기화

        ' The subcooling threshold falls as Db rises. At Db 35 it is -1.995 + 6.5 = 4.505, so a
        ' Tsc of 6.4 sets SC3min to 1, while a Tsc of 3 sets it to -1.
        lamda = -0.057 * Db.value + 6.5
        JudgeSC.value = lamda


        '3분검사 기준
        '과냉기준 = -0.057 * Db +6.5

        '과냉기준 계산
        If (Tsc.value >= lamda) Then
            SC3min.value = 1
        Else
            SC3min.value = -1
        End If

    End Sub
    ''' <summary>
    ''' Sums in Double and divides by Count; an empty list gives 0/0, which is NaN in Double and
    ''' stays NaN as Single.
    ''' </summary>
    Public ReadOnly Property PdAve() As Single
        Get
            Dim sum As Double = 0
            For Each item As Single In ListPd
                sum += item
            Next
            Return sum / ListPd.Count
        End Get
    End Property
    ''' <summary>
    ''' Returns max minus min. Because the running max starts at 0 and the running min at 100,
    ''' samples {3, 5} give 2, an empty list gives -100, and all-negative samples measure from 0.
    ''' </summary>
    Public ReadOnly Property PdDev() As Single
        Get
            Dim _Max As Single = 0
            Dim _Min As Single = 100
            For Each item As Single In ListPd
                _Max = Math.Max(_Max, item)
                _Min = Math.Min(_Min, item)
            Next
            Return _Max - _Min
        End Get
    End Property

    Public ReadOnly Property DoeAve() As Single
        Get
            Dim sum As Double = 0
            For Each item As Single In ListDoe
                sum += item
            Next
            Return sum / ListDoe.Count
        End Get
    End Property

    Public ReadOnly Property DoeDev() As Single
        Get
            Dim _Max As Single = 0
            Dim _Min As Single = 100
            For Each item As Single In ListDoe
                _Max = Math.Max(_Max, item)
                _Min = Math.Min(_Min, item)
            Next
            Return _Max - _Min
        End Get
    End Property

    ''' <summary>
    ''' Index 0 selects discharge pressure; every other index, including negative ones, selects
    ''' suction pressure.
    ''' </summary>
    Public Function PresPosition(pIndex As Integer) As Double
        Dim ret As Double
        Select Case pIndex
            Case 0
                ret = Pdis.value
            Case Else
                ret = Psuc.value
        End Select
        Return ret
    End Function


    'Temp
    Public Function TempPosition(tIndex As Integer) As Double
        ' Unmatched indexes leave ret at 0. The Single local also narrows each channel value
        ' before it is returned as Double.
        Dim ret As Single
        Select Case tIndex
            Case 0
                ret = Td1.value
            Case 1
                ret = Tcondout.value
            Case 2
                ret = Tliquid.value
            Case 3
                ret = Tsuction.value
        End Select
        Return ret
    End Function


    '-------------------------------------------------------------------------------
    ' 6. Method 
    '-------------------------------------------------------------------------------
    Public Overrides Function ToString() As String
        ' Static in an instance method is per object, so while ProjectCode is negative each module
        ' alternates "???" and "---" on successive calls.
        Static LastWhat As Integer

        ' Overwrites the ODModel field as a side effect. Only codes 80 and 81 get model names, and
        ' every other non-negative code gets the unrecognized label.
        If ProjectCode = 81 Then
            ODModel = "DVM Plus S"
        ElseIf ProjectCode = 80 Then
            ODModel = "DVM Plus"
        ElseIf ProjectCode < 0 Then
            Select Case LastWhat
                Case 0
                    ODModel = "???"
                    LastWhat += 1
                Case 1
                    ODModel = "---"
                    LastWhat = 0
                Case Else
                    LastWhat = 0
            End Select
        Else
            ODModel = "인식 못함"
        End If

        ' Pads to two digits, so OptionCode 5 gives "05H", and the full text reads "DVM Plus(05H)"
        ' for ProjectCode 80.
        Dim opStr As String = IIf(OptionCode < 0, "--H", OptionCode.ToString("00") & "H")
        Dim ret As String = String.Format("{0}({1})", ODModel, opStr)
        Return ret
    End Function

    Public Function IsComplete() As Boolean
        ' OrElse stops at the first negative code; both codes must be zero or greater for the
        ' module to count as complete.
        If ProjectCode < 0 OrElse OptionCode < 0 Then
            Return False
        Else
            Return True
        End If
    End Function

End Class
