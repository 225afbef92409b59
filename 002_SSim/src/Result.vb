' Fills a result panel's four label/checkbox slots and judgement label from a CDVMData record and
' the simulation judgement passed to Display. The constructor binds designer controls into arrays
' and fixes the UI language first. Double-clicking the judgement lets a password-gated frmJudge
' dialog replace the shared options.
Imports Service
Imports CI

Public Class Result
    ''' <summary>
    ''' Four slots, indexes 0 to 3, bound to the designer controls in the constructor.
    ''' </summary>
    Dim lblDOE(3) As Label
    Dim chkMDL(3) As CheckBox

    Dim IsJudgeSC As enmJudgeSC
    Dim IsJudgeDOE As enmJudgeDOE
    Dim IsJudgeSim As enmJudgeDOE

    Dim language As Globalization.CultureInfo

    ''' <summary>
    ''' Forwards to DalriNor.opt, so any code reading that shared value sees a replacement made
    ''' here.
    ''' </summary>
    Private Property opt As clsOption
        Get
            Return DalriNor.opt
        End Get
        Set(value As clsOption)
            DalriNor.opt = value
        End Set
    End Property

    Public Sub Display(ByVal dvm As CDVMData, ByVal issc As enmJudgeSC, ByVal isdoe As enmJudgeDOE, ByVal issim As enmJudgeDOE)
        IsJudgeSC = issc
        IsJudgeDOE = isdoe
        IsJudgeSim = issim

        With dvm
            opt.SetRef = .SetRefCharge.value

            ' OdCount must lie in 0 to 4 to keep the indexes in range; for example, 2 checks slots
            ' 0 and 1 and unchecks slots 2 and 3.
            For i As Integer = 0 To .OdCount - 1
                lblDOE(i).Text = ""
                chkMDL(i).Checked = True
            Next
            For i As Integer = .OdCount To 3
                lblDOE(i).Text = ""
                chkMDL(i).Checked = False
            Next

            ' This default text stays when IsJudgeSim matches none of the cases below, and the
            ' back color is then left as it was.
            lblJudgement.Text = IIf(language.TwoLetterISOLanguageName = "ko", "적정", "Normal")
            Select Case IsJudgeSim
                Case enmJudgeDOE.Insufficient
                    lblJudgement.Text = IIf(language.TwoLetterISOLanguageName = "ko", "부족", "Insufficient")
                    lblJudgement.BackColor = lblNGColor.BackColor
                Case enmJudgeDOE.Normal
                    lblJudgement.Text = IIf(language.TwoLetterISOLanguageName = "ko", "적정", "Normal")
                    lblJudgement.BackColor = lblOKColor.BackColor
                Case enmJudgeDOE.Excessive
                    lblJudgement.Text = IIf(language.TwoLetterISOLanguageName = "ko", "과다", "Excessive")
                    lblJudgement.BackColor = Color.Blue
            End Select
        End With

    End Sub

    Sub New()
        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하십시오.

        lblDOE(0) = lblDOE1
        lblDOE(1) = lblDOE2
        lblDOE(2) = lblDOE3
        lblDOE(3) = lblDOE4
        chkMDL(0) = CheckBox1
        chkMDL(1) = CheckBox2
        chkMDL(2) = CheckBox3
        chkMDL(3) = CheckBox4

        ' Read once, so later UI culture changes do not retranslate this panel.
        language = System.Threading.Thread.CurrentThread.CurrentUICulture
        ' Any Korean culture, neutral "ko" or specific such as "ko-KR", gets Korean labels.
        If language.TwoLetterISOLanguageName = "ko" Then
            Label5.Text = "결과"
            Label7.Text = "판정"
        Else
            Label5.Text = "Result"
            Label7.Text = "Judgement"

        End If
    End Sub

    Private Sub lblJudgement_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblJudgement.DoubleClick
        Dim fj As New frmJudge
        fj.Display(opt)

        ' Cancel returns an empty string, so the dialog is skipped and the options stay unchanged.
        Dim passwd As String = InputBox("비밀번호 입력", "정보 확인")
        If (passwd.ToLower = "cycle") Then
            If (fj.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
                opt = fj.GetData()
            End If
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
        fj.Dispose()
    End Sub
End Class
