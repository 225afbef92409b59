Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports SSim
Imports Xunit

Public Class SSimTests
    ''' <summary>
    ''' Used to reach frmRef's private DBLoading, _result and CondSim_SimulCompleted.
    ''' </summary>
    Private Shared ReadOnly Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    ''' <summary>
    ''' The "ref" folder beside the test assembly holds CycleDB.cxr and fin.xml.
    ''' </summary>
    Private Shared ReadOnly RefDir As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(SSimTests).Assembly.Location), "ref")

    <Fact>
    Public Sub CalcTotalsTheChargesAndTheRatio()
        ' Worked totals: module charges 2 + 3, plus pipe 1.5 and indoor 0.5, give 7 kg. 100 * 7 /
        ' 8 is 87.5 %, SimDOE (40 + 50) / 2 is 45 and Pdis (26 + 28) / 2 is 27.
        Dim dvm As New CDVMData With {.OdCount = 2}
        For i As Integer = 0 To 1
            dvm.MdlList(i) = New CModule
            dvm.MdlList(i).Pdis.value = 26 + 2 * i
            dvm.MdlList(i).RefCharge.value = 2 + i
            dvm.MdlList(i).SimDOE.value = 40 + 10 * i
        Next
        dvm.RefChargePipe.value = 1.5
        dvm.RefChargeIndoor.value = 0.5
        dvm.SetRefCharge.value = 8
        dvm.Calc()
        Assert.Equal(7, dvm.RefCharge.value, 9)
        Assert.Equal(87.5, dvm.RefRatio.value, 9)
        Assert.Equal(45, dvm.RefDOESim.value, 9)
        Assert.Equal(27, dvm.PdAve.value, 9)
    End Sub

    <Fact>
    Public Sub SimulationOfTheShippedUnitHoldsMoreChargeWithMoreSubcooling()
        Dim frm As New frmRef With {.dvmDB = CXrDB.Load(IO.Path.Combine(RefDir, "CycleDB.cxr"))}
        CorrelationLoad(IO.Path.Combine(RefDir, "fin.xml"))
        frm.ConnPipe = New CXNode("Connecting Pipe", enmItemType.TypePipeGroup)
        Dim md As New CModule With {.ProjectCode = 81, .DbCode = "DB00-010005"}
        md.Pdis.value = 28
        md.Psuc.value = 9
        md.Tsuction.value = 12
        md.Db.value = 35
        md.Td1.value = 75
        md.Hz(0).value = 60
        frm.dvmData.MdlList(0) = md
        frm.dvmData.OdCount = 1
        ' Invoked only after module 0 and OdCount are set.
        GetType(frmRef).GetMethod("DBLoading", Flags).Invoke(frm, Nothing)
        ' Lowering Tliquid from 40 to 36 at the same discharge pressure raises the measured
        ' subcooling by 4 K, so the searched condenser must hold more charge.
        Dim normal As Double = Simulate(frm, 40), more As Double = Simulate(frm, 36)
        Assert.InRange(normal, 1, 10)
        Assert.True(more > normal, String.Format("{0} kg at 4 K more subcooling, {1} kg before", more, normal))
    End Sub

    Private Shared Function Simulate(ByVal frm As frmRef, ByVal tliquid As Double) As Double
        Dim done As New ManualResetEvent(False)
        ' Stays -1 if the run fails, since CCondSim then raises nothing, or if 120 s pass first.
        Dim charge As Double = -1
        Dim handler As CCondSim.SimulCompletedEventHandler = Sub(s, dvm)
                                                                charge = dvm.MdlList(0).RefChargeCond.value
                                                                done.Set()
                                                            End Sub
        frm.dvmData.MdlList(0).Tliquid.value = tliquid
        frm.dvmData.Calc()
        AddHandler frm.CondSim.SimulCompleted, handler
        frm.CondSim.RunAsync()
        Dim waited As New Diagnostics.Stopwatch
        waited.Start()
        ' DoEvents pumps messages so a completion delivered to this thread can run while waiting.
        While Not done.WaitOne(20) AndAlso waited.Elapsed.TotalSeconds < 120
            Application.DoEvents()
        End While
        ' Detached so the second Simulate call does not also fire the first handler.
        RemoveHandler frm.CondSim.SimulCompleted, handler
        Return charge
    End Function

    ''' <summary>
    ''' The cases sit on the band edges: 60 is normal, 60.1 excessive and 41.9 insufficient.
    ''' </summary>
    <Theory>
    <InlineData(41.9, enmResult.Insufficient)>
    <InlineData(60, enmResult.Normal)>
    <InlineData(60.1, enmResult.Excessive)>
    Public Sub VerdictFollowsTheSimulatedBand(ByVal doe As Double, ByVal expected As enmResult)
        Dim frm As New frmRef
        frm.dvmData.MdlList(0) = New CModule
        frm.dvmData.MdlList(0).SimDOE.value = doe
        frm.dvmData.OdCount = 1
        ' Preset before calling the private completion handler directly, without running a
        ' simulation.
        GetType(frmRef).GetField("_result", Flags).SetValue(frm, "정상완료")
        GetType(frmRef).GetMethod("CondSim_SimulCompleted", Flags).Invoke(frm, {Nothing, frm.dvmData})
        Assert.Equal(expected, frm.Result)
    End Sub
End Class
