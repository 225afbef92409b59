' Parses a received frame, given as hex pairs like those ReadData returns, into its header fields
' and eight data bytes. It accepts the frame only if the XOR checksum matches. Clone copies the
' fields, SendAddr and ReceivAddr read the two address pairs as numbers, and SaveResult appends
' the raw pairs to a log file.
Imports System.IO

Imports System.Text

Public Class CArg

    Public ReceiveTime As Integer

    Public Head As String

    Public Tail As String

    Public Sender As String

    Public Receiver As String

    Public Mode As String

    Public ChkSumStr As String

    ''' <summary>
    ''' Holds frame bytes 4 to 11 as hex text and as values, so index 0 is frame byte 4.
    ''' </summary>
    Public DataStr(7) As String

    Public Data(7) As Byte

    Public Valid As Boolean

    ''' <summary>
    ''' Holds all 14 raw hex pairs. It is filled before the checksum test, so even an invalid frame
    ''' keeps them.
    ''' </summary>
    Public buffStr(13) As String

    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Needs at least 28 characters. Shorter input is marked invalid, and every parsed field stays
    ''' unset.
    ''' </summary>
    Sub New(cmd As String)
        MyBase.New

        If cmd.Length < 28 Then
            Valid = False
            Exit Sub
        End If

        With Me

            Dim buffer(13) As Byte
            For i As Integer = 0 To 13
                ' Pair i starts at character i*2+1, so byte 3 comes from characters 7 and 8.
                buffStr(i) = Mid(cmd, i * 2 + 1, 2)
                buffer(i) = Val("&H" + buffStr(i))


            Next

            Dim v As Byte = buffer(1)
            For i As Integer = 2 To 11
                v = v Xor buffer(i)
            Next

            ' A computed checksum of zero counts as invalid even when byte 12 is also zero.
            If v = 0 Then
                Valid = False
                Exit Sub

            End If


            If buffer(12) = v Then
                Valid = True
            Else
                Valid = False
                Exit Sub
            End If

            .ReceiveTime = My.Computer.Clock.TickCount

            .Head = Left(cmd, 2)

            ' Tail is the last two characters of the whole string, which is byte 13 only when the
            ' input is exactly 28 characters long.
            .Tail = Right(cmd, 2)

            .Sender = Mid(cmd, 3, 2)

            .Receiver = Mid(cmd, 5, 2)

            .Mode = Mid(cmd, 7, 2)

            For i As Integer = 0 To 7
                ' Data byte i is frame byte i+4: i=0 reads characters 9 and 10, and i=7 reads
                ' characters 23 and 24 (frame byte 11).
                .DataStr(i) = Mid(cmd, i * 2 + 9, 2)
                .Data(i) = Val("&H" + .DataStr(i))

            Next

            ChkSumStr = Mid(cmd, 25, 2)

        End With
    End Sub

    Public Function Clone() As CArg

        Dim arg As New CArg

        With arg

            .ReceiveTime = Me.ReceiveTime

            .Head = Me.Head

            .Tail = Me.Tail

            .Sender = Me.Sender

            .Receiver = Me.Receiver

            .Mode = Me.Mode

            .ChkSumStr = ChkSumStr

            For i As Integer = 0 To 7
                .DataStr(i) = Me.DataStr(i)
                .Data(i) = Me.Data(i)

            Next

            .Valid = Me.Valid

            ' The arrays are copied element by element, so the clone does not share them with this
            ' instance.
            Array.Copy(Me.buffStr, .buffStr, Me.buffStr.Length)

        End With
        Return arg
    End Function


    Public Function SendAddr() As Int16
        ' Reads the hex pair as a number, so "C8" gives 200.
        Return Val("&H" + Me.Sender)
    End Function

    Public Function ReceivAddr() As Int16
        Return Val("&H" + Me.Receiver)
    End Function

    ''' <summary>
    ''' Appends one line holding the current time and the 14 pairs, separated by commas. An empty
    ''' file name writes nothing, and any error is ignored.
    ''' </summary>
    Public Sub SaveResult(filename As String)
        If filename = "" Then
            Exit Sub
        End If

        Try

            ' FileShare.ReadWrite lets other code keep the log open while this line is appended.
            Dim fs As New FileStream(filename, FileMode.Append, FileAccess.Write, FileShare.ReadWrite)
            Dim w As New StreamWriter(fs, Encoding.UTF8)

            Dim s As String
            s = Now().ToString & ", "
            For i As Integer = 0 To buffStr.Length - 1
                s &= ", " & buffStr(i)
            Next
            w.WriteLine(s)

            ' Closing the writer also closes the underlying FileStream.
            w.Close()


        Catch ex As Exception

        End Try

    End Sub


End Class
