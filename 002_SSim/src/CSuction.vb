''' <summary>
''' A CItem whose ToString labels it as the 4-way valve's suction line.
''' </summary>
Public Class CSuction
    Inherits CItem
    Public Sub New()
    End Sub
    Public Overrides Function ToString() As String
        Return "4Way Valve(Suction Line)"
    End Function
End Class
