Imports System.ComponentModel

''' <summary>
''' Estimates the refrigerant in the measured system on a background worker. Each module's condenser
''' (CHxSim) is simulated from the discharge state and the outdoor air, with the mass flow searched
''' until the outlet subcooling matches the measured one (Tsc); the other nodes of the module, the
''' connecting pipes and the indoor units take their charge from their volume and the measured
''' states. SimulCompleted is raised where RunAsync was called (the UI thread) once the channels of
''' the CDVMData hold the result; a failed run raises nothing and leaves its error in SimErr.
''' </summary>
Public Class CCondSim
    Public Name As String
    Private dvm As CDVMData
    Private WithEvents Worker As New BackgroundWorker With {.WorkerReportsProgress = True}

    Public Event SimulCompleted(ByVal sender As Object, ByVal dvm As CDVMData)

    Public Sub New(ByVal dvm As CDVMData, ByVal name As String)
        Me.dvm = dvm
        Me.Name = name
    End Sub

    Public Sub RunAsync()
        If Not Worker.IsBusy Then Worker.RunWorkerAsync()
    End Sub

    Private Sub Worker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles Worker.DoWork
        SimErr.ClearAll()
        SimErr.pWorker = Worker
        For i As Integer = 0 To dvm.OdCount - 1
            Dim md As CModule = dvm.MdlList(i)
            Dim node As CXNode = md.GetXnode()
            If node Is Nothing Then Continue For
            If md.GetCond() IsNot Nothing Then md.RefChargeCond.value = SimCond(md, md.GetCond())
            Dim sum As Double = 0
            For Each n As CXNode In node.Nodes
                n.RefCharge = n.RefCalc(md.PresPosition(n.PresIndex), md.TempPosition(n.TempIndex))
                sum += n.RefCharge
            Next
            md.RefCharge.value = sum
            md.SimDOE.value = 100 * sum / node.SetRefCharge
        Next
        Dim pipe, indoor, v As Double
        For Each pg As CPipeGroup In dvm.PipeList
            For Each a As CXNode In pg.Item.Nodes
                If a.IsGas Then
                    CurRef.VG(dvm.TsAve.value + 273.15, (dvm.PsAve.value + 1.0332) * 98066.1358019849, v)
                Else
                    CurRef.VF(dvm.TotalLiquid.value + 273.15, v)
                End If
                a.RefCharge = a.volume / v / 1000
                pipe += a.RefCharge
            Next
        Next
        For Each id As CIdUnit In dvm.IdList
            id.RefCharge.value = Charge(id.Item, dvm.PsAve.value, id.Tevapin.value)
            indoor += id.RefCharge.value
        Next
        dvm.RefChargePipe.value = pipe
        dvm.RefChargeIndoor.value = indoor
        dvm.Calc()
    End Sub

    Private Sub Worker_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles Worker.RunWorkerCompleted
        If e.Error Is Nothing Then RaiseEvent SimulCompleted(Me, dvm)
    End Sub

    ''' <summary>
    ''' Charge of a node and everything under it at gauge pressure p and temperature t [degC].
    ''' </summary>
    Private Shared Function Charge(ByVal n As CXNode, ByVal p As Double, ByVal t As Double) As Double
        Dim sum As Double = n.RefCalc(p, t)
        For Each c As CXNode In n.Nodes
            sum += Charge(c, p, t)
        Next
        n.RefCharge = sum
        Return sum
    End Function

    ''' <summary>
    ''' Condenser charge [kg]. The first guess of the mass flow is the compressors' swept volume
    ''' (Displacement [cc] per turn at Hz) filled with suction gas; the search bisects within a
    ''' factor of four of it until the charge moves less than Opt.limit_RefCharge.
    ''' </summary>
    Private Function SimCond(ByVal md As CModule, ByVal hx As CHxSim) As Double
        Dim vs, mr, ref As Double
        CurRef.VG(md.Tsuction.value + 273.15, (md.Psuc.value + 1.0332) * 98066.1358019849, vs)
        For k As Integer = 0 To md.CompList.Count - 1
            mr += md.CompList(k).Displacement * 0.000001 * md.Hz(k).value / vs
        Next
        Dim lo As Double = mr / 4, hi As Double = mr * 4
        Dim rin As New State((md.Pdis.value + 1.0332) * 98066.1358019849, md.Td1.value + 273.15, 1), rout As State
        With hx.HX.AirIn
            .WB += md.Db.value + 273.15 - .DB
            .DB = md.Db.value + 273.15
        End With
        For n As Integer = 1 To Opt.Max_Iter
            mr = Math.Sqrt(lo * hi)
            hx.Calc(mr, rin, rout)
            If rout.SubCool > md.Tsc.value Then lo = mr Else hi = mr
            If Math.Abs(hx.RefCharge - ref) < Opt.limit_RefCharge Then Exit For
            ref = hx.RefCharge
        Next
        Return hx.RefCharge
    End Function
End Class
