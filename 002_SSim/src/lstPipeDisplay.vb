' Shows a pipe read-only as a nominal size name and a length in two labels. SetPipe maps the
' outlet diameter to a size name, and overriding BackColor keeps the labels coloured like the
' control.
Imports System.Windows.Forms
Public Class lstPipeDisplay
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Uses the same round-up-by-threshold rule as lstPipe but with fewer bands, so 10 mm shows
    ''' "1/2". Diameters above 44.5001 keep the previous Name1 text.
    ''' </summary>
    Public Sub SetPipe(ByVal pipe As CXPipe)
        Dim d As Double = pipe.diameter_outlet
        If d <= 6.35001 Then
            Name1 = "1/4"
        ElseIf d <= 9.52001 Then
            Name1 = "3/8"
        ElseIf d <= 12.7001 Then
            Name1 = "1/2"
        ElseIf d <= 15.88001 Then
            Name1 = "5/8"
        ElseIf d <= 19.05001 Then
            Name1 = "3/4"
        ElseIf d <= 25.4001 Then
            Name1 = "1"""
        ElseIf d <= 28.58001 Then
            Name1 = "1 1/8"
        ElseIf d <= 31.75001 Then
            Name1 = "1 1/4"
        ElseIf d <= 38.1001 Then
            Name1 = "1 1/2"
        ElseIf d <= 44.5001 Then
            Name1 = "1 3/4"
        End If

        ' Uses the current culture, so the decimal separator follows the user's settings.
        Name2 = pipe.length.ToString()
    End Sub
    Public Function GetPipe() As CXPipe
        Dim p As New CXPipe()

        Return p
    End Function

    Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' The labels are recoloured along with the base control, so no label keeps an old
            ' background.
            Label1.BackColor = Value
            Label2.BackColor = Value
            Label3.BackColor = Value

            MyBase.BackColor = Value

        End Set
    End Property
    ''' <summary>
    ''' Name1, Name2 and Name3 read and write Label1, Label2 and Label3 directly, with no state of
    ''' their own.
    ''' </summary>
    Public Property Name1() As String
        Get
            Return Me.Label1.Text
        End Get
        Set(ByVal Value As String)
            Me.Label1.Text = Value
        End Set
    End Property
    Public Property Name2() As String
        Get
            Return Me.Label2.Text
        End Get
        Set(ByVal Value As String)
            Me.Label2.Text = Value
        End Set
    End Property
    Public Property Name3() As String
        Get
            Return Me.Label3.Text
        End Get
        Set(ByVal Value As String)
            Me.Label3.Text = Value
        End Set
    End Property
End Class
