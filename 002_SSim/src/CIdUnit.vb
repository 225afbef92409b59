' Holds the state of one indoor unit: its identity codes, its bus address and a set of Channel
' values for temperatures, fan, valve and on/off mode flags that callers fill in. Calc derives Tsh
' from the two pipe temperatures, RunName picks one mode label from the flags, and ProjectName and
' ToString turn the numeric codes into display text. IsComplete reports when both codes have moved
' off their -999 default.
Imports Service
''' <summary>
''' [Indoor Class Items]
''' Parent Node: CPersisGroup
''' </summary>
Public Class CIdUnit
    Public Item As CXNode '동적 변수
    Public RemoconOptionCode As New COptionCode
    Public Model As String = "Nothing"
    Public SW_Option As String
    ''' <summary>
    ''' ProjectCode and OptionCode stay at -999 until they are set; every check in this class treats
    ''' any negative value as "not yet known".
    ''' </summary>
    Public ProjectCode As Integer = -999 'Oxx
    Public OptionCode As Integer = -999 'xOx
    Public IsG_4Way As Boolean
    Public Address As Integer = -999
    Public Micom_Version1 As New Channel  '주제어기 소프트웨어 버젼
    Public Micom_Version2 As New Channel  '제어기 버전 MainVer(5Bit)* 100 + SubVer
    Public RequestCapa As New Channel  '요구 용량 - 신버젼은 Defaut가 0. -> 실리콘센서 or Byte 입력 
    Public TSetDb As New Channel  '설정온도
    Public TDb As New Channel  '실내온도
    Public Tevapin As New Channel   '실내액관온도
    Public Tevapout As New Channel  '실내가스관온도
    Public Tsh As New Channel     '실내 토출 과열도

    Public AirDirection As New Channel
    Public FanSpeed As New Channel
    Public EEVStep As New Channel  'PPLS 보조변수
    Public IsRun As New Channel(enmVariableType.OnOff)
    Public IsOverload As New Channel(enmVariableType.OnOff)
    Public IsAuto As New Channel(enmVariableType.OnOff)
    Public IsDefrost As New Channel(enmVariableType.OnOff)
    Public IsAirflow As New Channel(enmVariableType.OnOff)
    Public IsDehum As New Channel(enmVariableType.OnOff)
    Public IsCooling As New Channel(enmVariableType.OnOff)
    Public IsHeating As New Channel(enmVariableType.OnOff)
    Public RefCharge As New Channel  '냉매차지 검지 변화량저장용
    Public IsConverse As New Channel  '냉매차지 검지 변화량저장용
    Public Interval As New Channel  '냉매차지 검지 변화량저장용

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Sets only the address; all other fields keep their initializer defaults, so a unit built
    ''' with the parameterless constructor keeps Address at -999.
    ''' </summary>
    Public Sub New(ByVal Addr As Integer)
        MyBase.New()
        Address = Addr
    End Sub

    ''' <summary>
    ''' Checks the flags in a fixed priority order: stopped first, then overload, cooling, heating,
    ''' airflow, defrost, dehumidify. With IsRun=1, IsCooling=1 and IsHeating=1 the result is the
    ''' cooling label.
    ''' </summary>
    Public Function RunName() As String
        If IsRun.value = 0 Then
            Return "정지"
        ElseIf Not IsOverload.value = 0 Then
            Return "과부하"
        ElseIf Not IsCooling.value = 0 Then
            Return "냉방"
        ElseIf Not IsHeating.value = 0 Then
            Return "난방"
        ElseIf Not IsAirflow.value = 0 Then
            Return "송풍"
        ElseIf Not IsDefrost.value = 0 Then
            Return "제상"
        ElseIf Not IsDehum.value = 0 Then
            Return "제습"
        End If
        ' Reached when the unit is running but no mode flag is set, so it reports the same label
        ' as a stopped unit.
        Return "정지"
    End Function

    '-------------------------------------------------------------------------------
    ' 6. Method 
    '-------------------------------------------------------------------------------
    Public Function ProjectName() As String
        ' A Static local in an instance method is kept per object, so each unit alternates "???"
        ' and "---" on successive calls while its code is negative.
        Static LastWhat As Integer
        Dim ret As String = ""

        ' Codes 20 to 29 and any code above 99 match no case and return an empty string. For
        ' example, 52 gives "G-4Way:52" and 50 gives "4Way:50".
        Select Case ProjectCode
            Case Is < 0
                Select Case LastWhat
                    Case 0
                        ret = "???"
                        LastWhat += 1
                    Case 1
                        ret = "---"
                        LastWhat = 0
                    Case Else
                        LastWhat = 0
                End Select
            Case 0 To 9
                ret = "FSC:" & ProjectCode
            Case 10 To 19
                ret = "RAC:" & ProjectCode
            Case 30 To 39
                ret = "1Way:" & ProjectCode
            Case 40 To 49
                ret = "2Way:" & ProjectCode
            Case 50
                ret = "4Way:" & ProjectCode
            Case 51 To 59
                ret = "G-4Way:" & ProjectCode
            Case 60 To 69
                ret = "Duct:" & ProjectCode
            Case 70 To 79
                ret = "Ceiling:" & ProjectCode
            Case 80 To 89
                ret = "상치형:" & ProjectCode
            Case 90 To 99
                ret = "AHU:" & ProjectCode
        End Select
        Return ret
    End Function

    ''' <summary>
    ''' Clamps at zero, so Tevapin 10 and Tevapout 15 give 5, while Tevapin 15 and Tevapout 10 give
    ''' 0.
    ''' </summary>
    Public Sub Calc()
        '토출과열도
        Tsh.value = Math.Max(Tevapout.value - Tevapin.value, 0)
    End Sub

    Public Overrides Function ToString() As String
        ' IIf returns Object, so opStr is either the text "--" or the boxed integer, and
        ' String.Format renders both.
        Dim opStr = IIf(OptionCode < 0, "--", OptionCode)
        ' Calls ProjectName, so each ToString call on an unset unit also moves that unit's
        ' "???"/"---" alternation forward.
        Dim Ret As String = String.Format("주소:{0} - {1}, 용량: {2}", Address, ProjectName, opStr)
        Return Ret
    End Function

    Public Function IsComplete() As Boolean
        ' Both codes must be non-negative; And evaluates both comparisons, which is harmless here
        ' because neither has side effects.
        If ProjectCode >= 0 And OptionCode >= 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Event ModelCheck(ByVal sender As CIdUnit)

End Class
