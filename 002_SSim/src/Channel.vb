Public Class Channel
    Public type As enmVariableType = enmVariableType.Value
    Public value As Double
    Private mvalue As Single
    Public source() As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal type As enmVariableType)
        Me.type = type
        ' OnOff channels start at -1; other types keep value 0.
        If Me.type = enmVariableType.OnOff Then value = -1
    End Sub

    Public Sub New(ByVal type As enmVariableType, ByVal ParamArray source() As String)
        Me.type = type
        If Me.type = enmVariableType.OnOff Then value = -1
        ' The array is stored as given, so later changes to it show here.
        Me.source = source
    End Sub

End Class
