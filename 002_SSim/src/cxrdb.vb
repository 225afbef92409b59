' Stores a tree of CXNode items under one root and saves or loads the whole object as XML with
' XmlSerializer. Load calls Initialize on the deserialized root before returning it.
Imports System.IO

Imports System.Xml.Serialization

Public Class CXrDB

    Public root As New CXNode("TEST UNIT", enmItemType.TypeRoot)

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Initialize()
        root.Initialize()
    End Sub

    Public Sub SaveXml(filename As String)
        Try
            Dim serializer As New XmlSerializer(GetType(CXrDB))
            Using writer As New StreamWriter(filename)
                serializer.Serialize(writer, Me)

                writer.Close()
            End Using
        Catch ex As Exception
            ' Save errors go only to a message box, so the caller is not told the save failed.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "파일 저장 오류")
        End Try

    End Sub

    ''' <summary>
    ''' If reading or deserializing fails, the error is swallowed and a freshly constructed CXrDB is
    ''' returned, on which Initialize has not been called.
    ''' </summary>
    Public Shared Function Load(filename As String) As CXrDB
        Dim res As New CXrDB
        Try
            Dim serializer As New XmlSerializer(GetType(CXrDB))
            Using reader As New StreamReader(filename)
                res = serializer.Deserialize(reader)
                res.Initialize()
                reader.Close()
                reader.Dispose()
            End Using
        Catch ex As Exception

        End Try
        Return res
    End Function

End Class
