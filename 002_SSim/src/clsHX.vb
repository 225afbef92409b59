Imports System.Xml.Serialization

Public Class clsHX
    Public Name As String
    Public Cond(2) As clsRow    '응축기 카드 열방향
    Public Evap(2) As clsRow    '증발기 카드 열방향

    ''' <summary>
    ''' Arrays are stored by reference, not copied; the declared length 3 is replaced.
    ''' </summary>
    Public Sub New(ByVal c() As clsRow, ByVal e() As clsRow, ByVal name As String)
        Me.Name = name
        Me.Cond = c    '입력된 응축기 카드 열방향으로 설정
        Me.Evap = e    '입력된 증발기 카드 열방향으로 설정
    End Sub
    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor.
    ''' </summary>
    Public Sub New()
    End Sub

End Class
