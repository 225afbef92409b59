Imports System.Threading
Public Class Result1
    ''' <summary>
    ''' Four labels, indexes 0 to 3, one per outdoor module; New fills them from the designer
    ''' controls.
    ''' </summary>
    Dim lblDOE(3) As Label
    ''' <summary>
    ''' Seven pipe rows, indexes 0 to 6, filled by SetPipe in order.
    ''' </summary>
    Dim lstpipe(6) As lstPipeDisplay

    Dim IsJudgeSC As CI.enmJudgeSC
    Dim IsJudgeDOE As CI.enmJudgeDOE
    ''' <summary>
    ''' Display reads only this one of the three stored judgements to pick the verdict text and
    ''' colour.
    ''' </summary>
    Dim IsJudgeSim As CI.enmJudgeDOE
#Region "Declare"
    ''' <summary>
    ''' Set once in New, and read again by Display for each verdict string, so Display relies on the
    ''' constructor having run.
    ''' </summary>
    Dim language As Globalization.CultureInfo
#End Region

    ''' <summary>
    ''' OdCount must be at most 4, since lblDOE has four slots. Example: OdCount 2 fills labels 0
    ''' and 1 with module charges and sets 2 and 3 to "--".
    ''' </summary>
    Sub Display(ByVal dvm As CDVMData, ByVal issc As CI.enmJudgeSC, ByVal isdoe As CI.enmJudgeDOE, ByVal issim As CI.enmJudgeDOE)
        'judgement
        IsJudgeSC = issc
        IsJudgeDOE = isdoe
        IsJudgeSim = issim
        With dvm
            lblTotalRef.Text = .SetRefCharge.value.ToString("0.000")
            lblRefCalc.Text = .RefCharge.value.ToString("0.00")
            lblRefRatio.Text = .RefRatio.value.ToString("0.00")
            DalriNor.opt.SetRef = .SetRefCharge.value
            For i As Integer = 0 To .OdCount - 1
                lblDOE(i).Text = .MdlList(i).RefCharge.value.ToString("0.00 kg")
            Next
            For i As Integer = .OdCount To 3
                lblDOE(i).Text = "--"
            Next

            lblPipe.Text = .RefChargePipe.value.ToString("0.00 kg")
            lblIndoor.Text = .RefChargeIndoor.value.ToString("0.00 kg")
            lblTotalRef.Text = .SetRefCharge.value.ToString("0.00 kg")
            lblRefCalc.Text = .RefCharge.value.ToString("0.00 kg")
            lblRefRatio.Text = .RefRatio.value.ToString("0.0") & " %"
            ' This default remains, with the back colour unchanged, when IsJudgeSim matches none
            ' of the cases below.
            lblJudgement.Text = IIf(language.TwoLetterISOLanguageName = "ko", "적정", "Normal")
            Select Case IsJudgeSim
                Case CI.enmJudgeDOE.Insufficient
                    lblJudgement.Text = IIf(language.TwoLetterISOLanguageName = "ko", "부족", "Insufficient")
                    ' The colour comes from lblNGColor, so changing that label's back colour in
                    ' the designer changes the verdict colour.
                    lblJudgement.BackColor = lblNGColor.BackColor
                Case CI.enmJudgeDOE.Normal
                    lblJudgement.Text = IIf(language.TwoLetterISOLanguageName = "ko", "적정", "Normal")
                    lblJudgement.BackColor = lblOKColor.BackColor
                Case CI.enmJudgeDOE.Excessive ''' 추가. 2012.10.11
                    lblJudgement.Text = IIf(language.TwoLetterISOLanguageName = "ko", "과다", "Excessive")
                    ' Excessive uses a fixed colour rather than a designer label.
                    lblJudgement.BackColor = System.Drawing.Color.Blue
            End Select
        End With
    End Sub

    Sub New()
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        lblDOE(0) = lblDOE1
        lblDOE(1) = lblDOE2
        lblDOE(2) = lblDOE3
        lblDOE(3) = lblDOE4
        lstpipe(0) = LstPipeDisplay2
        lstpipe(1) = LstPipeDisplay3
        lstpipe(2) = LstPipeDisplay4
        lstpipe(3) = LstPipeDisplay5
        lstpipe(4) = LstPipeDisplay6
        lstpipe(5) = LstPipeDisplay7
        lstpipe(6) = LstPipeDisplay8

        language = Thread.CurrentThread.CurrentUICulture
        ' Any Korean culture, neutral "ko" or specific such as "ko-KR", gets Korean labels; any
        ' other gets English. The culture is read once here, so a later culture change does not
        ' relabel the panel.
        If language.TwoLetterISOLanguageName = "ko" Then
            Label5.Text = "결과"
            Label7.Text = "판정"
            Label44.Text = "배관"
            Label46.Text = "실내기"
            Label3.Text = "충진량"
            Label2.Text = "계산량"
            Label1.Text = "비율"
        Else
            Label5.Text = "Result"
            Label7.Text = "Judgement"
            Label44.Text = "Pipe"
            Label46.Text = "Indoor"
            Label3.Text = "Standard"
            Label2.Text = "Calculation"
            Label1.Text = "Ratio"
        End If

    End Sub
    ''' <summary>
    ''' Liquid pipes take the first rows, marked "L", then gas pipes continue from the next free
    ''' row, marked "G". Example: 3 liquid and 2 gas fill rows 0 to 4, and rows 5 and 6 are hidden.
    ''' </summary>
    Public Sub SetPipe(ByVal conn As CXNode)
        ' With this in place, a failing statement is skipped. A gas pipe past row 6 makes
        ' lstpipe(n) fail, so it is left out of the rows.
        On Error Resume Next
        Dim liquid As CXNode = conn("liquid")
        Dim gas As CXNode = conn("gas")

        Dim n As Integer
        Dim pipes As New List(Of CXPipe)
        If liquid IsNot Nothing Then

            For Each pipe As CXPipe In liquid.Pipes
                ' Stops the liquid loop once all seven rows are used.
                If n > 6 Then Exit For
                pipes.Add(pipe)
                lstpipe(n).Visible = True
                lstpipe(n).SetPipe(pipe)
                lstpipe(n).Name3 = "L"
                n += 1
            Next
        End If

        If gas IsNot Nothing Then
            For Each pipe As CXPipe In gas.Pipes
                pipes.Add(pipe)
                lstpipe(n).Visible = True
                lstpipe(n).SetPipe(pipe)
                lstpipe(n).Name3 = "G"
                n += 1
            Next
        End If

        ' When all seven rows are used, n is 7 and this loop hides nothing.
        For i As Integer = n To 6
            lstpipe(i).Visible = False
        Next
    End Sub
End Class
