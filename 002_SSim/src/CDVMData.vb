''' <summary>
''' The measured DVM system: outdoor modules, indoor units and connecting pipes, with the averages
''' and refrigerant totals the result panels show. Charges are in kg, pressures in kgf/cm2g.
''' </summary>
Public Class CDVMData
    Public OdCount, IDCount As Integer
    Public MdlList(3) As CModule
    Public IdList As New List(Of CIdUnit)
    Public PipeList As New List(Of CPipeGroup)

    Public SetRefCharge, RefCharge, RefRatio, RefDOESim, RefChargePipe, RefChargeIndoor As New Channel
    Public TotalLiquid, TotalSc, PdAve, PsAve, TdAve, TsAve As New Channel
    Public OilReturnTime, DefrostTime1, DefrostTime2, OilBalanceTime, Capa, TargetPres, RunMode, RunCapaSource As New Channel

    ''' <summary>
    ''' Runs the module and indoor calculations, averages the module readings, and totals the
    ''' charges the simulation left in the modules, pipes and indoor units: RefCharge is their sum,
    ''' RefRatio is 100 * RefCharge / SetRefCharge [%], RefDOESim the mean of the modules' SimDOE [%].
    ''' </summary>
    Public Sub Calc()
        Dim pd, ps, td, ts, sc, tl, doe, mdl As Double
        For i As Integer = 0 To OdCount - 1
            With MdlList(i)
                .Calc()
                pd += .Pdis.value
                ps += .Psuc.value
                td += .Td1.value
                ts += .Tsuction.value
                sc += .Tsc.value
                tl += .Tliquid.value
                doe += .SimDOE.value
                mdl += .RefCharge.value
            End With
        Next
        For Each id As CIdUnit In IdList
            id.Calc()
        Next
        PdAve.value = pd / OdCount
        PsAve.value = ps / OdCount
        TdAve.value = td / OdCount
        TsAve.value = ts / OdCount
        TotalSc.value = sc / OdCount
        TotalLiquid.value = tl / OdCount
        RefDOESim.value = doe / OdCount
        RefCharge.value = mdl + RefChargePipe.value + RefChargeIndoor.value
        RefRatio.value = 100 * RefCharge.value / SetRefCharge.value
    End Sub
End Class
