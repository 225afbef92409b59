''' <summary>
''' Dialog for editing a strtUserChannel. The constructor fills the name box, Y-axis combo and
''' expression box from the channel. The validate button checks a channel rebuilt from those
''' controls, and OK closes with DialogResult.OK so the caller can read the edited values through
''' GetMacro.
''' </summary>
Public Class frmMacro
    Private mc As strtUserChannel
    Private ItemTable(19, 1)
    Public Sub New(ByVal mc As strtUserChannel)
        InitializeComponent()
        DisplayMacro(mc)
    End Sub
    Public Sub DisplayMacro(ByVal mc As strtUserChannel)
        Me.mc = mc
        txtName.Text = mc.Name
        ComboBox1.Text = mc.YAxisName
        ' If the stored axis name matched no combo entry, the first entry is selected so the axis
        ' is never left blank.
        If (ComboBox1.SelectedIndex = -1) Then ComboBox1.SelectedIndex = 0
        rtStart.Text = mc.Expression
        ' A non-editable channel locks its name and axis, but its expression stays editable.
        txtName.Enabled = mc.IsEditable
        ComboBox1.Enabled = mc.IsEditable
    End Sub

    Public Function GetMacro() As strtUserChannel
        Return New strtUserChannel With {.Name = txtName.Text, .Expression = rtStart.Text, .YAxisName = ComboBox1.Text}
    End Function
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Validation runs on the current control values, not on the stored channel. An empty array
        ' means the expression is valid, and any returned entries are listed below as messages.
        Dim ret As String() = GetMacro.SyntaxValidate
        If (ret.Length > 0) Then
            lbl7.Text = "표현식에 오류가 있습니다."
            lbl7.ForeColor = Color.Red
        Else
            lbl7.Text = "유효한 표현식입니다."
            lbl7.ForeColor = Color.Black
        End If
        ListBox1.Items.Clear()
        ListBox1.Items.AddRange(ret)
        decorate()
    End Sub
    Private Sub decorate()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmMacro_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
