' Talks to a device over a serial port using 14-byte frames. RefCalcStart builds one such frame,
' MakeCheckSum fills in its checksum byte, and ReadData turns whatever bytes have arrived into a
' string of two-digit uppercase hex pairs. A BackgroundWorker's progress reports that carry a CCmd
' are raised again as CommandComplete. When the worker finishes, the port is closed and LoopFlg
' goes back to None. Commands are queued in CmdList through AddCommand.
Imports System.ComponentModel

Imports System.IO.Ports


Public Class CSNet

    Private SerialPort1 As New SerialPort()


    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses below attach the ProgressChanged and
    ''' RunWorkerCompleted handlers.
    ''' </summary>
    Private WithEvents BackgroundWorker1 As New BackgroundWorker()


    Private InString As String = ""

    Private mData As CDVMData

    Public Event ReadReceived(arg As CArg)

    Public Event CommandComplete(cmd As CCmd)

    Enum enumLoopFlg
        None
        Traking
        OnComm
    End Enum

    ''' <summary>
    ''' RunWorkerCompleted sets this back to None.
    ''' </summary>
    Public LoopFlg As enumLoopFlg

    Public WaitingTime As Integer = 5

    Public CmdList As New List(Of CCmd)
    Public savefilename As String = ""

    Private TIMEOUT As Integer = 1000 '계측기 Timeout

    Public ReadOnly Property IsOpen As Boolean

        Get
            Return SerialPort1.IsOpen

        End Get

    End Property

    Public Sub AddCommand(cmd As CCmd)

        CmdList.Add(cmd)

    End Sub


    Private mName As String

    Private mID As Byte

    Public RefStartEvent As Boolean = False

    Sub New(data As CDVMData)
        MyBase.New()

        mData = data

        ' ReportProgress throws InvalidOperationException unless WorkerReportsProgress is True, so
        ' this setting is what lets CCmd objects reach ProgressChanged.
        BackgroundWorker1.WorkerSupportsCancellation = True
        BackgroundWorker1.WorkerReportsProgress = True

    End Sub

    ''' <summary>
    ''' Builds a 14-byte frame: fixed bytes 0 to 3, the 16-bit value 3800 split high byte first into
    ''' bytes 4 and 5, 3 in byte 7 and zeros elsewhere, then the XOR checksum in byte 12 and 52 in
    ''' byte 13.
    ''' </summary>
    Public Function RefCalcStart() As Byte()
        Dim ret(13) As Byte

        ret(0) = &H32
        ret(1) = &HF0
        ret(2) = &HC8
        ret(3) = &HA0

        Dim v As UShort = 3800
        ret(4) = CByte(v >> 8)
        ' Shifting the UShort left by 8 drops its high byte, so shifting back leaves only the low
        ' byte. 3800 is &H0ED8, so byte 4 gets &H0E (14) and byte 5 gets &HD8 (216).
        ret(5) = CByte((v << 8) >> 8)
        ret(6) = 0
        ret(7) = 3
        ret(8) = 0
        ret(9) = 0
        ret(10) = 0
        ret(11) = 0
        ' This must run after bytes 1 to 11 are final, because the checksum covers them. Byte 13
        ' is outside the sum, so it can be set afterwards.
        MakeCheckSum(ret)

        ret(13) = 52


        Return ret

    End Function

    ''' <summary>
    ''' XORs bytes 1 through 11 into byte 12, leaving bytes 0 and 13 uncovered. The buffer must hold
    ''' at least 13 bytes. CArg checks incoming frames with the same sum.
    ''' </summary>
    Public Sub MakeCheckSum(buff() As Byte)

        Dim sum As Byte = buff(1)
        For i As Integer = 2 To 11
            sum = sum Xor buff(i)
        Next
        buff(12) = sum

    End Sub

    ''' <summary>
    ''' With Count above zero, polls until at least Count hex characters (not bytes) have built up,
    ''' so 28 asks for one full 14-byte frame. After 900 ms it returns an empty string and drops any
    ''' partial data. With Count zero it returns only what is already buffered, which may be empty.
    ''' Any exception also gives an empty string.
    ''' </summary>
    Private Function ReadData(Optional Count As Integer = 0) As String
        Dim tmp As String = ""
        Dim Temp1 As String
        Dim readTimeout As Integer = 900


        Try
            With SerialPort1

                If Count > 0 Then

                    Dim readtime As New Stopwatch
                    readtime.Start()
                    Do
                        Dim serialcount As Integer = .BytesToRead
                        If serialcount > 0 Then
                            Dim buffer(serialcount - 1) As Byte

                            .Read(buffer, 0, serialcount)
                            For i As Integer = 0 To UBound(buffer)
                                ' Hex adds no leading zero, so padding and then keeping the last
                                ' two characters turns byte 5 into "05" and 200 into "C8".
                                Temp1 = "00" + Hex(buffer(i))
                                tmp &= Right(Temp1, 2)
                            Next

                            ' tmp carries over between polls, so a frame that arrives across
                            ' several reads is joined here. Any bytes beyond Count are returned
                            ' along with it.
                            If tmp.Length >= Count Then
                                Return tmp
                            End If

                        End If

                        If readtime.ElapsedMilliseconds > readTimeout Then
                            Return ""
                        End If

                        ' Sleeps 1 ms between polls so the loop does not spin the CPU.
                        System.Threading.Thread.Sleep(1)

                    Loop While True

                Else

                    Dim serialcount As Integer = .BytesToRead
                    If serialcount > 0 Then
                        Dim buffer(serialcount - 1) As Byte

                        .Read(buffer, 0, serialcount)
                        For i As Integer = 0 To UBound(buffer)
                            Temp1 = "00" + Hex(buffer(i))
                            tmp &= Right(Temp1, 2)
                        Next
                    End If

                End If


            End With


            Return tmp


        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' BackgroundWorker raises this on the thread that started the worker when that thread has a
    ''' synchronization context, so CommandComplete handlers can then touch the UI.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged

        Try
            If TypeOf e.UserState Is CArg Then
                Dim arg As CArg = e.UserState
            ElseIf TypeOf e.UserState Is CCmd Then
                Dim cmd As CCmd = e.UserState
                RaiseEvent CommandComplete(cmd)
            End If

        Catch ex As Exception
            Throw
        End Try


    End Sub

    ''' <summary>
    ''' BackgroundWorker raises this however the work ended, including after cancellation or an
    ''' exception, so the port is closed and LoopFlg cleared in each case.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        SerialPort1.Close()
        LoopFlg = enumLoopFlg.None
    End Sub

    Public Sub Dispose()

        SerialPort1.Close()

        SerialPort1.Dispose()

        BackgroundWorker1.Dispose()


    End Sub

End Class
