<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgPipe
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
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

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgPipe))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label25 = New System.Windows.Forms.Label()
        Me.btnPipeDelete = New System.Windows.Forms.Button()
        Me.btnPipeAdd = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.LstPipe1 = New SSim.lstPipe()
        Me.LstPipe2 = New SSim.lstPipe()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnPipeAdd2 = New System.Windows.Forms.Button()
        Me.btnPipeDelete2 = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.LstPipe3 = New SSim.lstPipe()
        Me.LstPipe4 = New SSim.lstPipe()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(362, 506)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "확인"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "취소"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "new_adt_project.png")
        Me.ImageList1.Images.SetKeyName(1, "Properties16x16.png")
        Me.ImageList1.Images.SetKeyName(2, "Options16x16.png")
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Azure
        Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label25.Location = New System.Drawing.Point(20, 21)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(237, 22)
        Me.Label25.TabIndex = 71
        Me.Label25.Text = "액관"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnPipeDelete
        '
        Me.btnPipeDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPipeDelete.Location = New System.Drawing.Point(25, 452)
        Me.btnPipeDelete.Name = "btnPipeDelete"
        Me.btnPipeDelete.Size = New System.Drawing.Size(72, 25)
        Me.btnPipeDelete.TabIndex = 79
        Me.btnPipeDelete.Text = "항목 삭제"
        Me.btnPipeDelete.UseVisualStyleBackColor = True
        '
        'btnPipeAdd
        '
        Me.btnPipeAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPipeAdd.Location = New System.Drawing.Point(102, 452)
        Me.btnPipeAdd.Name = "btnPipeAdd"
        Me.btnPipeAdd.Size = New System.Drawing.Size(72, 25)
        Me.btnPipeAdd.TabIndex = 78
        Me.btnPipeAdd.Text = "항목 추가"
        Me.btnPipeAdd.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(0, 493)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(519, 2)
        Me.Label1.TabIndex = 83
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FlowLayoutPanel1.Controls.Add(Me.LstPipe1)
        Me.FlowLayoutPanel1.Controls.Add(Me.LstPipe2)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(20, 49)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(237, 396)
        Me.FlowLayoutPanel1.TabIndex = 84
        '
        'LstPipe1
        '
        Me.LstPipe1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstPipe1.Location = New System.Drawing.Point(4, 5)
        Me.LstPipe1.Margin = New System.Windows.Forms.Padding(0)
        Me.LstPipe1.Name = "LstPipe1"
        Me.LstPipe1.Size = New System.Drawing.Size(230, 26)
        Me.LstPipe1.TabIndex = 0
        '
        'LstPipe2
        '
        Me.LstPipe2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstPipe2.Location = New System.Drawing.Point(4, 31)
        Me.LstPipe2.Margin = New System.Windows.Forms.Padding(0)
        Me.LstPipe2.Name = "LstPipe2"
        Me.LstPipe2.Size = New System.Drawing.Size(230, 26)
        Me.LstPipe2.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Azure
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(261, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(237, 22)
        Me.Label2.TabIndex = 71
        Me.Label2.Text = "가스관"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnPipeAdd2
        '
        Me.btnPipeAdd2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPipeAdd2.Location = New System.Drawing.Point(344, 452)
        Me.btnPipeAdd2.Name = "btnPipeAdd2"
        Me.btnPipeAdd2.Size = New System.Drawing.Size(72, 25)
        Me.btnPipeAdd2.TabIndex = 78
        Me.btnPipeAdd2.Text = "항목 추가"
        Me.btnPipeAdd2.UseVisualStyleBackColor = True
        '
        'btnPipeDelete2
        '
        Me.btnPipeDelete2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPipeDelete2.Location = New System.Drawing.Point(267, 452)
        Me.btnPipeDelete2.Name = "btnPipeDelete2"
        Me.btnPipeDelete2.Size = New System.Drawing.Size(72, 25)
        Me.btnPipeDelete2.TabIndex = 79
        Me.btnPipeDelete2.Text = "항목 삭제"
        Me.btnPipeDelete2.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel2.AutoScroll = True
        Me.FlowLayoutPanel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FlowLayoutPanel2.Controls.Add(Me.LstPipe3)
        Me.FlowLayoutPanel2.Controls.Add(Me.LstPipe4)
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(261, 49)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(237, 396)
        Me.FlowLayoutPanel2.TabIndex = 84
        '
        'LstPipe3
        '
        Me.LstPipe3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstPipe3.Location = New System.Drawing.Point(4, 5)
        Me.LstPipe3.Margin = New System.Windows.Forms.Padding(0)
        Me.LstPipe3.Name = "LstPipe3"
        Me.LstPipe3.Size = New System.Drawing.Size(230, 26)
        Me.LstPipe3.TabIndex = 0
        '
        'LstPipe4
        '
        Me.LstPipe4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstPipe4.Location = New System.Drawing.Point(4, 31)
        Me.LstPipe4.Margin = New System.Windows.Forms.Padding(0)
        Me.LstPipe4.Name = "LstPipe4"
        Me.LstPipe4.Size = New System.Drawing.Size(230, 26)
        Me.LstPipe4.TabIndex = 1
        '
        'dlgPipe
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(519, 547)
        Me.Controls.Add(Me.FlowLayoutPanel2)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.btnPipeDelete2)
        Me.Controls.Add(Me.btnPipeDelete)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.btnPipeAdd2)
        Me.Controls.Add(Me.btnPipeAdd)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label25)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgPipe"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pipe Information"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents btnPipeDelete As System.Windows.Forms.Button
    Friend WithEvents btnPipeAdd As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LstPipe1 As SSim.lstPipe
    Friend WithEvents LstPipe2 As SSim.lstPipe
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnPipeAdd2 As System.Windows.Forms.Button
    Friend WithEvents btnPipeDelete2 As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LstPipe3 As SSim.lstPipe
    Friend WithEvents LstPipe4 As SSim.lstPipe

End Class
