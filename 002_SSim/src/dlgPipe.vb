' Edits the liquid and gas pipe runs of a connection node through a dialog with two row panels. On
' load, each child node whose name contains "liquid" or "gas" is remembered, and each of its pipes
' becomes one lstPipe row in that node's panel. The Add buttons append a new row, and the Delete
' buttons remove the checked rows. OK rebuilds the connection's Nodes and pipe lists from the rows
' in the panels. Cancel closes without touching ConnPipe.Nodes.
Imports System.Globalization

Public Class dlgPipe
    ''' <summary>
    ''' Connection passed in by the caller: Load reads its Nodes, and only OK replaces them.
    ''' </summary>
    Private ConnPipe As CXNode
    ''' <summary>
    ''' Set by Load when a matching child exists, so OK reuses that node object and keeps its other
    ''' properties; a new node is created only if none was found.
    ''' </summary>
    Private lNode As CXNode = Nothing
    Private gNode As CXNode = Nothing
    Private language As CultureInfo

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' After this Clear the connection holds exactly two children, liquid first and gas second,
        ' and any other child node is dropped.
        ConnPipe.Nodes.Clear()
        If lNode Is Nothing Then
            lNode = New CXNode("liquid", enmItemType.TypePipeAssy)
            lNode.IsGas = False
        End If
        If gNode Is Nothing Then
            gNode = New CXNode("gas", enmItemType.TypePipeAssy)
            gNode.IsGas = True
        End If

        ConnPipe.Nodes.Add(lNode)
        ConnPipe.Nodes.Add(gNode)
        '
        Dim p As CXPipe
        Dim l As lstPipe
        Dim g As CXPipe
        Dim lg As lstPipe

        ' Pipes and volume are reset before summing so each OK reflects only the current rows,
        ' e.g. rows with volumes 1.5 and 2.0 give a node volume of 3.5.
        lNode.Pipes.Clear()
        gNode.Pipes.Clear()

        lNode.volume = 0.0F
        ' Each control is cast to lstPipe, so the panel must hold only rows added by this dialog.
        For Each l In FlowLayoutPanel1.Controls
            p = l.GetPipe
            lNode.Pipes.Add(p)
            lNode.volume += p.volume
        Next
        gNode.volume = 0.0F
        For Each lg In FlowLayoutPanel2.Controls
            g = lg.GetPipe
            gNode.Pipes.Add(g)
            gNode.volume += g.volume
        Next

        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Public Sub New(ByVal conn As CXNode)
        Call InitializeComponent()
        ConnPipe = conn
        ' From here on, any runtime error skips to the next statement instead of aborting
        ' construction.
        On Error Resume Next
        language = System.Threading.Thread.CurrentThread.CurrentUICulture
        ' Any Korean culture, such as "ko" or "ko-KR", gets Korean text; others get English.
        If (language.TwoLetterISOLanguageName = "ko") Then
            Me.Text = "배관 정보"
            Label25.Text = "액관"
            Label2.Text = "가스관"
            btnPipeDelete.Text = "항목 삭제"
            btnPipeAdd.Text = "항목 추가"
            btnPipeDelete2.Text = "항목 삭제"
            btnPipeAdd2.Text = "항목 추가"
            OK_Button.Text = "확인"
            Cancel_Button.Text = "취소"
        Else
            Me.Text = "Pipe Information"
            Label25.Text = "Liquid Pipe"
            Label2.Text = "Gas Pipe"
            btnPipeDelete.Text = "Delete"
            btnPipeAdd.Text = "Add"
            btnPipeDelete2.Text = "Delete"
            btnPipeAdd2.Text = "Add"
            OK_Button.Text = "OK"
            Cancel_Button.Text = "Cancel"
        End If
    End Sub

    Private Sub dlgPipe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        FlowLayoutPanel1.Controls.Clear()
        FlowLayoutPanel2.Controls.Clear()

        For Each node As CXNode In ConnPipe.Nodes
            ' InStr returns 0 when the text is absent. If several nodes match, the last one
            ' becomes lNode, yet rows are listed from every match.
            If InStr(node.Name, "liquid") > 0 Then
                lNode = node
                For Each pipe As CXPipe In node.Pipes
                    ' The constructor flag is False for liquid rows and True for gas rows,
                    ' matching the panel.
                    Dim s As New lstPipe(False)
                    s.SetPipe(pipe)
                    FlowLayoutPanel1.Controls.Add(s)
                Next
            End If
            If InStr(node.Name, "gas") > 0 Then
                gNode = node
                For Each pipe As CXPipe In node.Pipes
                    Dim s As New lstPipe(True)
                    s.SetPipe(pipe)
                    FlowLayoutPanel2.Controls.Add(s)
                Next
            End If
        Next

    End Sub

    Private Sub btnPipeAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPipeAdd.Click
        On Error Resume Next
        Dim p As New CXPipe
        Dim s As New lstPipe(False)
        ' New pipes start with a length of 10; other fields keep CXPipe's defaults.
        p.length = 10.0F
        s.SetPipe(p)
        FlowLayoutPanel1.Controls.Add(s)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPipeAdd2.Click
        On Error Resume Next
        Dim p As New CXPipe
        Dim s As New lstPipe(True)
        p.length = 10.0F
        s.SetPipe(p)
        FlowLayoutPanel2.Controls.Add(s)
    End Sub

    Private Sub btnPipeDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPipeDelete.Click
        On Error Resume Next
        ' Walking backward means a removal never shifts the index of a row not yet visited.
        For i As Integer = FlowLayoutPanel1.Controls.Count - 1 To 0 Step -1
            Dim s As lstPipe = FlowLayoutPanel1.Controls(i)
            If s.CheckBox1.Checked Then
                FlowLayoutPanel1.Controls.Remove(s)
            End If
        Next
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPipeDelete2.Click
        On Error Resume Next
        For i As Integer = FlowLayoutPanel2.Controls.Count - 1 To 0 Step -1
            Dim s As lstPipe = FlowLayoutPanel2.Controls(i)
            If s.CheckBox1.Checked Then
                FlowLayoutPanel2.Controls.Remove(s)
            End If
        Next
    End Sub
End Class
