Imports Service.MathEx
Module mdlMain
#Region "글로벌 변수"
    Public CurRef As New CProp("R410A") '기본 냉매값을 R410A로.
    Public SimErr As New CSimErr '시뮬레이션 로그
    Public svHxCond As CHx
    Public MsgList As New List(Of String) '메시지 리스트
    Public Opt As New COption '옵션변수..
#End Region

End Module


#Region "클래스"

<Serializable()> _
Public Class COption

    ''' <summary>
    ''' The constructor sets the defaults that XmlRead also starts from. Ti and Pi are not set here,
    ''' so they stay 0 until a loaded file supplies them.
    ''' </summary>
    Sub New()
        rf = 1.0
        rf_RefCharge = 0.4
        limit_SuctionEnthalpy = 0.0005
        limit_RefCharge = 0.001
        Max_Iter = 50
        EEV_Iter = 25
        LimitP = 100.0
    End Sub

#Region "파일 입출력"

    ''' <summary>
    ''' Any failure to create or write the file is swallowed, and the caller learns of it only
    ''' through the message box when ShowMsg is True.
    ''' </summary>
    Public Sub XmlSave(filename As String, Optional ShowMsg As Boolean = False)
        Try
            Dim Serializer As New System.Xml.Serialization.XmlSerializer(GetType(COption))
            Using Fs As New System.IO.StreamWriter(filename)
                Serializer.Serialize(Fs, Me)
            End Using
        Catch ex As Exception
            If ShowMsg Then MsgBox(ex.Message, MsgBoxStyle.Exclamation, "파일 저장 오류")
        End Try
    End Sub

    ''' <summary>
    ''' XmlRead returns a new instance and leaves the object it is called on unchanged. Files
    ''' containing a DTD raise an exception and therefore take the fallback path.
    ''' </summary>
    Public Function XmlRead(filename As String, Optional ShowMsg As Boolean = False) As COption
        Dim dt As New COption
        Try
            Dim Serializer As New System.Xml.Serialization.XmlSerializer(GetType(COption))
            Using Fs As New System.IO.StreamReader(filename)
                dt = CType(Serializer.Deserialize(System.Xml.XmlReader.Create(Fs, New System.Xml.XmlReaderSettings With {.DtdProcessing = System.Xml.DtdProcessing.Prohibit})), COption)
            End Using
        Catch ex As Exception
            If ShowMsg Then MsgBox(ex.Message, MsgBoxStyle.Exclamation, "파일 열기 오류")
            '시뮬레이션 실행을 위해 최소한의 값을 입력 
            dt.Max_Iter = 100
            dt.LimitP = 100
            dt.rf = 0.7

        End Try
        Return dt
    End Function

#End Region

#Region "변수"
    ''' <summary>
    ''' These public fields are the members XmlSerializer writes and reads.
    ''' </summary>
    Public rf As Double
    Public rf_RefCharge As Double
    Public limit_SuctionEnthalpy As Double
    Public limit_RefCharge As Double
    Public Max_Iter As Integer
    Public EEV_Iter As Integer '다이렉트버전
    Public LimitP As Double '최소(고압 - 저압)
    Public Ti As Double '입력온도
    Public Pi As Double '입력압력
#End Region

End Class


<Serializable()> _
Public Structure strtUserChannel

    Public IsEditable As Boolean
    Public Name As String
    Public Expression As String
    Public YAxisName As String 'Y축 이름

    Public Function Unit() As String
        ' Any other axis name, including Nothing, gives "-".
        Select Case YAxisName
            Case "온도" : Return "℃"
            Case "압력" : Return "kgf/㎠g"
            Case "비율" : Return "%"
            Case Else
                Return "-"
        End Select
    End Function

    ''' <summary>
    ''' 식문법 확인
    ''' </summary>
    Public Function SyntaxValidate() As String()
        ' Each problem found adds one message, so an empty array means the expression passed both
        ' checks.
        Dim msg As New List(Of String)
        Dim mc As New CCalculator

        Dim result As Single
        Dim tokens As String()
        Dim Commands As String() = {"OD", "PD", "PS", "TD", "TS", "PDSAT", "PSSAT", "SC", "TLIQUID", _
                                    "TCONDOUT", "TSH", "HZ1", "HZ2", "EVIIN", "EVIOUT"}
        Dim index As Integer


        ' In VB, a Nothing expression also equals "" here, so it is reported as empty.
        If Expression = "" Then
            msg.Add(String.Format("표현식에 내용이 없습니다."))
        Else
            tokens = mc.Tokenizer(Expression).ToArray()
            For i = 0 To tokens.Length - 1
                '숫자가 아닐 경우 Commands에 있는 명령인지 확인
                If Not IsNumeric(tokens(i)) Then
                    ' A non-numeric token is upper-cased before the lookup, so command names match
                    ' regardless of case. Each unknown occurrence adds its own message, even when
                    ' the same token repeats.
                    index = System.Array.IndexOf(Commands, tokens(i).ToUpper)
                    If index < 0 Then msg.Add(String.Format("알 수 없는 명령어({0})가 있습니다.", tokens(i)))
                End If
            Next

            '산술식오류 확인
            result = mc.Calc(Expression)
            ' The calculation runs even when unknown tokens were already reported. Only an
            ' infinite result counts as a syntax error.
            If Single.IsInfinity(result) Then msg.Add("문법오류가 있습니다.")
        End If

        Return msg.ToArray
    End Function
End Structure

#End Region
