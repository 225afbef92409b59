<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Result1
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblDOE1 = New System.Windows.Forms.Label()
        Me.lblDOE2 = New System.Windows.Forms.Label()
        Me.lblDOE3 = New System.Windows.Forms.Label()
        Me.lblDOE4 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.lblPipe = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.lblIndoor = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblRefRatio = New System.Windows.Forms.Label()
        Me.lblRefCalc = New System.Windows.Forms.Label()
        Me.lblTotalRef = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblJudgement = New System.Windows.Forms.Label()
        Me.lblOKColor = New System.Windows.Forms.Label()
        Me.lblNGColor = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LstPipeDisplay1 = New SSim.lstPipeDisplay()
        Me.LstPipeDisplay2 = New SSim.lstPipeDisplay()
        Me.LstPipeDisplay8 = New SSim.lstPipeDisplay()
        Me.LstPipeDisplay7 = New SSim.lstPipeDisplay()
        Me.LstPipeDisplay6 = New SSim.lstPipeDisplay()
        Me.LstPipeDisplay5 = New SSim.lstPipeDisplay()
        Me.LstPipeDisplay4 = New SSim.lstPipeDisplay()
        Me.LstPipeDisplay3 = New SSim.lstPipeDisplay()
        Me.SuspendLayout()
        '
        'lblDOE1
        '
        Me.lblDOE1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblDOE1.BackColor = System.Drawing.Color.White
        Me.lblDOE1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDOE1.Location = New System.Drawing.Point(50, 56)
        Me.lblDOE1.Name = "lblDOE1"
        Me.lblDOE1.Size = New System.Drawing.Size(46, 25)
        Me.lblDOE1.TabIndex = 52
        Me.lblDOE1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDOE2
        '
        Me.lblDOE2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblDOE2.BackColor = System.Drawing.Color.White
        Me.lblDOE2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDOE2.Location = New System.Drawing.Point(50, 80)
        Me.lblDOE2.Name = "lblDOE2"
        Me.lblDOE2.Size = New System.Drawing.Size(46, 25)
        Me.lblDOE2.TabIndex = 53
        Me.lblDOE2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDOE3
        '
        Me.lblDOE3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblDOE3.BackColor = System.Drawing.Color.White
        Me.lblDOE3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDOE3.Location = New System.Drawing.Point(50, 104)
        Me.lblDOE3.Name = "lblDOE3"
        Me.lblDOE3.Size = New System.Drawing.Size(46, 25)
        Me.lblDOE3.TabIndex = 46
        Me.lblDOE3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDOE4
        '
        Me.lblDOE4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblDOE4.BackColor = System.Drawing.Color.White
        Me.lblDOE4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDOE4.Location = New System.Drawing.Point(50, 128)
        Me.lblDOE4.Name = "lblDOE4"
        Me.lblDOE4.Size = New System.Drawing.Size(46, 25)
        Me.lblDOE4.TabIndex = 51
        Me.lblDOE4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label36
        '
        Me.Label36.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label36.BackColor = System.Drawing.Color.AliceBlue
        Me.Label36.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label36.Location = New System.Drawing.Point(8, 56)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(43, 25)
        Me.Label36.TabIndex = 61
        Me.Label36.Text = "M"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPipe
        '
        Me.lblPipe.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblPipe.BackColor = System.Drawing.Color.White
        Me.lblPipe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPipe.Location = New System.Drawing.Point(50, 152)
        Me.lblPipe.Name = "lblPipe"
        Me.lblPipe.Size = New System.Drawing.Size(46, 25)
        Me.lblPipe.TabIndex = 49
        Me.lblPipe.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label37
        '
        Me.Label37.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label37.BackColor = System.Drawing.Color.AliceBlue
        Me.Label37.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label37.Location = New System.Drawing.Point(8, 80)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(43, 25)
        Me.Label37.TabIndex = 63
        Me.Label37.Text = "S1"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblIndoor
        '
        Me.lblIndoor.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblIndoor.BackColor = System.Drawing.Color.White
        Me.lblIndoor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblIndoor.Location = New System.Drawing.Point(50, 176)
        Me.lblIndoor.Name = "lblIndoor"
        Me.lblIndoor.Size = New System.Drawing.Size(46, 25)
        Me.lblIndoor.TabIndex = 50
        Me.lblIndoor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label38
        '
        Me.Label38.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label38.BackColor = System.Drawing.Color.AliceBlue
        Me.Label38.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label38.Location = New System.Drawing.Point(8, 104)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(43, 25)
        Me.Label38.TabIndex = 54
        Me.Label38.Text = "S2"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label39
        '
        Me.Label39.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label39.BackColor = System.Drawing.Color.AliceBlue
        Me.Label39.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label39.Location = New System.Drawing.Point(8, 128)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(43, 25)
        Me.Label39.TabIndex = 58
        Me.Label39.Text = "S3"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label44
        '
        Me.Label44.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label44.BackColor = System.Drawing.Color.AliceBlue
        Me.Label44.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label44.Location = New System.Drawing.Point(8, 152)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(43, 25)
        Me.Label44.TabIndex = 59
        Me.Label44.Text = "Pipe"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label46
        '
        Me.Label46.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label46.BackColor = System.Drawing.Color.AliceBlue
        Me.Label46.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label46.Location = New System.Drawing.Point(8, 176)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(43, 25)
        Me.Label46.TabIndex = 56
        Me.Label46.Text = "Indoor"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label1.BackColor = System.Drawing.Color.AliceBlue
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(104, 176)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 25)
        Me.Label1.TabIndex = 54
        Me.Label1.Text = "Ratio"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label2.BackColor = System.Drawing.Color.AliceBlue
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(104, 152)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 25)
        Me.Label2.TabIndex = 63
        Me.Label2.Text = "Calculation"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label3.BackColor = System.Drawing.Color.AliceBlue
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(104, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 25)
        Me.Label3.TabIndex = 61
        Me.Label3.Text = "Standard"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRefRatio
        '
        Me.lblRefRatio.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblRefRatio.BackColor = System.Drawing.Color.White
        Me.lblRefRatio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRefRatio.Location = New System.Drawing.Point(172, 176)
        Me.lblRefRatio.Name = "lblRefRatio"
        Me.lblRefRatio.Size = New System.Drawing.Size(85, 25)
        Me.lblRefRatio.TabIndex = 46
        Me.lblRefRatio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRefCalc
        '
        Me.lblRefCalc.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblRefCalc.BackColor = System.Drawing.Color.White
        Me.lblRefCalc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRefCalc.Location = New System.Drawing.Point(172, 152)
        Me.lblRefCalc.Name = "lblRefCalc"
        Me.lblRefCalc.Size = New System.Drawing.Size(85, 25)
        Me.lblRefCalc.TabIndex = 53
        Me.lblRefCalc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTotalRef
        '
        Me.lblTotalRef.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblTotalRef.BackColor = System.Drawing.Color.White
        Me.lblTotalRef.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTotalRef.Location = New System.Drawing.Point(172, 128)
        Me.lblTotalRef.Name = "lblTotalRef"
        Me.lblTotalRef.Size = New System.Drawing.Size(85, 25)
        Me.lblTotalRef.TabIndex = 52
        Me.lblTotalRef.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label7.BackColor = System.Drawing.Color.AliceBlue
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Font = New System.Drawing.Font("Gulim", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label7.Location = New System.Drawing.Point(104, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(70, 25)
        Me.Label7.TabIndex = 56
        Me.Label7.Text = "Judgement"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJudgement
        '
        Me.lblJudgement.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblJudgement.BackColor = System.Drawing.Color.White
        Me.lblJudgement.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblJudgement.Location = New System.Drawing.Point(172, 56)
        Me.lblJudgement.Name = "lblJudgement"
        Me.lblJudgement.Size = New System.Drawing.Size(85, 25)
        Me.lblJudgement.TabIndex = 50
        Me.lblJudgement.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOKColor
        '
        Me.lblOKColor.AutoSize = True
        Me.lblOKColor.BackColor = System.Drawing.Color.Cyan
        Me.lblOKColor.Location = New System.Drawing.Point(228, 244)
        Me.lblOKColor.Name = "lblOKColor"
        Me.lblOKColor.Size = New System.Drawing.Size(22, 13)
        Me.lblOKColor.TabIndex = 92
        Me.lblOKColor.Text = "OK"
        Me.lblOKColor.Visible = False
        '
        'lblNGColor
        '
        Me.lblNGColor.AutoSize = True
        Me.lblNGColor.BackColor = System.Drawing.Color.LightPink
        Me.lblNGColor.Location = New System.Drawing.Point(203, 239)
        Me.lblNGColor.Name = "lblNGColor"
        Me.lblNGColor.Size = New System.Drawing.Size(23, 13)
        Me.lblNGColor.TabIndex = 91
        Me.lblNGColor.Text = "NG"
        Me.lblNGColor.Visible = False
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label4.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(263, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(102, 25)
        Me.Label4.TabIndex = 93
        Me.Label4.Text = "Pipe Infomation"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label5.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(8, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(249, 25)
        Me.Label5.TabIndex = 93
        Me.Label5.Text = "Result"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LstPipeDisplay1
        '
        Me.LstPipeDisplay1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LstPipeDisplay1.BackColor = System.Drawing.Color.AliceBlue
        Me.LstPipeDisplay1.Location = New System.Drawing.Point(263, 56)
        Me.LstPipeDisplay1.Margin = New System.Windows.Forms.Padding(0)
        Me.LstPipeDisplay1.Name = "LstPipeDisplay1"
        Me.LstPipeDisplay1.Name1 = "D"
        Me.LstPipeDisplay1.Name2 = "L"
        Me.LstPipeDisplay1.Name3 = "S"
        Me.LstPipeDisplay1.Size = New System.Drawing.Size(102, 21)
        Me.LstPipeDisplay1.TabIndex = 0
        '
        'LstPipeDisplay2
        '
        Me.LstPipeDisplay2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LstPipeDisplay2.BackColor = System.Drawing.Color.White
        Me.LstPipeDisplay2.Location = New System.Drawing.Point(263, 76)
        Me.LstPipeDisplay2.Margin = New System.Windows.Forms.Padding(0)
        Me.LstPipeDisplay2.Name = "LstPipeDisplay2"
        Me.LstPipeDisplay2.Name1 = "1/4"""
        Me.LstPipeDisplay2.Name2 = "20"
        Me.LstPipeDisplay2.Name3 = "액"
        Me.LstPipeDisplay2.Size = New System.Drawing.Size(102, 21)
        Me.LstPipeDisplay2.TabIndex = 1
        '
        'LstPipeDisplay8
        '
        Me.LstPipeDisplay8.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LstPipeDisplay8.BackColor = System.Drawing.Color.White
        Me.LstPipeDisplay8.Location = New System.Drawing.Point(263, 190)
        Me.LstPipeDisplay8.Margin = New System.Windows.Forms.Padding(0)
        Me.LstPipeDisplay8.Name = "LstPipeDisplay8"
        Me.LstPipeDisplay8.Name1 = "1/4"""
        Me.LstPipeDisplay8.Name2 = "20"
        Me.LstPipeDisplay8.Name3 = "액"
        Me.LstPipeDisplay8.Size = New System.Drawing.Size(102, 21)
        Me.LstPipeDisplay8.TabIndex = 2
        '
        'LstPipeDisplay7
        '
        Me.LstPipeDisplay7.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LstPipeDisplay7.BackColor = System.Drawing.Color.White
        Me.LstPipeDisplay7.Location = New System.Drawing.Point(263, 171)
        Me.LstPipeDisplay7.Margin = New System.Windows.Forms.Padding(0)
        Me.LstPipeDisplay7.Name = "LstPipeDisplay7"
        Me.LstPipeDisplay7.Name1 = "1/4"""
        Me.LstPipeDisplay7.Name2 = "20"
        Me.LstPipeDisplay7.Name3 = "액"
        Me.LstPipeDisplay7.Size = New System.Drawing.Size(102, 21)
        Me.LstPipeDisplay7.TabIndex = 2
        '
        'LstPipeDisplay6
        '
        Me.LstPipeDisplay6.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LstPipeDisplay6.BackColor = System.Drawing.Color.White
        Me.LstPipeDisplay6.Location = New System.Drawing.Point(263, 152)
        Me.LstPipeDisplay6.Margin = New System.Windows.Forms.Padding(0)
        Me.LstPipeDisplay6.Name = "LstPipeDisplay6"
        Me.LstPipeDisplay6.Name1 = "1/4"""
        Me.LstPipeDisplay6.Name2 = "20"
        Me.LstPipeDisplay6.Name3 = "액"
        Me.LstPipeDisplay6.Size = New System.Drawing.Size(102, 21)
        Me.LstPipeDisplay6.TabIndex = 2
        '
        'LstPipeDisplay5
        '
        Me.LstPipeDisplay5.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LstPipeDisplay5.BackColor = System.Drawing.Color.White
        Me.LstPipeDisplay5.Location = New System.Drawing.Point(263, 133)
        Me.LstPipeDisplay5.Margin = New System.Windows.Forms.Padding(0)
        Me.LstPipeDisplay5.Name = "LstPipeDisplay5"
        Me.LstPipeDisplay5.Name1 = "1/4"""
        Me.LstPipeDisplay5.Name2 = "20"
        Me.LstPipeDisplay5.Name3 = "액"
        Me.LstPipeDisplay5.Size = New System.Drawing.Size(102, 21)
        Me.LstPipeDisplay5.TabIndex = 2
        '
        'LstPipeDisplay4
        '
        Me.LstPipeDisplay4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LstPipeDisplay4.BackColor = System.Drawing.Color.White
        Me.LstPipeDisplay4.Location = New System.Drawing.Point(263, 114)
        Me.LstPipeDisplay4.Margin = New System.Windows.Forms.Padding(0)
        Me.LstPipeDisplay4.Name = "LstPipeDisplay4"
        Me.LstPipeDisplay4.Name1 = "1/4"""
        Me.LstPipeDisplay4.Name2 = "20"
        Me.LstPipeDisplay4.Name3 = "액"
        Me.LstPipeDisplay4.Size = New System.Drawing.Size(102, 21)
        Me.LstPipeDisplay4.TabIndex = 2
        '
        'LstPipeDisplay3
        '
        Me.LstPipeDisplay3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LstPipeDisplay3.BackColor = System.Drawing.Color.White
        Me.LstPipeDisplay3.Location = New System.Drawing.Point(263, 95)
        Me.LstPipeDisplay3.Margin = New System.Windows.Forms.Padding(0)
        Me.LstPipeDisplay3.Name = "LstPipeDisplay3"
        Me.LstPipeDisplay3.Name1 = "1/4"""
        Me.LstPipeDisplay3.Name2 = "20"
        Me.LstPipeDisplay3.Name3 = "액"
        Me.LstPipeDisplay3.Size = New System.Drawing.Size(102, 21)
        Me.LstPipeDisplay3.TabIndex = 2
        '
        'Result1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.LstPipeDisplay1)
        Me.Controls.Add(Me.LstPipeDisplay2)
        Me.Controls.Add(Me.LstPipeDisplay8)
        Me.Controls.Add(Me.LstPipeDisplay7)
        Me.Controls.Add(Me.LstPipeDisplay6)
        Me.Controls.Add(Me.LstPipeDisplay5)
        Me.Controls.Add(Me.LstPipeDisplay4)
        Me.Controls.Add(Me.LstPipeDisplay3)
        Me.Controls.Add(Me.lblOKColor)
        Me.Controls.Add(Me.lblNGColor)
        Me.Controls.Add(Me.lblTotalRef)
        Me.Controls.Add(Me.lblDOE1)
        Me.Controls.Add(Me.lblRefCalc)
        Me.Controls.Add(Me.lblDOE2)
        Me.Controls.Add(Me.lblRefRatio)
        Me.Controls.Add(Me.lblDOE3)
        Me.Controls.Add(Me.lblDOE4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblPipe)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblJudgement)
        Me.Controls.Add(Me.lblIndoor)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.Label39)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label44)
        Me.Controls.Add(Me.Label46)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "Result1"
        Me.Size = New System.Drawing.Size(376, 267)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDOE1 As System.Windows.Forms.Label
    Friend WithEvents lblDOE2 As System.Windows.Forms.Label
    Friend WithEvents lblDOE3 As System.Windows.Forms.Label
    Friend WithEvents lblDOE4 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents lblPipe As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents lblIndoor As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblRefRatio As System.Windows.Forms.Label
    Friend WithEvents lblRefCalc As System.Windows.Forms.Label
    Friend WithEvents lblTotalRef As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblJudgement As System.Windows.Forms.Label
    Friend WithEvents lblOKColor As System.Windows.Forms.Label
    Friend WithEvents lblNGColor As System.Windows.Forms.Label
    Friend WithEvents LstPipeDisplay1 As SSim.lstPipeDisplay
    Friend WithEvents LstPipeDisplay2 As SSim.lstPipeDisplay
    Friend WithEvents LstPipeDisplay3 As SSim.lstPipeDisplay
    Friend WithEvents LstPipeDisplay4 As SSim.lstPipeDisplay
    Friend WithEvents LstPipeDisplay5 As SSim.lstPipeDisplay
    Friend WithEvents LstPipeDisplay6 As SSim.lstPipeDisplay
    Friend WithEvents LstPipeDisplay7 As SSim.lstPipeDisplay
    Friend WithEvents LstPipeDisplay8 As SSim.lstPipeDisplay
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label

End Class
