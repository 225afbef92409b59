''' <summary>
''' Builds one 14-byte outgoing frame per instance in OutData, with the same layout CSNet and CArg
''' use: a fixed byte 0, the XOR of bytes 1 to 11 in byte 12, and 52 in byte 13. One constructor
''' encodes a unit address, fan grade, set value, run mode and a run/stop flag. The other builds a
''' fixed request chosen by a two-character mode code and records the sender and receiver pairs.
''' CmdString renders the frame as spaced hex.
''' </summary>
Public Class CCmd

    Enum enmAf

        자동

        미풍

        약풍

        강풍

    End Enum

    Enum enmRunMode

        자동

        냉방

        제습

        송풍

        난방

    End Enum

    Public Addr As Integer

    Public AfGrade As Integer

    Public SetDb As Integer

    Public RunMode As Integer

    Public IsRun As Boolean

    ''' <summary>
    ''' Always 14 bytes. It stays all zero if the request constructor gets a mode other than D1 or
    ''' C6.
    ''' </summary>
    Public OutData(13) As Byte

    Public Success As Boolean

    ''' <summary>
    ''' Only the request constructor sets this.
    ''' </summary>
    Public IsTrigger As Boolean

    Public Sender As String = ""

    Public Receiver As String = ""

    Public Mode As String = ""

    Public Request As String


    Public Sub New(ByVal Addr As Integer, ByVal grade As enmAf, ByVal SetDb As Integer, ByVal RunMode As enmRunMode, ByVal IsRun As Boolean)

        MyBase.New

        Me.Addr = Addr
        Me.AfGrade = grade
        Me.SetDb = SetDb
        Me.RunMode = RunMode
        Me.IsRun = IsRun

        Dim v As Byte

        Dim fan As Byte

        Dim mode As Byte

        Dim runc As Byte

        ' Fan codes are 자동 0, 미풍 2, 약풍 4 and 강풍 5.
        Select Case grade

            Case enmAf.자동

                fan = 0

            Case enmAf.미풍

                fan = 2

            Case enmAf.약풍

                fan = 4

            Case enmAf.강풍

                fan = 5

        End Select

        ' Puts the fan code in the top three bits and SetDb in the low five. For example, 강풍 with
        ' SetDb 24 gives 5<<5 + 24 = 184 (&HB8). SetDb must stay between 0 and 31 to keep clear of
        ' the fan bits, and a sum over 255 throws OverflowException on the Byte conversion.
        v = (fan << 5) + SetDb

        ' The mode byte is &H80 plus the mode's position, 0 to 4.
        Select Case RunMode

            Case enmRunMode.자동

                mode = &H80 ' 1000 0000 

            Case enmRunMode.냉방

                mode = &H81 '1000 0001
            Case enmRunMode.제습

                mode = &H82 '1000 0010
            Case enmRunMode.송풍

                mode = &H83 '1000 0011
            Case enmRunMode.난방

                mode = &H84 '1000 0100
        End Select

        If Me.IsRun Then
            runc = &HF4 '11110100 : Run
        Else
            runc = &H34 ' 00110100 : Stop
        End If


        ' Only the run frame uses the fan, set value and mode. The stop frame sends fixed bytes 5
        ' to 8 whatever was passed in.
        If IsRun Then

            OutData(0) = &H32

            OutData(1) = &HD0

            ' Addr must be 0 to 255, or the Byte conversion throws.
            OutData(2) = Addr

            OutData(3) = &HB0

            OutData(4) = &H1F

            OutData(5) = &H14

            OutData(6) = v

            OutData(7) = mode

            OutData(8) = runc

            OutData(9) = &H21

            OutData(10) = 0

            OutData(11) = 0

            v = OutData(1)
            For i As Integer = 2 To 11
                v = v Xor OutData(i)
            Next

            OutData(12) = v

            OutData(13) = 52

        Else

            OutData(0) = &H32

            OutData(1) = &HD0

            OutData(2) = Addr

            OutData(3) = &HB0

            OutData(4) = &H1F

            OutData(5) = &H0

            OutData(6) = &HB2

            OutData(7) = &H81

            OutData(8) = &HC4

            OutData(9) = &H21

            OutData(10) = 0

            OutData(11) = 0

            v = OutData(1)

            For i As Integer = 2 To 11
                v = v Xor OutData(i)
            Next

            OutData(12) = v

            OutData(13) = 52

        End If

    End Sub

    ''' <summary>
    ''' Sender is always C8. Receiver is set only for the D1 code (AD) and the C6 code (D0).
    ''' </summary>
    Public Sub New(Request As String, Mode As String)

        MyBase.New()

        IsTrigger = True

        Sender = "C8"

        Me.Mode = Mode

        Me.Request = Request

        Select Case Mode

            Case "D1"

                Receiver = "AD"

                OutData(0) = &H32

                OutData(1) = &HD0

                OutData(2) = &HC8

                OutData(3) = &HD1

                OutData(4) = &HD2

                OutData(5) = &H00

                OutData(6) = &H00

                OutData(7) = &H00

                OutData(8) = &H00

                OutData(9) = &H00

                OutData(10) = &H00

                OutData(11) = &H0

                Dim v As Byte = OutData(1)
                For i As Integer = 2 To 11
                    v = v Xor OutData(i)
                Next

                OutData(12) = v

                OutData(13) = 52

            Case "C6"

                Receiver = "D0"

                OutData(0) = &H32

                OutData(1) = &HD0

                OutData(2) = &HC8

                OutData(3) = &HC6

                OutData(4) = &H0

                OutData(5) = &HD2

                OutData(6) = &H5

                OutData(7) = &H0

                OutData(8) = &H0

                OutData(9) = &H0

                OutData(10) = &H0

                OutData(11) = &H0

                ' 체크섬 만들기

                Dim ch As Byte = OutData(1)

                For i As Integer = 2 To 11

                    ch = ch Xor OutData(i)

                Next


                OutData(12) = ch

                OutData(13) = 52

        End Select


    End Sub

    Private Function CheckSum(ByVal buff As Byte()) As Byte

        Dim v As Byte = OutData(1)
        For i As Integer = 2 To 11
            v = v Xor OutData(i)
        Next
        Return v


    End Function

    ' 명령 문자열 만들기

    Public Function CmdString() As String

        CmdString = ""

        CmdString = Hex(OutData(0)) & " "

        ' Hex adds no zero padding, so byte 5 shows as "5". Every byte, including the last, is
        ' followed by a space.
        For i As Integer = 1 To 13

            CmdString = CmdString & Hex(OutData(i)) & " "

        Next


    End Function

End Class
