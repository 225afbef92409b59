' Holds application-wide settings. DalriNor keeps shared state: the loaded options, an emulator
' flag, the current CProp and the application folders. clsOption is the option set that is read
' from and written to XML with XmlSerializer. The CI module adds judgement enums and a time
' formatter.
Imports System.IO


Imports System.Xml.Serialization

Public Class DalriNor

    Public Shared opt As New clsOption

    Public Shared Emulator As Boolean = False

    Public Shared CurRef As New CProp("R410a")

    ''' <summary>
    ''' Both paths end with a backslash, so file names can be appended to them directly.
    ''' </summary>
    Public Shared AppPath As String = My.Application.Info.DirectoryPath & "\"

    Public Shared BinPath As String = My.Application.Info.DirectoryPath & "\bin\"

End Class


Public Class clsOption

    Public SNetPort As String = "COM1"

    Public JaMongPort As String = "COM2"

    Public SetRef As Single = 18.5

    ''' <summary>
    ''' Load pads this list to at least four entries.
    ''' </summary>
    Public User As New List(Of strtUserChannel)

    Public DOELow As Single = 42

    Public DOEHigh As Single = 60

    Public SIMLow As Single = 42

    Public SIMHigh As Single = 60

    ''' <summary>
    ''' Any write or serialization error is shown to the user in a message box, as
    ''' CXrDB.SaveXml does.
    ''' </summary>
    Public Sub SaveXml(filename As String)
        Try
            Dim serializer As New XmlSerializer(GetType(clsOption))
            Using writer As New StreamWriter(filename)
                serializer.Serialize(writer, Me)
                writer.Close()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "파일 저장 오류")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the deserialized options, or a default clsOption if the file is missing or cannot be
    ''' read. No error is reported to the caller.
    ''' </summary>
    Public Shared Function Load(filename As String) As clsOption

        Dim ddd As New clsOption
        Try
            Dim serializer As New XmlSerializer(GetType(clsOption))
            Using reader As New StreamReader(filename)
                ddd = serializer.Deserialize(reader)
                ' Looping from Count to 3 tops the list up to four entries: one saved entry gets
                ' three new ones, and four or more get none.
                For i As Integer = ddd.User.Count To 3
                    ddd.User.Add(New strtUserChannel)
                Next

                reader.Close()
                reader.Dispose()
            End Using
        Catch ex As Exception

        End Try
        Return ddd
    End Function


End Class


Public Module CI
    Enum enmJudgeDOE
        판정불가
        부족
        적정
        과다
        ''' <summary>
        ''' The English names are aliases that share values with the Korean ones: 판정불가 is 0, and
        ''' Insufficient equals 부족 at 1, Normal equals 적정 at 2, Excessive equals 과다 at 3.
        ''' </summary>
        Insufficient = 부족
        Normal = 적정
        Excessive = 과다
    End Enum

    Public Enum enmJudgeSC

        미확보

        확보

    End Enum

    ''' <summary>
    ''' Uses only the Hours component, so whole days are dropped: 1 day 2 h 3 min 4 s formats as
    ''' "2:03:04".
    ''' </summary>
    Public Function SecondToStr(Elapsed As TimeSpan) As String
     On Error Resume Next

        Dim ho As Integer = Elapsed.Hours
        Dim mi As Integer = Elapsed.Minutes
        Dim se As Integer = Elapsed.Seconds
        Return String.Format("{0:0}:{1:00}:{2:00}", ho, mi, se)

    End Function


End Module
