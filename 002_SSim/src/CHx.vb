Imports System.ComponentModel
Imports System.Text
Imports System.Windows.Forms


''' <summary>
''' Serializable so Clone can deep-copy the whole coil with BinaryFormatter; the
''' ExpandableObjectConverter lets a property grid expand its members.
''' </summary>
<Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class CHx

    Public Name As String
    ''' <summary>
    ''' FinalCalc compares this only with CondMode; any other value takes the evaporator branch.
    ''' </summary>
    Public CalcMode As enumCalcMode
    ''' <summary>
    ''' When True, SimEvaR first runs the capillary model of each circuit fed straight from Inlet.
    ''' </summary>
    Public IsCapiCalc As Boolean                                        '모세관 계산(캐피반영)
    ''' <summary>
    ''' Data with version below 1 gets profile2D filled from the one-dimensional profile, each row's
    ''' value copied into all ten columns, after which version becomes 1.
    ''' </summary>
    Public version As Integer = 0
    ''' <summary>
    ''' Number of profile2D columns FinalCalc sums per tube position; with the default 1 only column
    ''' 0 is read. It must stay between 1 and 10.
    ''' </summary>
    Public DivCount As Integer = 1
    ''' <summary>
    ''' Chooses the air-side Front of a tube: Left_to_Right takes row i - 1, any other value row i +
    ''' 1.
    ''' </summary>
    Public direction As AirflowDirection
    ''' <summary>
    ''' Tube rows in the air direction, grid rows 1 to nr; it also sets after how many sweeps the
    ''' Sim methods stop waiting for convergence.
    ''' </summary>
    Public nr As Integer
    ''' <summary>
    ''' Tube positions per row, grid positions 1 to nt, and the number of profile rows written to
    ''' and read from text.
    ''' </summary>
    Public nt As Integer
    Public FlipMode As Integer
    ''' <summary>
    ''' One weight per tube position, index j - 1 for tube j; SimEvaW uses it to average the last
    ''' row's outlet humidity, and old data is copied from it into profile2D.
    ''' </summary>
    Public profile(99) As Double
    ''' <summary>
    ''' Comma text of profile2D, rows 0 to nt - 1 with ten values each and a trailing comma, kept in
    ''' step by GetProfileString and PutProfileString.
    ''' </summary>
    Public profile2DString As String
    ''' <summary>
    ''' Circuits in the order every sweep visits them; AddPass appends and numbers them from 1.
    ''' </summary>
    Public PassList As New List(Of CPass)
    ''' <summary>
    ''' End nodes of the circuit graph; SetGeometory tags them "Inlet" and "Outlet", the tag text
    ''' that passes use in PrevTags and PostTags.
    ''' </summary>
    Public Inlet As New CPass(CPass.ePosition.Inlet)
    Public Outlet As New CPass(CPass.ePosition.Outlet)
    ''' <summary>
    ''' Fin type per row: index 1 drives CalcGeometry and the condenser friction factor, indices 1
    ''' to nr the evaporator friction factor.
    ''' </summary>
    Public ifin(10) As Integer
    Public iwet As Integer
    ''' <summary>
    ''' Used as 1 / fp, so w / fp is the fin count in the area formulas of CyclePar.
    ''' </summary>
    Public fp As Double
    ''' <summary>
    ''' Tube length across the face: w times h is the face area used for the face velocity, and w
    ''' also enters every tube volume.
    ''' </summary>
    Public w As Double
    Public fhr As Double
    Public fpdr As Double
    Public fha As Double
    ''' <summary>
    ''' Factor applied to each air pressure drop result written to dpa.
    ''' </summary>
    Public fpda As Double
    Public FanPower As Double
    Public FanCurve As Boolean
    Public fr1 As Double
    Public fr2 As Double
    Public fr3 As Double
    Public power1 As Double
    Public power2 As Double
    Public power3 As Double
    Public FCurve As Boolean
    Public F1 As Double
    Public F2 As Double
    Public F3 As Double
    Public CCurve As Boolean
    Public C1 As Double
    Public C2 As Double
    Public C3 As Double
    Public DBCurve As Boolean
    Public DB1 As Double
    Public DB2 As Double
    Public DB3 As Double
    Public DB4 As Double
    Public DB5 As Double
    Public FoilRow As Integer
    Public FoilWidth As Double
    ''' <summary>
    ''' Inlet air dry and wet bulb; CyclePar copies them from AirIn when AirIn exists, otherwise the
    ''' previous values stay.
    ''' </summary>
    Dim tadb_in As Double
    Dim tawb_in As Double
    Dim tadb_out As Double
    Dim tawb_out As Double
    Dim rh As Double
    Dim fr As Double
    ''' <summary>
    ''' Weights per tube position (first index) and per division (second index); FinalCalc uses them
    ''' to average the last row's outlet humidity.
    ''' </summary>
    Dim profile2D(99, 9) As Double
    ''' <summary>
    ''' Not serialized: a copy made by Clone gets AirIn and AirOut as Nothing, since BinaryFormatter
    ''' does not run field initializers, which is why CyclePar tests AirIn before use.
    ''' </summary>
    <System.NonSerialized()> Public AirIn As New CAir
    <System.NonSerialized()> Public AirOut As New CAir
    ''' <summary>
    ''' Written by SimEvaW, SimCondW and FinalCalc; inside SimEvaR and SimCondR a parameter of the
    ''' same name hides this field.
    ''' </summary>
    Public dpa As Double
    Public Dehumid As Double
    Public tr_in As Double
    Public pr_in As Double
    Public xr_in As Double
    Public tr_out As Double
    Public pr_out As Double
    Public xr_out As Double
    Public hr_out As Double
    Public mr_in As Double
    ''' <summary>
    ''' Refrigerant mass from SimEvaR or SimCondR; SimCondR stores its sum scaled by a fixed factor.
    ''' </summary>
    Public refcharge As Double
    Public tr_superheat As Double
    Public target_superheat As Double
    Public tr_subcool As Double
    Public target_subcool As Double
    Public q_sum As Double
    Public q_sen As Double
    Public q_lat As Double
    Public q_senratio As Double
    ''' <summary>
    ''' Tube grid indexed (row, position). Rows 0 and nr + 1 lie outside the coil and act as the
    ''' Front of the edge rows; the loops here start positions at 1.
    ''' </summary>
    Dim ArrTube(5, 99) As CTube
    ''' <summary>
    ''' Only the entry at index nr is written, with the coil's outlet dry bulb.
    ''' </summary>
    Dim taoutav(10) As Double
    ''' <summary>
    ''' Air mass flow from CyclePar, the volume flow divided by va times humx0; every air heat
    ''' balance and Reynolds number uses it.
    ''' </summary>
    Dim ma As Double
    ''' <summary>
    ''' Face velocity, AirIn.Flowrate over the face area w times h.
    ''' </summary>
    Dim uain0 As Double
    Dim rhin0 As Double
    Dim humin0 As Double
    ''' <summary>
    ''' 1 / (1 + humin0); multiplying a specific volume by it is the same as dividing by 1 + humin0.
    ''' </summary>
    Dim humx0 As Double
    Dim st As Double
    Dim sl As Double
    Dim dof As Double
    Dim h As Double
    Dim rl As Double
    Dim afin As Double
    Dim ar As Double
    Dim at As Double
    Dim amin As Double
    Dim dh As Double
    Dim aci As Double
    Dim di As Double
    ''' <summary>
    ''' Enters the area formulas only as the fraction tf / fp of tube length taken up by fins.
    ''' </summary>
    Dim tf As Double = 0.00011
    Dim rkf As Double = 221.9
    ''' <summary>
    ''' Pass that AddTube appends to; AddPass must run first, or AddTube fails on Nothing.
    ''' </summary>
    Dim CurrPass As CPass = Nothing

    ''' <summary>
    ''' Returns the grid array itself, not a copy, so a caller's changes reach this coil.
    ''' </summary>
    Public Function Tubes() As CTube(,)
        Tubes = ArrTube
    End Function

    ''' <summary>
    ''' Writes rows 0 to nt - 1, ten values each in row-major order, every value followed by a
    ''' comma; for nt = 2 that is twenty numbers and a trailing comma, the layout PutProfileString
    ''' reads back.
    ''' </summary>
    Public Sub GetProfileString()

        Dim sb As New StringBuilder
        For y As Integer = 0 To nt - 1
            For x As Integer = 0 To 9
                sb.Append(profile2D(y, x).ToString & ",")
            Next
        Next
        profile2DString = sb.ToString
    End Sub

    ''' <summary>
    ''' Reads the first nt times 10 split items back into profile2D in the order GetProfileString
    ''' wrote them. With nt unchanged the empty item after the trailing comma is not read; a larger
    ''' nt than when written makes it fail on that empty item or past the end. Nothing leaves
    ''' profile2D as it is.
    ''' </summary>
    Public Sub PutProfileString()

        If profile2DString Is Nothing Then Exit Sub
        Dim ArrList() As String = profile2DString.Split(",")
        If ArrList Is Nothing = False Then
            Dim cnt As Integer
            For y As Integer = 0 To nt - 1
                For x As Integer = 0 To 9
                    profile2D(y, x) = Double.Parse(ArrList(cnt))
                    cnt += 1
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns the live array, so edits by the caller change the profile used by FinalCalc.
    ''' </summary>
    Public Function GetProfile2D() As Double(,)

        Return profile2D
    End Function

    ''' <summary>
    ''' Delegates to the Inlet node; the Sim methods treat the result as the spread of circuit
    ''' pressure drops and compare it with Opt.LimitP.
    ''' </summary>
    Public Function SimDistribution(ByRef iMax As Integer) As Double

        Return Inlet.FlowDistribution(iMax)
    End Function

    ''' <summary>
    ''' Tag becomes the 1-based position in PassList, for example 3 for the third pass; that is the
    ''' value other passes match in PrevTags when links are rebuilt.
    ''' </summary>
    Public Sub AddPass()

        CurrPass = New CPass
        PassList.Add(CurrPass)
        CurrPass.Tag = PassList.IndexOf(CurrPass) + 1
    End Sub

    ''' <summary>
    ''' Adds whatever tube object grid cell (x, y) holds at the moment, so the grid must already be
    ''' filled, as SetGeometory does.
    ''' </summary>
    Public Sub AddTube(ByVal x As Integer, ByVal y As Integer)

        CurrPass.AddTube(ArrTube(x, y))
    End Sub

    ''' <summary>
    ''' Rebuilds the links with flow swapped: a pass whose PrevTags name Inlet now feeds Outlet, a
    ''' pass named in PrevTags becomes downstream, and a pass whose PostTags name Outlet is now fed
    ''' from Inlet. Links between passes come only from PrevTags, as other PostTags entries are
    ''' skipped, and the IndexOf tests stop a link being added twice.
    ''' </summary>
    Public Sub Reverse()

        Inlet.PrevList.Clear()
        Inlet.PostList.Clear()
        Outlet.PrevList.Clear()
        Outlet.PostList.Clear()
        For Each p As CPass In PassList

            p.PrevList.Clear()
            p.PostList.Clear()

            For Each tag As String In p.PrevTags

                Select Case tag

                    Case "Inlet"

                        If p.PostList.IndexOf(Outlet) < 0 Then p.PostList.Add(Outlet)
                        If Outlet.PrevList.IndexOf(p) < 0 Then Outlet.PrevList.Add(p)
                    Case Else

                        ' The first pass whose Tag equals the tag text is taken; later duplicates
                        ' are ignored.
                        For Each pp As CPass In PassList
                            If pp.Tag = tag Then
                                If p.PostList.IndexOf(pp) < 0 Then p.PostList.Add(pp)
                                If pp.PrevList.IndexOf(p) < 0 Then pp.PrevList.Add(p)
                                Exit For
                            End If

                        Next

                End Select

            Next

            For Each tag As String In p.PostTags

                Select Case tag

                    Case "Outlet"

                        If p.PrevList.IndexOf(Inlet) < 0 Then p.PrevList.Add(Inlet)
                        If Inlet.PostList.IndexOf(p) < 0 Then Inlet.PostList.Add(p)
                    Case Else

                End Select

            Next

        Next

        ' Each pass reverses its own data only after every link has been rebuilt.
        For Each p As CPass In PassList
            p.Reverse()
        Next

    End Sub

    ''' <summary>
    ''' Deep-copies any serializable object by writing it to a memory stream with BinaryFormatter
    ''' and reading it back; NonSerialized fields come back as Nothing. Any exception returns the
    ''' default of T, Nothing for a class, instead of being thrown.
    ''' </summary>
    Public Shared Function Clone(Of T)(Obj As T) As T

        Dim Bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        Try

            Dim Stream As New System.IO.MemoryStream()
            Bf.Serialize(Stream, Obj)
            ' Rewinds the stream; without it Deserialize would start reading at the end of the
            ' data just written.
            Stream.Seek(0, IO.SeekOrigin.Begin)
            Dim clones As T = Bf.Deserialize(Stream)
            Return clones
        Catch ex As Exception

            Dim def As T
            Return def
        End Try
    End Function

    ''' <summary>
    ''' Prepares a loaded coil: restores array sizes and the profile, rebuilds the grid and the
    ''' forward circuit links, then fits the circuit flow split. The Sim methods rely on the
    ''' PrevList, PostList and Front links set here.
    ''' </summary>
    Public Overridable Sub Initialize()

        ' Brings arrays from older data back to full size while keeping stored values; for the
        ' two-dimensional arrays only the last bound may change, so a stored first bound other
        ' than 99 or 5 throws.
        ReDim Preserve profile2D(99, 9)
        ReDim Preserve profile(99)
        ReDim Preserve ArrTube(5, 99)
        ReDim Preserve ifin(10)
        ' Text profile is restored first; for data with version below 1, SetGeometory then
        ' overwrites it from profile.
        PutProfileString()
        SetGeometory()
        If version < 1 Then
            For y As Integer = 0 To profile2D.GetUpperBound(0)
                For x As Integer = 0 To profile2D.GetUpperBound(1)
                    profile2D(y, x) = profile(y)
                Next
            Next
            version = 1
        End If
        ' Forward mirror of Reverse: "Inlet" in PrevTags links the pass from Inlet, another tag
        ' links it from the named pass, and "Outlet" in PostTags links it to Outlet.
        Inlet.PrevList.Clear()
        Inlet.PostList.Clear()
        Outlet.PrevList.Clear()
        Outlet.PostList.Clear()
        For Each p As CPass In PassList

            p.PrevList.Clear()
            p.PostList.Clear()
            For Each tag As String In p.PrevTags
                Select Case tag
                    Case "Inlet"
                        If p.PrevList.IndexOf(Inlet) < 0 Then p.PrevList.Add(Inlet)
                        If Inlet.PostList.IndexOf(p) < 0 Then Inlet.PostList.Add(p)
                    Case Else
                        For Each pp As CPass In PassList
                            If pp.Tag = tag Then
                                If p.PrevList.IndexOf(pp) < 0 Then p.PrevList.Add(pp)
                                If pp.PostList.IndexOf(p) < 0 Then pp.PostList.Add(p)
                                Exit For
                            End If
                        Next
                End Select
            Next
            For Each tag As String In p.PostTags
                Select Case tag
                    Case "Outlet"
                        If p.PostList.IndexOf(Outlet) < 0 Then p.PostList.Add(Outlet)
                        If Outlet.PrevList.IndexOf(p) < 0 Then Outlet.PrevList.Add(p)
                    Case Else
                End Select
            Next
        Next
        ' The flow fit needs the links, so it has to follow the rebuild.
        Inlet.FlowFit(200)

    End Sub


    ''' <summary>
    ''' Puts each pass's tubes into the grid at their X (row) and Y (position), creates empty tubes
    ''' in remaining cells of rows 0 to 5 and positions 1 to 99, lets every cell set its geometry
    ''' from this coil, and links tubes to the Front tube whose outlet air feeds them.
    ''' </summary>
    Protected Friend Sub SetGeometory()

        Dim i As Integer
        Dim j As Integer
        Dim tube As CTube

        Inlet.Tag = "Inlet"
        Outlet.Tag = "Outlet"
        If version < 1 Then
            For y As Integer = 0 To profile2D.GetUpperBound(0)
                For x As Integer = 0 To profile2D.GetUpperBound(1)
                    profile2D(y, x) = profile(y)
                Next
            Next
            version = 1
        End If
        For Each p As CPass In PassList
            For Each tube In p.TubeList
                ' Cells not used by any pass keep the object they already hold.
                i = tube.X : j = tube.Y
                If tube Is Nothing Then tube = New CTube
                ArrTube(i, j) = tube
            Next
        Next
        ' Rows 0 and 5 and rows beyond nr get geometry too, so they can serve as Front tubes.
        For i = 0 To ArrTube.GetUpperBound(0)
            For j = 1 To ArrTube.GetUpperBound(1)
                If ArrTube(i, j) Is Nothing Then ArrTube(i, j) = New CTube
                ArrTube(i, j).SetGeometry(Me, i, j)
            Next
        Next
        ' Left_to_Right makes row 1 take its air from row 0; otherwise rows 1 to 4 take it from
        ' the next row up, so row nr is fed from row nr + 1 and row 5 keeps the Front it had.
        If direction = AirflowDirection.Left_to_Right Then
            For i = 1 To ArrTube.GetUpperBound(0)
                For j = 1 To ArrTube.GetUpperBound(1)
                    ArrTube(i, j).Front = ArrTube(i - 1, j)
                Next
            Next
        Else
            For i = 1 To ArrTube.GetUpperBound(0) - 1
                For j = 1 To ArrTube.GetUpperBound(1)
                    ArrTube(i, j).Front = ArrTube(i + 1, j)
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Recomputes coil areas, inlet air properties and air mass flow from the current geometry and
    ''' AirIn, refits the flow split and sets alternating tube flow directions. The Sim methods and
    ''' FinalCalc read ma, dh, amin, rl, aci, st, humin0, humx0 and tadb_in from here, so it must
    ''' run after any change to geometry or inlet air.
    ''' </summary>
    Public Sub CyclePar()

        Dim iMax As Integer
        Dim r22 As Double
        Dim va As Double
        Dim iv As Integer

        SetGeometory()
        ' CalcGeometry fills st, sl, di and dof for fin type ifin(1); r22 and iMax are only
        ' scratch outputs here, and r22 is reused below.
        Call CTube.CalcGeometry(ifin(1), st, sl, di, dof, r22, iMax)
        h = st * nt
        rl = sl * nr
        ar = Math.PI * di * w * (nt * nr)
        ' Fin area: both faces of a plate h by rl less the tube holes (pi dof squared over 4 per
        ' hole, on two faces), times w / fp fins.
        afin = (2 * h * rl - Math.PI * dof ^ 2 * (nt * nr) / 2) * w * (1 / fp)
        ' Total air-side area: fin area plus the outside area of the tubes, reduced by the
        ' fraction tf / fp taken up by fins.
        at = afin + Math.PI * dof * w * (nr * nt) * (1 - tf * (1 / fp))
        ' Free-flow area between tubes in the face; for example w = 0.5, nt = 10, st = 0.021, dof
        ' = 0.007 and tf / fp = 0.0733 give 0.5 times 0.14 times 0.9267, about 0.0649.
        amin = w * (h - dof * nt) * (1 - tf * (1 / fp))
        ' Hydraulic diameter 4 amin rl / at, used in every air Reynolds number and pressure drop.
        dh = 4 * amin * rl / at
        aci = Math.PI / 4 * di * di
        If AirIn Is Nothing = False Then
            tadb_in = AirIn.DB
            tawb_in = AirIn.WB
        End If
        ' Humidity ratio and relative humidity of inlet air at 101325 Pa, standard atmospheric
        ' pressure.
        Call CAirProp.humid(tadb_in, tawb_in, 101325.0#, humin0, rhin0)
        Call CAirProp.mairv(tadb_in, 101325.0#, humin0, va)
        humx0 = 1.0# / (1 + humin0)
        ' r22 is now the specific volume scaled by humx0; with va = 0.85 and humin0 = 0.01 it is
        ' 0.85 times 0.9901, about 0.8416.
        r22 = va * humx0
        If AirIn Is Nothing = False Then
            ' With Flowrate 1.0 and r22 = 0.8416, ma is about 1.188.
            ma = AirIn.Flowrate / r22
            uain0 = AirIn.Flowrate / (w * h)
        End If

        Inlet.FlowFit(200)

        For Each p As CPass In PassList

            ' Tubes along each pass alternate 0, 1, 0, 1, so consecutive tubes run opposite ways;
            ' every pass restarts at 0.
            iv = 0
            For Each tube As CTube In p.TubeList
                tube.RefFlowDirection = iv
                iv = 1 - iv
            Next
        Next

    End Sub

    ''' <summary>
    ''' Solves a refrigerant evaporator: optionally seeds the tubes, sweeps the circuits up to 50
    ''' times calling EvapCalc per tube, rebalances parallel circuits until their pressure-drop
    ''' spread is below Opt.LimitP or five rebalances have run, then mixes the outlet state and sums
    ''' the refrigerant mass. It writes enrout0, prout0 and ref and passes trout0 and xout0 to PHTX.
    ''' </summary>
    Public Sub SimEvaR(ByRef InitVal As Boolean, ByRef mr As Double, ByRef trin0 As Double, ByRef prin0 As Double, ByRef xrin0 As Double, ByRef qsensum As Double, ByRef qlatsum As Double, ByRef qsum As Double, ByRef trout0 As Double, ByRef prout0 As Double, ByRef enrout0 As Double, ByRef xout0 As Double, ByRef tadbout As Double, ByRef twbout0 As Double, ByRef dpa As Double, ByRef ref As Double)

        Dim ichk As Integer
        Dim iDist As Integer
        Dim iMax As Integer
        Dim dPDist As Double
        Dim mass As Double
        Dim volSum As Double

        mr_in = mr
        ' Full inlet state from pressure, temperature and quality, including enthalpy; Inlet keeps
        ' a copy.
        Dim RefIn As New State(prin0, trin0, xrin0)
        Inlet.trin = RefIn.T
        Inlet.prin = RefIn.P
        Inlet.xin = RefIn.X
        Inlet.enrin = RefIn.H

        ' Seeds rows 0 to nr + 1 so the boundary rows also hold inlet air; nr + 1 may not exceed
        ' 5, the grid's row bound. ptsav starts 5 above the refrigerant inlet temperature.
        If InitVal Then
            For i As Integer = 0 To nr + 1
                For j As Integer = 1 To nt
                    ArrTube(i, j).ptain = tadb_in
                    ArrTube(i, j).ptaout = tadb_in
                    ArrTube(i, j).phumin = humin0
                    ArrTube(i, j).phumout = humin0
                    ArrTube(i, j).ptrin = RefIn.T
                    ArrTube(i, j).ptrout = RefIn.T
                    ArrTube(i, j).pprin = RefIn.P
                    ArrTube(i, j).pprout = RefIn.P
                    ArrTube(i, j).pxin = RefIn.X
                    ArrTube(i, j).pxout = RefIn.X
                    ArrTube(i, j).penrin = RefIn.H
                    ArrTube(i, j).ptsav = RefIn.T + 5
                    ArrTube(i, j).pq = 0
                    ArrTube(i, j).pqlat = 0
                    ArrTube(i, j).tmr = mr
                    ArrTube(i, j).Initialize()
                Next
            Next
        End If

        ' Tubes with almost no flow carry no heat and pass their inlet air straight through, so
        ' unused cells do not disturb the air path.
        For i As Integer = 1 To nr
            For j As Integer = 1 To nt
                With ArrTube(i, j)
                    If Math.Abs(.FlowRatio) <= 0.000001 Then
                        .ptaout = .ptain
                        .phumout = .phumin
                        .pq = 0
                        .pqlat = 0
                    End If
                End With
            Next
        Next

        mdlMain.SimErr.ClearEvap()
        iDist = 0
        ' A sweep visits passes in PassList order and tubes in pass order. A tube whose Front lies
        ' in a later pass uses that tube's outlet air from the previous sweep, which is why sweeps
        ' repeat.
        For ni As Integer = 1 To 50
            ichk = 0
            For Each pass As CPass In PassList
                For k As Integer = 0 To pass.TubeList.Count - 1
                    Dim tube As CTube = pass.TubeList(k)
                    If tube Is pass.TubeList(0) Then
                        ' Only the first upstream entry decides whether the pass is fed straight
                        ' from Inlet.
                        If pass.PrevList()(0) Is Inlet Then
                            If IsCapiCalc Then
                                pass.prin = RefIn.P
                                pass.xin = RefIn.X
                                pass.SimCapillary()
                                ' Expansion at constant enthalpy: with RefIn.P = 1000000 and
                                ' capi_dp = 50000 the tube starts at 950000 with the same H, and
                                ' State gives the new temperature and quality.
                                Dim pcap As Double = RefIn.P - pass.capi_dp
                                Dim hcap As Double = RefIn.H
                                Dim CapOut As New State(pcap, hcap)
                                tube.ptrin = CapOut.T
                                tube.pprin = CapOut.P
                                tube.pxin = CapOut.X
                                tube.penrin = CapOut.H
                            Else
                                pass.capi_dp = 0
                                tube.ptrin = RefIn.T
                                tube.pprin = RefIn.P
                                tube.pxin = RefIn.X
                                tube.penrin = RefIn.H
                            End If
                        Else
                            ' Blend of the last tubes of all upstream passes, weighted by
                            ' FlowRatio; ratios 0.6 and 0.4 with enthalpies 410 and 400 give (246
                            ' + 160) / 1.0 = 406. If every ratio is zero, the division gives NaN.
                            pass.capi_dp = 0
                            tube.pprin = 0
                            tube.penrin = 0
                            Dim sumRatio As Double = 0
                            For Each prev As CPass In pass.PrevList
                                Dim last As CTube = prev.Last()
                                tube.pprin += last.pprout * last.FlowRatio
                                tube.penrin += last.penrout * last.FlowRatio
                                sumRatio += last.FlowRatio
                            Next
                            tube.pprin /= sumRatio
                            tube.penrin /= sumRatio
                            mdlMain.CurRef.PHTX(tube.pprin, tube.penrin, tube.ptrin, tube.pxin)
                        End If
                    Else
                        Dim before As CTube = pass.TubeList(k - 1)
                        tube.ptrin = before.ptrout
                        tube.pprin = before.pprout
                        tube.pxin = before.pxout
                        tube.penrin = before.penrout
                    End If
                    ' The pass ratio is copied on every sweep, so a change made by SimDistribution
                    ' reaches the tubes on the next sweep.
                    tube.FlowRatio = pass.FlowRatio
                    tube.ptain = tube.Front.ptaout
                    tube.phumin = tube.Front.phumout
                    ' ichk gathers the return values; the sweep counts as settled only when the
                    ' total is zero.
                    ichk += tube.EvapCalc()
                    With tube
                        Dim nanCount As Integer = 0
                        If Double.IsNaN(.ptrin) Then nanCount += 1
                        If Double.IsNaN(.ptrout) Then nanCount += 1
                        If Double.IsNaN(.pprin) Then nanCount += 1
                        If Double.IsNaN(.pprout) Then nanCount += 1
                        If Double.IsNaN(.pxin) Then nanCount += 1
                        If Double.IsNaN(.pxout) Then nanCount += 1
                        If Double.IsNaN(.ptaout) Then nanCount += 1
                        If Double.IsNaN(.pq) Then nanCount += 1
                        If nanCount > 0 Then
                        End If
                    End With
                Next
            Next

            ' Low-flow tubes copy their Front's outlet air into both ends, passing it on to later
            ' rows unchanged.
            For i As Integer = 1 To nr
                For j As Integer = 1 To nt
                    With ArrTube(i, j)
                        If .FlowRatio < 0.000001 Then
                            .ptain = .Front.ptaout
                            .ptaout = .Front.ptaout
                        End If
                    End With
                Next
            Next

            mdlMain.SimErr.AddEvap()
            ' Forces a settled result after a number of sweeps set by the row count, for example
            ' 20 sweeps for nr = 3.
            If nr = 1 And ni >= 5 Then ichk = 0
            If nr = 2 And ni >= 10 Then ichk = 0
            If nr = 3 And ni >= 20 Then ichk = 0
            If nr = 4 And ni >= 40 Then ichk = 0
            If nr >= 5 And ni >= 50 Then ichk = 0
            If ichk = 0 Then
                iMax = 150
                ' The flow split is rebalanced only when more than one pass leaves Inlet; with one
                ' pass the spread is 0.
                If Inlet.PostList.Count > 1 Then
                    dPDist = SimDistribution(iMax)
                Else
                    dPDist = 0
                End If
                ' Counting the first, at most six rebalances run; the sixth result is accepted
                ' whatever the spread.
                If iDist >= 5 Or dPDist < mdlMain.Opt.LimitP Then
                    mdlMain.MsgList.Add(String.Format("Evap simulation complete, dP(Max-Min) = {0:0} Pa", dPDist))
                    Exit For
                End If
                iDist += 1
            End If
        Next

        ' FlowRatio-weighted sums over passes feeding Outlet, not divided by a total, so they are
        ' averages only when those ratios add up to 1, for example 0.5 and 0.5.
        enrout0 = 0
        prout0 = 0
        For Each pass As CPass In PassList
            If pass.PostList()(0).Position = CPass.ePosition.Outlet Then
                Dim last As CTube = pass.Last()
                enrout0 += last.penrout * last.FlowRatio
                prout0 += last.pprout * last.FlowRatio
            End If
        Next
        mdlMain.CurRef.PHTX(prout0, enrout0, trout0, xout0)

        ' Tube volume is straight length plus a half-circle bend of diameter st and 0.02; with st
        ' = 0.021 and w = 0.5 the length is 0.5 + 0.033 + 0.02 = 0.553, times aci.
        Dim bendLen As Double = Math.PI / 2 * st
        Dim tubeVol As Double = aci * (w + bendLen + 0.02)
        ref = 0
        ' Mass is summed over active tubes from each tube's inlet and outlet state.
        For i As Integer = 1 To nr
            For j As Integer = 1 To nt
                With ArrTube(i, j)
                    If .FlowRatio >= 0.000001 Then
                        mdlCorr.RefMass(.ptrin, .pprin, .pxin, .ptrout, .pprout, .pxout, tubeVol, mass)
                        ref += mass
                        volSum += tubeVol
                    End If
                End With
            Next
        Next
        refcharge = ref
        ' A NaN mass is reported to SimErr with this coil as the source.
        If Double.IsNaN(ref) Then mdlMain.SimErr.AddErr("응축기 냉매량 계산중에 비체적 계산 오류가 발생했습니다." & vbCrLf & "냉매량 고정시 충진량이 많은지 검토 바랍니다.", Me)
    End Sub

    ''' <summary>
    ''' Solves a coil in which a liquid in the tubes, with water properties, takes heat from the
    ''' air: same sweep scheme as SimEvaR with EvapWCalc and no flow rebalancing. It writes trout
    ''' and the fields q_sum, q_sen, q_lat, q_senratio, tadb_out, AirOut and dpa.
    ''' </summary>
    Public Sub SimEvaW(ByRef InitVal As Boolean, ByRef mr As Double, ByRef trin As Double, ByRef qsensum As Double, ByRef qlatsum As Double, ByRef qsum As Double, ByRef trout As Double)

        Dim mcpa As Double
        Dim cpa As Double
        Dim cpw As Double
        Dim hwin As Double
        Dim hrout As Double
        Dim hf As Double
        Dim hgv As Double
        Dim hfg As Double
        Dim psat As Double
        Dim fa As Double
        Dim faSum As Double
        Dim reAir As Double
        Dim mu As Double
        Dim va As Double
        Dim humout As Double
        Dim profSum As Double
        Dim ichk As Integer
        Dim iDist As Integer

        Inlet.trin = trin
        ' hwin is the liquid enthalpy at trin, used both as seed and as inlet value.
        CAirProp.h2osthif(trin, hwin)

        ' Seeds the whole grid, rows 0 to 5.
        If InitVal Then
            For i As Integer = 0 To ArrTube.GetUpperBound(0)
                For j As Integer = 1 To ArrTube.GetUpperBound(1)
                    ArrTube(i, j).ptain = tadb_in
                    ArrTube(i, j).ptaout = tadb_in
                    ArrTube(i, j).phumin = humin0
                    ArrTube(i, j).phumout = humin0
                    ArrTube(i, j).penrin = hwin
                    ArrTube(i, j).penrout = hwin
                    ArrTube(i, j).ptsav = trin + 5
                    ArrTube(i, j).pq = 0
                    ArrTube(i, j).pqlat = 0
                    ArrTube(i, j).tmr = mr
                    ArrTube(i, j).Initialize()
                Next
            Next
        End If

        For i As Integer = 1 To nr
            For j As Integer = 1 To nt
                With ArrTube(i, j)
                    If Math.Abs(.FlowRatio) <= 0.000001 Then
                        .ptaout = .ptain
                        .phumout = .phumin
                        .pq = 0
                        .pqlat = 0
                    End If
                End With
            Next
        Next

        mdlMain.SimErr.ClearEvap()
        iDist = 0
        For ni As Integer = 1 To 50
            ichk = 0
            For Each pass As CPass In PassList
                For k As Integer = 0 To pass.TubeList.Count - 1
                    Dim tube As CTube = pass.TubeList(k)
                    If tube Is pass.TubeList(0) Then
                        If pass.PrevList()(0) Is Inlet Then
                            tube.ptrin = trin
                            tube.penrin = hwin
                        Else
                            ' Temperatures are blended by FlowRatio, then the enthalpy is
                            ' recomputed from the blended temperature and replaces the weighted
                            ' enthalpy.
                            pass.capi_dp = 0
                            tube.ptrin = 0
                            tube.penrin = 0
                            Dim sumRatio As Double = 0
                            For Each prev As CPass In pass.PrevList
                                Dim last As CTube = prev.Last()
                                tube.ptrin += last.ptrout * last.FlowRatio
                                tube.penrin += last.penrout * last.FlowRatio
                                sumRatio += last.FlowRatio
                            Next
                            tube.ptrin /= sumRatio
                            tube.penrin /= sumRatio
                            CAirProp.h2osthif(tube.ptrin, tube.penrin)
                        End If
                    Else
                        Dim before As CTube = pass.TubeList(k - 1)
                        tube.ptrin = before.ptrout
                        tube.pprin = before.pprout
                        tube.pxin = before.pxout
                        tube.penrin = before.penrout
                    End If
                    tube.FlowRatio = pass.FlowRatio
                    tube.ptain = tube.Front.ptaout
                    tube.phumin = tube.Front.phumout
                    ichk += tube.EvapWCalc()
                    With tube
                        Dim nanCount As Integer = 0
                        If Double.IsNaN(.ptrin) Then nanCount += 1
                        If Double.IsNaN(.ptrout) Then nanCount += 1
                        If Double.IsNaN(.ptaout) Then nanCount += 1
                        If Double.IsNaN(.pq) Then nanCount += 1
                        If nanCount > 0 Then
                        End If
                    End With
                Next
            Next

            For i As Integer = 1 To nr
                For j As Integer = 1 To nt
                    With ArrTube(i, j)
                        If .FlowRatio < 0.000001 Then
                            .ptain = .Front.ptaout
                            .ptaout = .Front.ptaout
                        End If
                    End With
                Next
            Next

            mdlMain.SimErr.AddEvap()
            If nr = 1 And ni >= 5 Then ichk = 0
            If nr = 2 And ni >= 10 Then ichk = 0
            If nr = 3 And ni >= 20 Then ichk = 0
            If nr = 4 And ni >= 40 Then ichk = 0
            If nr >= 5 And ni >= 50 Then ichk = 0
            ' With no rebalancing, the loop ends at the first settled sweep.
            If ichk = 0 Then
                Exit For
            End If
        Next

        hrout = 0
        For Each pass As CPass In PassList
            If pass.PostList()(0).Position = CPass.ePosition.Outlet Then
                Dim last As CTube = pass.Last()
                hrout += last.penrout * last.FlowRatio
            End If
        Next

        ' A positive q_sum warms the liquid and cools the air.
        q_sum = 0
        q_lat = 0
        For Each pass As CPass In PassList
            For Each tube As CTube In pass.TubeList
                If tube.FlowRatio > 0 Then
                    q_sum += tube.pq
                    q_lat += tube.pqlat
                End If
            Next
        Next
        q_sen = q_sum - q_lat

        CAirProp.h2ocpif(trin, cpw)
        ' Liquid rise q_sum / (cp mr): trin = 7, q_sum = 5000, mr = 0.5 and cp = 4200 give 9.38;
        ' cp is then taken at the mean 8.19 and trout recomputed once.
        trout = trin + q_sum / cpw / mr
        Dim twMid As Double = (trin + trout) * 0.5
        CAirProp.h2ocpif(twMid, cpw)
        trout = trin + q_sum / cpw / mr

        humout = 0
        profSum = 0
        For j As Integer = 1 To nt
            ' This weighted average of the last row only feeds humMid for cpa; humout is replaced
            ' below by the latent balance.
            humout += ArrTube(nr, j).phumout * profile(j - 1)
            profSum += profile(j - 1)
        Next
        humout /= profSum
        Dim humMid As Double = (humin0 + humout) * 0.5
        CAirProp.maircp(humMid, cpa)
        ' cpa is divided by 1 + humMid, the same correction applied to va.
        cpa /= 1 + humMid
        mcpa = ma * cpa
        ' Sensible balance: q_sen = 4000, ma = 1.2 and mcpa = 1212 give a drop of about 3.30.
        tadb_out = tadb_in - q_sen / mcpa
        Dim taMid As Double = (tadb_in + tadb_out) * 0.5
        CAirProp.h2osthif(taMid, hf)
        CAirProp.h2ostp(taMid, psat)
        CAirProp.h2ohg(taMid, psat, hgv)
        hfg = hgv - hf
        ' Latent balance: q_lat = 1000, ma = 1.2 and hfg = 2450000 lower the humidity ratio by
        ' about 0.00034.
        humout = humin0 - q_lat / (ma * hfg)
        taoutav(nr) = tadb_out
        CAirProp.humid2(tadb_out, tawb_out, 101325.0#, humout, rh)
        AirOut.DB = tadb_out
        AirOut.WB = tawb_out
        AirOut.RH = rh
        q_senratio = q_sen / q_sum

        Dim taMean As Double = (tadb_in + tadb_out) / 2
        Dim humAv As Double = (humin0 + humout) / 2
        CAirProp.mairmu(taMean, 101325.0#, humAv, mu)
        ' Reynolds number from the mass velocity ma / amin, hydraulic diameter dh and viscosity
        ' mu.
        reAir = ma * dh / mu / amin
        faSum = 0
        For i As Integer = 1 To nr
            mdlCorr.fa_evap(nr, ifin(i), iwet, fp, reAir, fa)
            faSum += fa / nr
        Next
        CAirProp.mairv(taMean, 101325.0#, humAv, va)
        va /= 1 + humAv
        ' fpda times faSum times (rl / dh) times G squared times va / 2, with G = ma / amin; no
        ' parameter is named dpa here, so this sets the field.
        dpa = fpda * 0.5 * va / dh * (ma / amin) ^ 2 * rl * faSum
    End Sub

    ''' <summary>
    ''' Solves a refrigerant condenser like SimEvaR but without capillary or moisture: tubes take
    ''' only inlet air temperature from their Front and CondCalc does the tube step. It writes tliq,
    ''' pliq, hliq, xliq and ref, and refcharge.
    ''' </summary>
    Public Sub SimCondR(ByVal InitVal As Boolean, ByRef mr As Double, ByRef trin0 As Double, ByRef prin0 As Double, ByRef xrin0 As Double, ByRef qsum As Double, ByRef tliq As Double, ByRef pliq As Double, ByRef hliq As Double, ByRef xliq As Double, ByRef tadbout As Double, ByRef dpa As Double, ByRef ref As Double)

        Dim ichk As Integer
        Dim iDist As Integer
        Dim iMax As Integer
        Dim dPDist As Double
        Dim mass As Double

        mr_in = mr
        Dim RefIn As New State(prin0, trin0, xrin0)
        Inlet.trin = RefIn.T
        Inlet.prin = RefIn.P
        Inlet.xin = RefIn.X
        Inlet.enrin = RefIn.H

        If InitVal Then
            For i As Integer = 0 To nr + 1
                For j As Integer = 1 To nt
                    ArrTube(i, j).ptaout = tadb_in
                    ArrTube(i, j).ptain = tadb_in
                    ArrTube(i, j).ptrin = RefIn.T
                    ArrTube(i, j).ptrout = RefIn.T
                    ArrTube(i, j).pprin = RefIn.P
                    ArrTube(i, j).pprout = RefIn.P
                    ArrTube(i, j).pxin = RefIn.X
                    ArrTube(i, j).pxout = RefIn.X
                    ArrTube(i, j).penrin = RefIn.H
                    ArrTube(i, j).pq = 0
                    ArrTube(i, j).tmr = mr
                    ArrTube(i, j).Initialize()
                Next
            Next
        End If

        iDist = 0
        For ni As Integer = 1 To 50
            ichk = 0
            For Each pass As CPass In PassList
                For k As Integer = 0 To pass.TubeList.Count - 1
                    Dim tube As CTube = pass.TubeList(k)
                    If tube Is pass.TubeList(0) Then
                        ' Inlet feeding is detected by Position here rather than by identity with
                        ' Inlet.
                        If pass.PrevList()(0).Position = CPass.ePosition.Inlet Then
                            tube.ptrin = RefIn.T
                            tube.pprin = RefIn.P
                            tube.pxin = RefIn.X
                            tube.penrin = RefIn.H
                        Else
                            tube.pprin = 0
                            tube.penrin = 0
                            Dim sumRatio As Double = 0
                            For Each prev As CPass In pass.PrevList
                                Dim last As CTube = prev.Last()
                                tube.pprin += last.pprout * last.FlowRatio
                                tube.penrin += last.penrout * last.FlowRatio
                                sumRatio += last.FlowRatio
                            Next
                            tube.pprin /= sumRatio
                            tube.penrin /= sumRatio
                            mdlMain.CurRef.PHTX(tube.pprin, tube.penrin, tube.ptrin, tube.pxin)
                        End If
                    Else
                        Dim before As CTube = pass.TubeList(k - 1)
                        tube.ptrin = before.ptrout
                        tube.pprin = before.pprout
                        tube.pxin = before.pxout
                        tube.penrin = before.penrout
                    End If
                    tube.FlowRatio = pass.FlowRatio
                    tube.ptain = tube.Front.ptaout
                    ichk += tube.CondCalc()
                    With tube
                        Dim nanCount As Integer = 0
                        If Double.IsNaN(.ptrin) Then nanCount += 1
                        If Double.IsNaN(.ptrout) Then nanCount += 1
                        If Double.IsNaN(.pprin) Then nanCount += 1
                        If Double.IsNaN(.pprout) Then nanCount += 1
                        If Double.IsNaN(.pxin) Then nanCount += 1
                        If Double.IsNaN(.pxout) Then nanCount += 1
                        If Double.IsNaN(.ptaout) Then nanCount += 1
                        If Double.IsNaN(.pq) Then nanCount += 1
                        ' After a NaN result the tube's inlet values are set again from the same
                        ' sources, so the sweep can carry on from finite inputs; CondCalc's
                        ' outputs stay as produced.
                        If nanCount > 0 Then
                            If tube Is pass.First() Then
                                If pass.PrevList()(0).Position = CPass.ePosition.Inlet Then
                                    tube.ptrin = RefIn.T
                                    tube.pprin = RefIn.P
                                    tube.pxin = RefIn.X
                                    tube.penrin = RefIn.H
                                Else
                                    tube.pprin = 0
                                    tube.penrin = 0
                                    Dim sumRatio As Double = 0
                                    For Each prev As CPass In pass.PrevList
                                        Dim last As CTube = prev.Last()
                                        tube.pprin += last.pprout * last.FlowRatio
                                        tube.penrin += last.penrout * last.FlowRatio
                                        sumRatio += last.FlowRatio
                                    Next
                                    tube.pprin /= sumRatio
                                    tube.penrin /= sumRatio
                                    mdlMain.CurRef.PHTX(tube.pprin, tube.penrin, tube.ptrin, tube.pxin)
                                End If
                            Else
                                Dim before As CTube = pass.TubeList(k - 1)
                                tube.ptrin = before.ptrout
                                tube.pprin = before.pprout
                                tube.pxin = before.pxout
                                tube.penrin = before.penrout
                            End If
                        End If
                    End With
                Next
            Next

            For i As Integer = 1 To nr
                For j As Integer = 1 To nt
                    With ArrTube(i, j)
                        If .FlowRatio < 0.000001 Then
                            .ptain = .Front.ptaout
                            .ptaout = .Front.ptaout
                        End If
                    End With
                Next
            Next

            Dim msgs(4) As String
            msgs(0) = ""
            msgs(1) = "Condenser"
            msgs(2) = " ni = " & ni.ToString()
            msgs(3) = " ichk = " & ichk.ToString()
            ' Same forced-settle limits as SimEvaR, with 50 sweeps for nr = 4 and above once the
            ' 40-sweep rule for nr = 4 has not already fired.
            If nr = 1 And ni >= 5 Then ichk = 0
            If nr = 2 And ni >= 10 Then ichk = 0
            If nr = 3 And ni >= 20 Then ichk = 0
            If nr = 4 And ni >= 40 Then ichk = 0
            If nr >= 4 And ni >= 50 Then ichk = 0
            If ichk = 0 Then
                iMax = 150
                If Inlet.PostList.Count > 1 Then
                    dPDist = SimDistribution(iMax)
                Else
                    dPDist = 0
                End If
                If iDist >= 5 Or dPDist < mdlMain.Opt.LimitP Then
                    mdlMain.MsgList.Add(String.Format("Cond simulation complete, dP(Max-Min) = {0:0.0} Pa", dPDist))
                    Exit For
                End If
                iDist += 1
            End If
        Next

        Dim hsum As Double = 0
        Dim psum As Double = 0
        For Each pass As CPass In PassList
            If pass.PostList()(0).Position = CPass.ePosition.Outlet Then
                Dim last As CTube = pass.Last()
                hsum += last.penrout * last.FlowRatio
                psum += last.pprout * last.FlowRatio
            End If
        Next
        ' Liquid outlet state from the weighted pressure and enthalpy sums, which are averages
        ' only when the outlet ratios add up to 1.
        Dim LiqOut As New State(psum, hsum)
        tliq = LiqOut.T
        pliq = LiqOut.P
        xliq = LiqOut.X
        hliq = LiqOut.H

        Dim bendLen As Double = Math.PI / 2 * st
        Dim tubeVol As Double = aci * (w + bendLen + 0.02)
        Dim volSum As Double = 0
        ref = 0
        For Each pass As CPass In PassList
            For Each tube As CTube In pass.TubeList
                With tube
                    If .FlowRatio >= 0.000001 Then
                        ' A tube entering two-phase and leaving subcooled is split by alpha: alpha
                        ' = 0.3 and tubeVol = 0.00001 give 0.000003 counted from inlet quality to
                        ' 0 and 0.000007 as liquid.
                        If .alpha > 0 And .pxout <= 0 And .pxin < 1 And .pxin > 0 Then
                            mdlCorr.RefMass(.ptrin, .pprin, .pxin, .ptrout, .pprout, 0.0#, tubeVol * .alpha, mass)
                            ref += mass
                            mdlCorr.RefMass(.ptrin, .pprin, 0.0#, .ptrout, .pprout, 0.0#, tubeVol * (1 - .alpha), mass)
                            ref += mass
                        Else
                            mdlCorr.RefMass(.ptrin, .pprin, .pxin, .ptrout, .pprout, .pxout, tubeVol, mass)
                            If .pxout > 0 And .pxout < 1 Then
                                ref += mass
                            Else
                                ref += mass
                            End If
                            volSum += tubeVol
                        End If
                    End If
                End With
            Next
        Next
        ' refcharge holds ref scaled by a fixed factor, while the ByRef ref keeps the unscaled
        ' sum.
        refcharge = ref * 1.48
        If Double.IsNaN(ref) Then mdlMain.SimErr.AddErr("응축기 냉매량 계산중에 비체적 계산 오류가 발생했습니다." & vbCrLf & "냉매량 고정시 충진량이 많은지 검토 바랍니다.", Me)
    End Sub

    ''' <summary>
    ''' Solves a coil in which a liquid in the tubes gives heat to the air: blends only temperatures
    ''' between passes, calls CondWCalc, and afterwards cools the liquid and warms the air by q_sum.
    ''' It writes trout and the q, tadb_out, AirOut and dpa fields.
    ''' </summary>
    Public Sub SimCondW(ByVal InitVal As Boolean, ByRef mr As Double, ByRef trin As Double, ByRef qsum As Double, ByRef trout As Double)

        Dim mcpa As Double
        Dim cpa As Double
        Dim cpw As Double
        Dim fa As Double
        Dim faSum As Double
        Dim reAir As Double
        Dim mu As Double
        Dim va As Double
        Dim ichk As Integer
        Dim iDist As Integer

        mr_in = mr
        Inlet.trin = trin

        If InitVal Then
            For i As Integer = 0 To ArrTube.GetUpperBound(0)
                For j As Integer = 1 To ArrTube.GetUpperBound(1)
                    ArrTube(i, j).ptaout = tadb_in
                    ArrTube(i, j).ptain = tadb_in
                    ArrTube(i, j).ptrin = trin
                    ArrTube(i, j).ptrout = trin
                    ArrTube(i, j).pq = 0
                    ArrTube(i, j).tmr = mr
                    ArrTube(i, j).Initialize()
                Next
            Next
        End If

        iDist = 0
        For ni As Integer = 1 To 50
            ichk = 0
            For Each pass As CPass In PassList
                For k As Integer = 0 To pass.TubeList.Count - 1
                    Dim tube As CTube = pass.TubeList(k)
                    If tube Is pass.TubeList(0) Then
                        If pass.PrevList()(0).Position = CPass.ePosition.Inlet Then
                            tube.ptrin = trin
                        Else
                            tube.ptrin = 0
                            Dim sumRatio As Double = 0
                            For Each prev As CPass In pass.PrevList
                                Dim last As CTube = prev.Last()
                                tube.ptrin += last.ptrout * last.FlowRatio
                                sumRatio += last.FlowRatio
                            Next
                            ' Flow-weighted mean of the upstream outlet temperatures; zero total
                            ' flow gives NaN.
                            tube.ptrin /= sumRatio
                        End If
                    Else
                        Dim before As CTube = pass.TubeList(k - 1)
                        tube.ptrin = before.ptrout
                    End If
                    tube.FlowRatio = pass.FlowRatio
                    tube.ptain = tube.Front.ptaout
                    ichk += tube.CondWCalc()
                    With tube
                        Dim nanCount As Integer = 0
                        If Double.IsNaN(.ptrin) Then nanCount += 1
                        If Double.IsNaN(.ptrout) Then nanCount += 1
                        If Double.IsNaN(.pprin) Then nanCount += 1
                        If Double.IsNaN(.pprout) Then nanCount += 1
                        If Double.IsNaN(.pxin) Then nanCount += 1
                        If Double.IsNaN(.pxout) Then nanCount += 1
                        If Double.IsNaN(.ptaout) Then nanCount += 1
                        If Double.IsNaN(.pq) Then nanCount += 1
                        ' Only ptrin is set again after a NaN result.
                        If nanCount > 0 Then
                            If tube Is pass.First() Then
                                If pass.PrevList()(0).Position = CPass.ePosition.Inlet Then
                                    tube.ptrin = trin
                                Else
                                    tube.ptrin = 0
                                    Dim sumRatio As Double = 0
                                    For Each prev As CPass In pass.PrevList
                                        Dim last As CTube = prev.Last()
                                        tube.ptrin += last.ptrout * last.FlowRatio
                                        sumRatio += last.FlowRatio
                                    Next
                                    tube.ptrin /= sumRatio
                                End If
                            Else
                                Dim before As CTube = pass.TubeList(k - 1)
                                tube.ptrin = before.ptrout
                            End If
                        End If
                    End With
                Next
            Next

            For i As Integer = 1 To nr
                For j As Integer = 1 To nt
                    With ArrTube(i, j)
                        If .FlowRatio < 0.000001 Then
                            .ptain = .Front.ptaout
                            .ptaout = .Front.ptaout
                        End If
                    End With
                Next
            Next

            Dim msgs(4) As String
            msgs(0) = ""
            msgs(1) = "Condenser"
            msgs(2) = " ni = " & ni.ToString()
            msgs(3) = " ichk = " & ichk.ToString()
            If nr = 1 And ni >= 5 Then ichk = 0
            If nr = 2 And ni >= 10 Then ichk = 0
            If nr = 3 And ni >= 20 Then ichk = 0
            If nr = 4 And ni >= 40 Then ichk = 0
            If nr >= 4 And ni >= 50 Then ichk = 0
            If ichk = 0 Then
                Exit For
            End If
        Next

        q_sum = 0
        For Each pass As CPass In PassList
            For Each tube As CTube In pass.TubeList
                If tube.FlowRatio > 0 Then q_sum += tube.pq
            Next
        Next

        CAirProp.h2ocpif(trin, cpw)
        ' Liquid falls by q_sum / (cp mr); cp is taken again at the mean temperature and trout
        ' recomputed once.
        trout = trin - q_sum / cpw / mr
        Dim twMid As Double = (trin + trout) * 0.5
        CAirProp.h2ocpif(twMid, cpw)
        trout = trin - q_sum / cpw / mr

        ' No moisture changes, so cpa and the air properties use inlet humidity.
        CAirProp.maircp(humin0, cpa)
        cpa /= 1 + humin0
        mcpa = ma * cpa
        tadb_out = tadb_in + q_sum / mcpa
        taoutav(nr) = tadb_out
        Dim taMid As Double = 0.5 * (tadb_in + tadb_out)
        CAirProp.mairmu(taMid, 101325.0#, humin0, mu)
        reAir = ma * dh / mu / amin
        faSum = 0
        For i As Integer = 1 To nr
            ' Each loop pass uses ifin(1), so faSum equals a single fa.
            mdlCorr.fa_cond(nr, ifin(1), iwet, fp, reAir, fa)
            faSum += fa / nr
        Next
        CAirProp.mairv(taMid, 101325.0#, humin0, va)
        ' Multiplying by humx0 divides by 1 + humin0, the same form as the evaporator's division
        ' by 1 + humAv.
        va *= humx0
        dpa = fpda * 0.5 * va / dh * (ma / amin) ^ 2 * rl * faSum
        AirOut.DB = tadb_out
        CAirProp.humid2(tadb_out, tawb_out, 101325.0#, humin0, rh)
        AirOut.WB = tawb_out
        AirOut.RH = rh
        q_sen = q_sum
        q_lat = 0
        q_senratio = 1
    End Sub

    ''' <summary>
    ''' Recomputes the air-side results from the tube states left by the last Sim call, picking the
    ''' condenser or evaporator balance by CalcMode; the liquid or refrigerant outlet state is not
    ''' touched. The evaporator branch also sets Dehumid and averages outlet humidity with profile2D
    ''' and each tube's per-division values.
    ''' </summary>
    Public Sub FinalCalc()

        Dim mcpa As Double
        Dim cpa As Double
        Dim fa As Double
        Dim faSum As Double
        Dim reAir As Double
        Dim taMid As Double
        Dim mu As Double
        Dim va As Double
        Dim hf As Double
        Dim hgv As Double
        Dim hfg As Double
        Dim psat As Double

        ' Same balance as the end of SimCondW: no latent heat, sensible ratio 1.
        If CalcMode = enumCalcMode.CondMode Then
            q_sum = 0
            For Each pass As CPass In PassList
                For Each tube As CTube In pass.TubeList
                    If tube.FlowRatio > 0 Then q_sum += tube.pq
                Next
            Next
            CAirProp.maircp(humin0, cpa)
            cpa /= 1 + humin0
            mcpa = ma * cpa
            tadb_out = tadb_in + q_sum / mcpa
            taoutav(nr) = tadb_out
            taMid = 0.5 * (tadb_in + tadb_out)
            CAirProp.mairmu(taMid, 101325.0#, humin0, mu)
            reAir = ma * dh / mu / amin
            faSum = 0
            For i As Integer = 1 To nr
                mdlCorr.fa_cond(nr, ifin(1), iwet, fp, reAir, fa)
                faSum += fa / nr
            Next
            CAirProp.mairv(taMid, 101325.0#, humin0, va)
            va *= humx0
            dpa = fpda * 0.5 * va / dh * (ma / amin) ^ 2 * rl * faSum
            AirOut.DB = tadb_out
            CAirProp.humid2(tadb_out, tawb_out, 101325.0#, humin0, rh)
            AirOut.WB = tawb_out
            AirOut.RH = rh
            q_sen = q_sum
            q_lat = 0
            q_senratio = 1
        Else
            q_sum = 0
            q_lat = 0
            For Each pass As CPass In PassList
                For Each tube As CTube In pass.TubeList
                    If tube.FlowRatio > 0 Then
                        q_sum += tube.pq
                        q_lat += tube.pqlat
                    End If
                Next
            Next
            q_sen = q_sum - q_lat

            Dim humout As Double = 0
            Dim profSum As Double = 0
            For y As Integer = 0 To nt - 1
                For x As Integer = 0 To DivCount - 1
                    ' The last row, nr, is read for the outlet humidity. Only DivCount columns are
                    ' summed, so DivCount must be 1 to 10 to stay inside profile2D.
                    humout += ArrTube(nr, y + 1).GetHumout()(x) * profile2D(y, x)
                    profSum += profile2D(y, x)
                Next
            Next
            ' This weighted mean, for example weights 1 and 3 on values 0.009 and 0.010 giving
            ' 0.00975, only feeds humMid; humout is replaced below by the latent balance.
            humout /= profSum
            Dim humMid As Double = (humin0 + humout) * 0.5
            CAirProp.maircp(humMid, cpa)
            cpa /= 1 + humMid
            mcpa = ma * cpa
            tadb_out = tadb_in - q_sen / mcpa
            Dim twMid As Double = (tadb_in + tadb_out) * 0.5
            CAirProp.h2osthif(twMid, hf)
            CAirProp.h2ostp(twMid, psat)
            CAirProp.h2ohg(twMid, psat, hgv)
            hfg = hgv - hf
            humout = humin0 - q_lat / (ma * hfg)
            taoutav(nr) = tadb_out
            CAirProp.humid2(tadb_out, tawb_out, 101325.0#, humout, rh)
            AirOut.DB = tadb_out
            AirOut.WB = tawb_out
            AirOut.RH = rh
            q_senratio = q_sen / q_sum
            ' Moisture removed per unit time: ma = 1.2 and a humidity drop of 0.00034 give about
            ' 0.00041.
            Dehumid = ma * (humin0 - humout)

            taMid = (tadb_in + tadb_out) / 2
            Dim humAv As Double = (humin0 + humout) / 2
            CAirProp.mairmu(taMid, 101325.0#, humAv, mu)
            reAir = ma * dh / mu / amin
            faSum = 0
            For i As Integer = 1 To nr
                mdlCorr.fa_evap(nr, ifin(i), iwet, fp, reAir, fa)
                faSum += fa / nr
            Next
            CAirProp.mairv(taMid, 101325.0#, humAv, va)
            va /= 1 + humAv
            dpa = fpda * 0.5 * va / dh * (ma / amin) ^ 2 * rl * faSum
        End If
    End Sub

    Public Overridable Sub SoapXmlSave(ByVal filename As String, Optional ByVal ShowMsg As Boolean = False)

    End Sub

    Public Shared Function SoapXmlRead(ByVal filename As String, Optional ByVal ShowMsg As Boolean = False) As CHx

        Return Nothing
    End Function

End Class
