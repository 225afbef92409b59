' Provides a pipe picker that chooses a standard tube size from a combo list and a length from a
' text box, and converts between that selection and a CXPipe. The IsGas constructor fills the
' list: fifteen sizes with a filling ratio of zero for gas, or eight sizes with non-zero filling
' ratios otherwise. It also remembers which list was built, so SetPipe can map an outlet diameter
' back to an index in that same list. GetPipe reads the selected PipeSpec and the length, then
' derives the inner diameter and the volume.
Imports System.Globalization
Imports System.Threading
Public Class lstPipe
    Dim language As CultureInfo
    ''' <summary>
    ''' Set only by the IsGas constructor, so the parameterless constructor leaves it False and
    ''' SetPipe uses the shorter eight-entry threshold chain.
    ''' </summary>
    Dim _isgas As Boolean
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub New(ByVal IsGas As Boolean)
        InitializeComponent()
        _isgas = IsGas
        ComboBox1.Items.Clear()
        If IsGas = True Then
            ' The arguments are outside diameter in mm, display label, wall thickness and filling
            ' ratio.
            ComboBox1.Items.Add(New PipeSpec(6.35, "1/4""", 0.7, 0))
            ComboBox1.Items.Add(New PipeSpec(9.52, "3/8""", 0.7, 0))
            ComboBox1.Items.Add(New PipeSpec(12.7, "1/2""", 0.8, 0))
            ComboBox1.Items.Add(New PipeSpec(15.88, "5/8""", 1, 0))
            ComboBox1.Items.Add(New PipeSpec(19.05, "3/4""", 0.9, 0))
            ComboBox1.Items.Add(New PipeSpec(22.22, "7/8""", 0.9, 0))
            ComboBox1.Items.Add(New PipeSpec(25.4, "1""", 1, 0))
            ComboBox1.Items.Add(New PipeSpec(28.58, "1 1/8""", 1.1, 0))
            ComboBox1.Items.Add(New PipeSpec(31.75, "1 1/4""", 1.1, 0))
            ComboBox1.Items.Add(New PipeSpec(34.92, "1 3/8""", 1.21, 0))
            ComboBox1.Items.Add(New PipeSpec(38.1, "1 1/2""", 1.35, 0))
            ComboBox1.Items.Add(New PipeSpec(41.28, "1 5/8""", 1.43, 0))
            ComboBox1.Items.Add(New PipeSpec(44.45, "1 3/4""", 1.6, 0))
            ComboBox1.Items.Add(New PipeSpec(50.8, "2""", 2, 0))
            ComboBox1.Items.Add(New PipeSpec(53.98, "2 1/8""", 2.1, 0))
        Else
            ComboBox1.Items.Add(New PipeSpec(6.35, "1/4""", 0.7, 0.02))
            ComboBox1.Items.Add(New PipeSpec(9.52, "3/8""", 0.7, 0.06))
            ComboBox1.Items.Add(New PipeSpec(12.7, "1/2""", 0.8, 0.125))
            ComboBox1.Items.Add(New PipeSpec(15.88, "5/8""", 1, 0.18))
            ComboBox1.Items.Add(New PipeSpec(19.05, "3/4""", 0.9, 0.27))
            ComboBox1.Items.Add(New PipeSpec(22.22, "7/8""", 0.9, 0.35))
            ComboBox1.Items.Add(New PipeSpec(25.4, "1""", 1, 0.53))
            ComboBox1.Items.Add(New PipeSpec(28.58, "1 1/8""", 1.1, 0.65))
        End If
        ' Preselecting the first entry means GetPipe finds a SelectedItem even if the user never
        ' touches the list.
        ComboBox1.SelectedIndex = 0

        language = Thread.CurrentThread.CurrentUICulture

        ' Any Korean culture, neutral "ko" or specific such as "ko-KR", shows the Korean label.
        If language.TwoLetterISOLanguageName = "ko" Then
            Label1.Text = "길이"
        Else
            Label1.Text = "L"
        End If


    End Sub
    ''' <summary>
    ''' Rounds up to the first listed size whose outside diameter, plus a tiny tolerance for
    ''' floating error, is at least the outlet diameter. For example, 10 fails 9.52001 but passes
    ''' 12.7001, giving index 2 (1/2"). A diameter above the last threshold leaves the current
    ''' selection unchanged.
    ''' </summary>
    Public Sub SetPipe(ByVal pipe As CXPipe)
        If _isgas Then
            Dim d As Double = pipe.diameter_outlet
            If d <= 6.35001 Then
                ComboBox1.SelectedIndex = 0
            ElseIf d <= 9.52001 Then
                ComboBox1.SelectedIndex = 1
            ElseIf d <= 12.7001 Then
                ComboBox1.SelectedIndex = 2
            ElseIf d <= 15.88001 Then
                ComboBox1.SelectedIndex = 3
            ElseIf d <= 19.05001 Then
                ComboBox1.SelectedIndex = 4
            ElseIf d <= 22.22001 Then
                ComboBox1.SelectedIndex = 5
            ElseIf d <= 25.4001 Then
                ComboBox1.SelectedIndex = 6
            ElseIf d <= 28.58001 Then
                ComboBox1.SelectedIndex = 7
            ElseIf d <= 31.75001 Then
                ComboBox1.SelectedIndex = 8
            ElseIf d <= 34.92001 Then
                ComboBox1.SelectedIndex = 9
            ElseIf d <= 38.1001 Then
                ComboBox1.SelectedIndex = 10
            ElseIf d <= 41.2801 Then
                ComboBox1.SelectedIndex = 11
            ElseIf d <= 44.4501 Then
                ComboBox1.SelectedIndex = 12
            ElseIf d <= 50.8001 Then
                ComboBox1.SelectedIndex = 13
            ElseIf d <= 53.9801 Then
                ComboBox1.SelectedIndex = 14
            End If
        Else
            Dim d As Double = pipe.diameter_outlet
            If d <= 6.35001 Then
                ComboBox1.SelectedIndex = 0
            ElseIf d <= 9.52001 Then
                ComboBox1.SelectedIndex = 1
            ElseIf d <= 12.7001 Then
                ComboBox1.SelectedIndex = 2
            ElseIf d <= 15.88001 Then
                ComboBox1.SelectedIndex = 3
            ElseIf d <= 19.05001 Then
                ComboBox1.SelectedIndex = 4
            ElseIf d <= 22.22001 Then
                ComboBox1.SelectedIndex = 5
            ElseIf d <= 25.4001 Then
                ComboBox1.SelectedIndex = 6
            ElseIf d <= 28.58001 Then
                ComboBox1.SelectedIndex = 7
            End If
        End If
        ' Writes the length with the invariant culture so the decimal separator is always '.',
        ' which the culture-blind Val call in GetPipe reads back correctly.
        TextBox1.Text = pipe.length.ToString(CultureInfo.InvariantCulture)
    End Sub
    Public Function GetPipe() As CXPipe
        Dim p As New CXPipe()
        ' Assumes every item is a PipeSpec, which both constructor branches guarantee.
        Dim pipespec As PipeSpec = ComboBox1.SelectedItem
        p.diameter_outlet = pipespec.OD
        p.thickness = pipespec.T
        ' Inner diameter is outside diameter minus two walls, for example 9.52 - 2 × 0.7 = 8.12.
        p.diameter_inlet = pipespec.OD - pipespec.T * 2
        ' Val returns 0 for empty text and stops at the first character it cannot parse.
        p.length = Val(TextBox1.Text)
        ' With an inner diameter of 8.12 and a length of 1000, this gives π × 65.93 / 4 × 1000 /
        ' 1000 ≈ 51.78.
        p.volume = 3.141592653589793 * p.diameter_inlet ^ 2 / 4 * p.length / 1000.0 '체적(L)
        p.refratio = pipespec.refratio
        Return p
    End Function

End Class
''' <summary>
''' Holds one combo-list entry, and its ToString supplies the text that the combo box shows.
''' </summary>
Public Class PipeSpec
    Public OD As Double
    Public T As Double 'thichness
    Public OdString As String
    Public refratio As Double '최적충전율 Refrigernat filling ratdo
    Public Sub New(ByVal od As Double, ByVal odstring As String, ByVal t As Double, ByVal refratio As Double)
        Me.OD = od
        Me.T = t
        Me.OdString = odstring
        Me.refratio = refratio
    End Sub
    Public Overrides Function ToString() As String
        Dim s As String
        ' Produces text such as " 9.52 mm, (3/8")", with the leading space and the number
        ' formatted in the current culture.
        s = String.Format(" {0} mm, ({1})", Me.OD, Me.OdString)
        Return s
    End Function
End Class
