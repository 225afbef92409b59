' Reads a Fin, whose corr array holds clsHX entries, from an XML file with XmlSerializer. A
' missing file or a parse failure returns Nothing instead of throwing.
Imports System.Xml.Serialization

Public Class Fin
    Public corr() As clsHX
    Public Shared Function XmlRead(ByVal filename As String) As Fin
        Dim XmlFin As Fin = Nothing
        Try
            Dim xmlser As New Xml.Serialization.XmlSerializer(GetType(Fin))
            Using reader As New System.IO.StreamReader(filename)
                XmlFin = CType(xmlser.Deserialize(reader), Fin)
                reader.Close()
            End Using
        Catch ex As Exception
            XmlFin = Nothing
        End Try
        Return XmlFin
    End Function
End Class
