''' <summary>
''' Edits the judgement criteria: the bands of the measured DOE and of the simulated RefDOESim that
''' count as a normal charge. GetData writes the edits into the options shown by Display.
''' </summary>
Public Class frmJudge
    Inherits Form
    Private opt As clsOption
    Private num(3) As NumericUpDown

    Public Sub New()
        ' The labels, caption and button texts are Korean only when the current UI culture's
        ' two-letter language name is "ko"; any other culture gets English.
        Dim ko As Boolean = Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName = "ko"
        Dim names() As String = If(ko, {"DOE 하한", "DOE 상한", "SIM 하한", "SIM 상한"}, {"DOE Low", "DOE High", "SIM Low", "SIM High"})
        Text = If(ko, "판정 기준", "Judgement Criteria")
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(230, 160)
        For i As Integer = 0 To 3
            Controls.Add(New Label With {.Text = names(i), .Location = New Point(12, 15 + i * 28), .AutoSize = True})
            ' Each box takes one decimal within 0 to 200, the NumericUpDown default minimum and
            ' the Maximum set here. num(0) to num(3) are DOELow, DOEHigh, SIMLow and SIMHigh, the
            ' order Display and GetData rely on.
            num(i) = New NumericUpDown With {.DecimalPlaces = 1, .Maximum = 200, .Location = New Point(120, 12 + i * 28), .Width = 95}
            Controls.Add(num(i))
        Next
        Dim ok As New Button With {.Text = If(ko, "확인", "OK"), .DialogResult = DialogResult.OK, .Location = New Point(60, 125)}
        Dim cancel As New Button With {.Text = If(ko, "취소", "Cancel"), .DialogResult = DialogResult.Cancel, .Location = New Point(140, 125)}
        Controls.AddRange({ok, cancel})
        AcceptButton = ok
        CancelButton = cancel
    End Sub

    ''' <summary>
    ''' Display must run before GetData, which writes into the object kept here. A stored value
    ''' outside 0 to 200 makes the Value assignment throw.
    ''' </summary>
    Public Sub Display(ByVal opt As clsOption)
        Me.opt = opt
        num(0).Value = opt.DOELow
        num(1).Value = opt.DOEHigh
        num(2).Value = opt.SIMLow
        num(3).Value = opt.SIMHigh
    End Sub

    ''' <summary>
    ''' Writes the four boxes into the clsOption given to Display and returns that same reference.
    ''' </summary>
    Public Function GetData() As clsOption
        opt.DOELow = num(0).Value
        opt.DOEHigh = num(1).Value
        opt.SIMLow = num(2).Value
        opt.SIMHigh = num(3).Value
        Return opt
    End Function
End Class
