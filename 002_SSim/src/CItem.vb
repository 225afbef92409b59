' Provides the shared base for cycle components. Each item keeps its inlet and outlet states, a
' relative flow ratio, and two-way links to the items before and after it. Calc passes the inlet
' through unchanged unless overridden. FlowFit splits flow evenly downstream, while
' FlowDistribution weights the split by branch pressure drop; both recurse along the links with
' one shared iteration counter. CalcOrder lists items so each follows all its predecessors,
' GetPrevState mixes predecessor outlets into one inlet, and items serialize themselves to XML.
Imports System.ComponentModel
Imports System.Xml.Serialization

<Serializable(), TypeConverter(GetType(ExpandableObjectConverter)), [ReadOnly](False)> _
Public Class CItem
    Public Name As String = ""              '이름
    Public rho As Double                    '밀도
    Private mPrevs As New List(Of CItem)    '이전 사이클 아이템(들)
    Private mPosts As New List(Of CItem)    '다음 사이클 아이템(들)
    Private mflow As Double = 1             '무게 유량
    ''' <summary>
    ''' Per-outlet flow shares written by FlowDistribution and read by Post_FlowRatio(ps), indexed
    ''' in the same order as mPosts.
    ''' </summary>
    Private ModifyFlow() As Double = New Double(50) {}
    Private iState As State                 '입구조건
    Private oState As State                 '출구조건
    Private mRegistNumber As Integer
    Private mTotalFlowRatio As Double = 1   '병렬구조일 경우 총유량 != 자신의 유량, mTotalFlowRatio = 총유량/자신의 유량
    Private mRefCharge As Double = 0

    Public Overrides Function ToString() As String
        If Name <> "" Then Return Name Else Return MyBase.ToString
    End Function

    <[ReadOnly](True), DisplayName("Flowratio"), Category("Mass")> _
    Public Overridable Property FlowRatio() As Double
        Get
            Return mflow
        End Get
        Set(value As Double)
            mflow = value
        End Set
    End Property

    <DisplayName("Total Flowratio"), [ReadOnly](True), Category("Mass")> Public Overridable Property ParentFlowRatio As Double
        Get
            ' Reading returns own flow times the stored ratio, but setting stores only the ratio,
            ' so a written value reads back unchanged only when FlowRatio is 1.
            Return mflow * mTotalFlowRatio
        End Get
        Set(value As Double)
            mTotalFlowRatio = value
        End Set
    End Property

    <[ReadOnly](True), DisplayName("Ref. Charge"), Category("Mass")> Public Overridable Property RefCharge As Double
        Get
            Return mRefCharge
        End Get
        Set(value As Double)
            mRefCharge = value
        End Set
    End Property

    <Category("Cycle State")> _
    Public Overridable Property Inlet() As State
        Get
            Return iState
        End Get
        Set(ByVal value As State)
            iState = value
        End Set
    End Property

    <Category("Cycle State")> _
    Public Overridable Property Outlet() As State
        Get
            Return oState
        End Get
        Set(ByVal value As State)
            oState = value
        End Set
    End Property

    <Category("Cycle State"), [ReadOnly](False), Browsable(False)> _
    Public Overridable Property RegistNumber() As Integer
        Get
            Return mRegistNumber
        End Get
        Set(ByVal value As Integer)
            mRegistNumber = value
        End Set
    End Property

    '사이클 계산
    Public Overridable Function Calc(ByRef mr As Double, ByRef i As State, ByRef o As State) As State
        ' The result is also kept in Inlet and Outlet, which DeltaP and GetPrevState read later.
        o.SetValue(i)

        Inlet = i
        Outlet = o

        Return o
    End Function

    '사이클 변수 설정
    Public Overridable Sub CyclePar()

    End Sub

    Public Sub AddPrev(ByVal ci As CItem)
        If mPrevs.IndexOf(ci) < 0 Then
            mPrevs.Add(ci)
            ' AddPrev and AddPost call each other so both sides of a link are always recorded; the
            ' IndexOf checks end the round trip once both lists hold the link.
            ci.AddPost(Me)
        End If
    End Sub

    Public Sub AddPost(ByVal ci As CItem)
        If mPosts.IndexOf(ci) < 0 Then mPosts.Add(ci)
        ci.AddPrev(Me)
    End Sub

    Public Function Prevs() As List(Of CItem)
        Return mPrevs
    End Function

    Public Function Posts() As List(Of CItem)
        Return mPosts
    End Function

    Public Function Post_FlowRatio() As Double
        ' Even split, e.g. FlowRatio 1 with two outlets gives 0.5 to each.
        If mPosts.Count = 0 Then Return 0 Else Return FlowRatio / mPosts.Count
    End Function

    Public Function Post_FlowRatio(ByVal ps As CItem) As Double
        If mPosts.Count = 0 Then
            Return 0
        Else
            Dim x As Integer = mPosts.IndexOf(ps)
            ' A single outlet takes the whole flow; otherwise the share stored by FlowDistribution
            ' is used, and an item not linked as an outlet gets 0.
            If mPosts.Count = 1 Then Return FlowRatio Else If (x >= 0) And (x < UBound(ModifyFlow)) Then Return ModifyFlow(x) Else Return 0
        End If
    End Function

    '필드조건에 맞는 이상적인 유동성 분포
    Public Overridable Function FlowFit(ByRef MaxIter As Integer) As Double
        If ModifyFlow Is Nothing Then ReDim Preserve ModifyFlow(49)
        ' MaxIter is ByRef, so one countdown is shared by the whole recursion; once it runs out,
        ' 999 is returned.
        MaxIter -= 1
        If MaxIter < 0 Then
            Return 999
        Else
            ' Compressors and expansion devices stop propagation, so the recursion does not circle
            ' the cycle.
            If (TypeOf Me Is CExp) Or (TypeOf Me Is CComp) Then Return 0
            If mPrevs.Count = 0 Then
                Return mflow
            Else
                Dim P_FlowRatio As Double = 0
                ' Inflow is the sum of each predecessor's even outlet share; items with no
                ' predecessors keep their own flow as the source value.
                For Each i As CItem In mPrevs
                    P_FlowRatio += i.Post_FlowRatio
                Next
                FlowRatio = P_FlowRatio
                For Each i As CItem In Posts()
                    i.FlowFit(MaxIter)
                Next
                Return FlowRatio
            End If
        End If
    End Function

    'varify 과정에서는 유량의 이동이 제한적이므로
    'FlowFit에서 분리한다.

    Public Overridable Function FlowDistribution(ByRef MaxIter As Integer) As Double
        MaxIter -= 1
        If MaxIter < 0 Then
            Return 999
        Else
            If (TypeOf Me Is CExp) Or (TypeOf Me Is CComp) Then Return 0
            If mPrevs.Count = 0 Then
                Return 0
            Else
                Dim z As Double = 0
                For Each i As CItem In mPrevs
                    ' Unlike FlowFit, each predecessor contributes the share aimed at this item.
                    z += i.Post_FlowRatio(Me)
                Next
                FlowRatio = z

                ' Nl is the last outlet index; the weighted split below runs only when there are
                ' at least two outlets.
                Dim Nl As Integer = mPosts.Count - 1, AvF As Double = FlowRatio / mPosts.Count
                Dim dpMin As Double = 0, DpSum As Double
                If Nl > 0 Then
                    Dim Dp(Nl), md(Nl), DpAvg As Double, DpMax As Double
                    Dim Wt, w(Nl) As Double

                    '1. 기존유량 및 압력강하 기록
                    DpSum = 0
                    For i As Integer = 0 To Nl
                        md(i) = mPosts(i).FlowRatio
                        Dp(i) = mPosts(i).DeltaP
                        DpSum += Dp(i)
                    Next
                    DpAvg = DpSum / (Nl + 1)

                    DpMax = 100000000.0
                    Dim DpSet As Double = 0
                    For i As Integer = 0 To Nl
                        md(i) = mPosts(i).FlowRatio
                        DpMax = Math.Min(DpMax, Dp(i))
                        DpSet = Math.Max(DpSet, Dp(i))
                    Next
                    ' DpMax ends as the smallest branch drop and DpSet as the largest, so dpMin is
                    ' their spread.
                    dpMin = DpSet - DpMax

                    '2. 압력이 가장 큰 쪽을 기준점으로 정한다,
                    Dim Pmaxi As Integer = 0, PMax As Double = Dp(0)
                    For i As Integer = 1 To Nl
                        If Dp(i) < PMax Then
                            PMax = Dp(i)
                            Pmaxi = i
                        End If
                    Next

                    '3. 계산
                    Dim Ratio As Double = 0.7

                    '      출구유속 보정
                    For i As Integer = 0 To Nl
                        ' Branches with a smaller drop than average gain flow. E.g. FlowRatio 1
                        ' with two outlets at 0.5 each and drops 10 and 30: DpAvg 20, AvF 0.5, so
                        ' md becomes 0.5+0.035=0.535 and 0.465.
                        If DpAvg <> 0 Then md(i) = md(i) + AvF * (DpAvg - Dp(i)) / DpAvg * Ratio / 5
                    Next
                    Wt = 0
                    For i As Integer = 0 To Nl
                        Wt += md(i)
                    Next

                    '4. 다음장비로 계속 연결되는가.
                    For i As Integer = 0 To Nl
                        ' Normalizing by Wt keeps the shares summing to FlowRatio.
                        ModifyFlow(i) = FlowRatio * md(i) / Wt
                    Next
                End If
                Dim sp As Double = 0

                For Each i As CItem In mPosts
                    sp = i.FlowDistribution(MaxIter)
                    dpMin = Math.Max(sp, dpMin)
                Next

                ' Returns the largest pressure-drop spread found here or at any downstream item.
                Return Math.Max(dpMin, sp)

            End If
        End If
    End Function

    Public Function DeltaP() As Double
        Dim dp As Double = 0
        If (TypeOf Me Is CExp) Or (TypeOf Me Is CComp) Then
            Return 0
        Else
            ' The item's own drop plus the mean downstream drop. E.g. own 5 with outlets reporting
            ' 10 and 20 gives 5+15=20; compressors and expansion devices report 0 and end the
            ' recursion.
            dp = Inlet.P - Outlet.P
            Dim dp2 As Double = 0
            For Each i As CItem In mPosts
                dp2 += i.DeltaP
            Next
            If mPosts.Count = 0 Then Return dp + dp2 Else Return dp + (dp2 / mPosts.Count)
        End If
    End Function

    Public Function tailEnthalpy() As Double
        If (TypeOf Me Is CExp) Or (TypeOf Me Is CComp) Or (TypeOf Me Is CEEVSensor) Then Return Inlet.H Else Return 0
    End Function

    ''' <summary>
    ''' Items counted as RegistNumber visits, so counters must start at zero for a fresh order.
    ''' </summary>
    Public Sub CalcOrder(ByVal Items As List(Of CItem), ByVal SinkType As Type)
        If Posts.Count = 0 Then Exit Sub
        For Each c As CItem In Posts()
            If c.GetType Is SinkType Then
                If TypeOf c Is CEEVSensor Then
                    If Items.IndexOf(c) < 0 Then Items.Add(c)
                End If
            Else
                If Items.IndexOf(c) < 0 Then
                    Dim fix As CItem = c
                    fix.RegistNumber += 1
                    ' An item is added and followed only after every predecessor has visited it,
                    ' so it comes after all of them. Sink-type items are not followed, and only
                    ' CEEVSensor sinks are listed.
                    If c.Prevs.Count = c.RegistNumber Then
                        Items.Add(c)
                        c.CalcOrder(Items, SinkType)
                    End If
                End If
            End If
        Next
    End Sub

    '이전장비들과 직접적으로 연결되는 장비일 경우, 혼합된 입구상태를 반환한다.
    Public Overridable Function GetPrevState() As State
        Dim Out As New State
        ' With several predecessors, pressure and enthalpy are flow-weighted averages. E.g. P 100
        ' with flow 1 and P 200 with flow 3 give (100+600)/4=175.
        If Prevs.Count = 1 Then
            Out = Prevs()(0).Outlet
        Else
            Dim Pave As Double = 0, Have As Double = 0
            Dim H As Double = 0, P As Double = 0
            Dim mSum As Double = 0
            For Each c As CItem In Prevs()
                Pave += c.Outlet.P * c.FlowRatio
                Have += c.Outlet.H * c.FlowRatio
                mSum += c.FlowRatio
            Next
            Pave = Pave / mSum
            Have = Have / mSum
            Out.SetValue(Pave, Have)
        End If

        Return Out
    End Function

#Region " Serialization "
    Public Function GetXmlString() As String
        Dim value As String = Nothing

        Try
            ' The serializer uses the runtime type, so derived items write their own fields.
            Dim x As New XmlSerializer(Me.GetType)
            Dim sw As New System.IO.StringWriter
            ' For heat-exchanger items, GetProfileString runs before serialization.
            If TypeOf Me Is CHxSim Then DirectCast(Me, CHxSim).HX.GetProfileString()
            x.Serialize(sw, Me)
            value = sw.ToString
            sw.Close()
            sw.Dispose()
        Catch e As Exception
            ' On failure a message box names the item and Nothing is returned.
            MsgBox(e.Message, MsgBoxStyle.Exclamation, _
                   String.Format("파일 저장 오류 {0}", Me.ToString))
        End Try

        Return value
    End Function

    Public Shared Function Load(ByVal value As String) As Object
        Load = Nothing
        If value = "" Then Return Nothing
        Try
        Catch e As Exception

        End Try
    End Function

#End Region

End Class
