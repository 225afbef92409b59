''' <summary>
''' One refrigerant circuit of a CHx: a chain of tubes fed from Inlet or from other passes. The
''' links are rebuilt from PrevTags and PostTags by CHx.Initialize, so only the tags are saved.
''' </summary>
<Serializable()> _
Public Class CPass
    Public Enum ePosition
        Pass
        Inlet
        Outlet
    End Enum

    Public Position As ePosition
    Public Tag As String
    Public PrevTags As New List(Of String)
    Public PostTags As New List(Of String)
    Public TubeList As New List(Of CTube)
    Public FlowRatio As Double = 1
    Public trin, prin, xin, enrin, capi_dp As Double
    ''' <summary>
    ''' Capillary feeding this pass: inner diameter and length [m]; a zero length gives no drop.
    ''' </summary>
    Public CapiDi, CapiL As Double
    Private mPrev As New List(Of CPass)
    Private mPost As New List(Of CPass)
    Private mShare As New List(Of Double)

    Public Sub New()
    End Sub

    Public Sub New(ByVal pos As ePosition)
        Position = pos
    End Sub

    Public Function PrevList() As List(Of CPass)
        Return mPrev
    End Function

    Public Function PostList() As List(Of CPass)
        Return mPost
    End Function

    Public Sub AddTube(ByVal t As CTube)
        TubeList.Add(t)
    End Sub

    Public Function First() As CTube
        Return TubeList(0)
    End Function

    Public Function Last() As CTube
        Return TubeList(TubeList.Count - 1)
    End Function

    Public Sub Reverse()
        TubeList.Reverse()
    End Sub

    ''' <summary>
    ''' Flow this pass hands to p: all of it to a single successor, else the share FlowDistribution
    ''' set, or an even split before any.
    ''' </summary>
    Private Function ShareOf(ByVal p As CPass) As Double
        If mShare.Count <> mPost.Count Then Return FlowRatio / mPost.Count
        Return mShare(mPost.IndexOf(p))
    End Function

    ''' <summary>
    ''' Splits the flow evenly at every branch, from Inlet down to Outlet. MaxIter limits the
    ''' total visits; 999 means it ran out.
    ''' </summary>
    Public Function FlowFit(ByRef MaxIter As Integer) As Double
        MaxIter -= 1
        If MaxIter < 0 Then Return 999
        mShare.Clear()
        If mPrev.Count > 0 Then
            FlowRatio = 0
            For Each p As CPass In mPrev
                FlowRatio += p.FlowRatio / p.PostList.Count
            Next
        End If
        For Each p As CPass In mPost
            p.FlowFit(MaxIter)
        Next
        Return FlowRatio
    End Function

    ''' <summary>
    ''' Refrigerant pressure drop [Pa] from this pass's inlet to Outlet, averaging the branches.
    ''' </summary>
    Public Function DeltaP() As Double
        Dim dp As Double = 0
        If TubeList.Count > 0 Then dp = First.pprin - Last.pprout
        If mPost.Count = 0 Then Return dp
        Dim dp2 As Double = 0
        For Each p As CPass In mPost
            dp2 += p.DeltaP
        Next
        Return dp + dp2 / mPost.Count
    End Function

    ''' <summary>
    ''' Moves flow at each branch toward the branches with the smaller drop, as CItem.FlowDistribution
    ''' does, and returns the largest spread of branch drops [Pa] found here or downstream.
    ''' </summary>
    Public Function FlowDistribution(ByRef MaxIter As Integer) As Double
        MaxIter -= 1
        If MaxIter < 0 Then Return 999
        If mPrev.Count > 0 Then
            FlowRatio = 0
            For Each p As CPass In mPrev
                FlowRatio += p.ShareOf(Me)
            Next
        End If
        Dim spread As Double = 0
        Dim n As Integer = mPost.Count
        If n > 1 Then
            Dim dp(n - 1), md(n - 1), avg, wt As Double
            For i As Integer = 0 To n - 1
                dp(i) = mPost(i).DeltaP
                md(i) = ShareOf(mPost(i))
            Next
            avg = dp.Average
            spread = dp.Max - dp.Min
            For i As Integer = 0 To n - 1
                md(i) += FlowRatio / n * (avg - dp(i)) / avg * 0.7 / 5
                wt += md(i)
            Next
            mShare.Clear()
            For i As Integer = 0 To n - 1
                mShare.Add(FlowRatio * md(i) / wt)
            Next
        End If
        For Each p As CPass In mPost
            spread = Math.Max(spread, p.FlowDistribution(MaxIter))
        Next
        Return spread
    End Function

    ''' <summary>
    ''' Pressure drop of the capillary from prin and xin at this pass's share of the tube flow.
    ''' </summary>
    Public Sub SimCapillary()
        Dim c As New CCapillay
        c.Solve(New strtCapi With {.pi = prin, .xi = xin, .Di = CapiDi, .L = CapiL, .mr = First.tmr * FlowRatio, .dz = CapiL / 100})
        capi_dp = c.pi - c.po
    End Sub
End Class
