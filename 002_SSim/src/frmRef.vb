' Runs a refrigerant-amount check for an outdoor system and judges its result. A timer polls the
' main outdoor unit for the check's step and result. When data is imported, readings become
' CModule and CIdUnit entries in dvmData. DBLoading then links each entry to cycle-database nodes
' and sums the set refrigerant charge, and the CCondSim simulation starts. SimulCompleted
' classifies the outcome, and Display sends it to whichever result panel chkPipe selects. The
' Emulator flag replaces device reads with random values and spinner inputs.
Imports TalbeNia.[Shared]
Imports TalbeNia.Service

Public Class frmRef

    ''' <summary>
    ''' When True, measurements come from GetMeas and the NumericUpDown spinners instead of the
    ''' devices, and the emulator-only panel and pipe controls are shown.
    ''' </summary>
    Dim Emulator As Boolean = False

    ''' <summary>
    ''' Per-user folder for the saved options and pipe tree; frmRef_Load recomputes it, and both
    ''' load and closing create it if it does not exist.
    ''' </summary>
    Dim MyDocuments As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\S-NET pro\Ref\"
    Dim RefPath As String = MyDocuments + "Connecting Pipe.xml"
    Dim OptPath As String = MyDocuments + "Option.xml"
    ''' <summary>
    ''' Timer1_Tick and CondSim_SimulCompleted write these strings and Result reads them back, so
    ''' the literals must match exactly in all three places.
    ''' </summary>
    Dim _result As String = "미실시"
    Dim _judgement As String = "계산전"

    Public WithEvents CondSim As CCondSim

    ''' <summary>
    ''' The judgement is read only when the check finished normally. For example, result 1 with a
    ''' simulation below the low limit gives Insufficient. The string written for result 3 matches
    ''' no case, so it returns NotCalculated, as does any other unmatched text.
    ''' </summary>
    Public ReadOnly Property Result As enmResult
        Get
            Dim rtn As enmResult = enmResult.NotCalculated

            Select Case _result
                Case "정상완료"
                    Select Case _judgement
                        Case "계산전"
                            rtn = enmResult.NotCalculated
                        Case "부족"
                            rtn = enmResult.Insufficient
                        Case "적정"
                            rtn = enmResult.Normal
                        Case "과다"
                            rtn = enmResult.Excessive
                    End Select

                Case "미실시"
                    rtn = enmResult.NotExcuted
                Case "판정불가"
                    rtn = enmResult.Indeterminate
            End Select

            Return rtn
        End Get
    End Property

    ''' <summary>
    ''' The shared model: GetParameter or GetMeas fills it, DBLoading links it to nodes, and
    ''' CCondSim receives it. It is created once, so each import overwrites its lists and counts in
    ''' place.
    ''' </summary>
    Public dvmData As New CDVMData
    ''' <summary>
    ''' Full cycle database loaded at form load; DBLoading searches its root nodes by DbCode for
    ''' outdoor modules and by IDValue for indoor units.
    ''' </summary>
    Public dvmDB As CXrDB
    ''' <summary>
    ''' Rebuilt on every DBLoading and holds only the nodes in use: the connecting pipe, each
    ''' matched outdoor node and one node per indoor unit.
    ''' </summary>
    Public CurDB As CXrDB
    ''' <summary>
    ''' Pipe tree loaded from the user's saved file or the application default, edited through
    ''' dlgPipe and saved on closing.
    ''' </summary>
    Public ConnPipe As CXNode

    ''' <summary>
    ''' Copies imported readings into dvmData and starts the simulation. Given Nothing, it
    ''' recalculates from whatever dvmData already holds. Readings are paired with device units by
    ''' index, so the arrays must follow the order FindDeviceUnits returns and be at least as long.
    ''' </summary>
    Public Sub GetParameter(refParameter As TalbeNia.[Shared].RefrigerantResult)

        Me.btnEEPData.Enabled = True

        If refParameter Is Nothing Then
            If Emulator Then GetMeas()
            DBLoading()
            dvmData.Calc()
            CondSim.RunAsync()
            Exit Sub
        End If


        Dim iduPrdModelCode As Integer
        Dim iduOptModelCode As Integer
        ' Loop counts come from the live device lists rather than from the readings arrays.
        Dim idulist = ServiceManager.DeviceUnitService.FindDeviceUnits(NASA.NAddress.AddressClass.Indoor)
        Dim odulist = ServiceManager.DeviceUnitService.FindDeviceUnits(NASA.NAddress.AddressClass.Outdoor)
        Dim iduCnt, oduCnt As Integer

        iduCnt = idulist.Count
        oduCnt = odulist.Count

        Dim idudatas() As IndoorRefrigerantData
        Dim oduDatas() As OutdoorRefrigerantData
        idudatas = refParameter._indoorData
        oduDatas = refParameter._outdata


        If oduDatas IsNot Nothing Then

            Dim mn As CModule
            Dim DbCode As String
            Dim DbCodeTemp() As String
            ' Resetting OdCount makes this import overwrite MdlList from slot 0. DBLoading reads
            ' only the first OdCount slots.
            dvmData.OdCount = 0

            For i As Integer = 0 To oduCnt - 1
                Dim oduData As OutdoorRefrigerantData = oduDatas(i)
                Dim oduDatass As Dictionary(Of String, DataEntity) = odulist(i).DataEntities

                ' A unit's own EEPROM db code is preferred; if the unit lacks that entry, the main
                ' outdoor unit's code is used instead.
                DbCode = PresentTextData(oduDatass, "STR_ad_dbcode_eeprom")
                If DbCode Is Nothing Then
                    DbCode = PresentTextData(TalbeNia.Service.ServiceManager.DeviceUnitService.GetOutdoorMain.DataEntities, "STR_ad_dbcode_eeprom")
                End If

                ' Only the text before the first space is kept, so "AB12 x" becomes "AB12".
                ' DBLoading compares this with each database node's DBCode.
                DbCodeTemp = DbCode.Split(" "c)
                DbCode = DbCodeTemp(0)

                mn = New CModule With {.ProjectCode = 81, .DbCode = DbCode}
                dvmData.MdlList(dvmData.OdCount) = mn
                dvmData.OdCount += 1

                ' Only pressures, temperatures and the first two compressor frequencies are copied
                ' from the import; the module's other values are not set here.
                mn.Pdis.value = oduData.Pd
                mn.Psuc.value = oduData.Ps

                mn.Tsuction.value = oduData.Ts
                mn.Tcondout.value = oduData.Tcondout
                mn.Db.value = oduData.Tdb
                mn.Tliquid.value = oduData.Tliquid
                mn.Td1.value = oduData.Td1
                mn.Td2.value = oduData.Td2
                mn.Hz(0).value = oduData.Hz1
                mn.Hz(1).value = oduData.Hz2
            Next

        End If



        ' The indoor list is cleared even when no indoor readings arrive, which leaves DBLoading
        ' with no indoor units in that case.
        Me.dvmData.IdList.Clear()

        If idudatas IsNot Nothing Then

            Dim id As CIdUnit
            Dim iduData As IndoorRefrigerantData

            dvmData.IDCount = 0

            For i As Integer = 0 To iduCnt - 1

                iduData = idudatas(i)
                Dim Idata As Dictionary(Of String, DataEntity) = idulist(i).DataEntities

                ' NumericValue gives -999 for a missing entry, and that value goes straight into
                ' ProjectCode or OptionCode.
                iduPrdModelCode = NumericValue(Idata, "VAR_in_model_information")

                iduOptModelCode = NumericValue(Idata, "VAR_in_refrigerant_id")

                id = Nothing

                ' If the constructor rejects the read codes, fixed codes 51 and 9025 are used so
                ' the unit is still added. Unit numbers start at 1 and follow IDCount.
                Try
                    id = New CIdUnit(Me.dvmData.IDCount + 1) With {.ProjectCode = iduPrdModelCode, .OptionCode = iduOptModelCode}
                Catch ex As Exception
                    id = New CIdUnit(Me.dvmData.IDCount + 1) With {.ProjectCode = 51, .OptionCode = 9025}
                End Try

                If Not id Is Nothing Then

                    id.TDb.value = iduData.Tdb
                    id.Tevapin.value = iduData.Tevapin
                    id.Tevapout.value = iduData.Tevapout

                End If

                ' Within this loop IDCount and IdList grow together, one per connected indoor
                ' unit.
                dvmData.IDCount += 1
                dvmData.IdList.Add(id)

            Next

        End If

        ' In emulator mode, random values overwrite the copied readings. DBLoading then runs
        ' before Calc so modules have their nodes and CondSim exists by the time RunAsync is
        ' called.
        If Emulator Then GetMeas()
        DBLoading()
        dvmData.Calc()
        CondSim.RunAsync()

    End Sub

    ''' <summary>
    ''' Starts an import. In emulator mode it fills random data and simulates at once. Otherwise it
    ''' requests refrigerant-cycle backup data, and progress events arrive at ServiceGetFeedback. On
    ''' Error Resume Next skips a failing step and runs the rest, so the button is still disabled.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles btnEEPData.Click
        On Error Resume Next
        If Emulator Then
            GetMeas()
            DBLoading()
            dvmData.Calc()
            CondSim.RunAsync()

        Else
            Dim historyService As OutdoorEepromHistoryService = New OutdoorEepromHistoryService
            AddHandler historyService.ProgressChanged, AddressOf ServiceGetFeedback
            historyService.RequestOutdoorBackupData(EepromHistoryOperation.RefrigerantCycle)
        End If
        Me.btnEEPData.Enabled = False
    End Sub

    ''' <summary>
    ''' ProgressPercentage -1 marks completion: UserState is then an ArrayList whose items 0 and 1
    ''' are the outdoor and indoor table lists. Any other value is shown on the disabled button, for
    ''' example 40 shows "40%".
    ''' </summary>
    Private Sub ServiceGetFeedback(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        If e.ProgressPercentage = -1 Then
            Dim odo As List(Of EepromHistoryDataSet.EepromOutdoorDataTable) = DirectCast(e.UserState, ArrayList)(0)
            Dim idu As List(Of EepromHistoryDataSet.EepromIndoorDataTable) = DirectCast(e.UserState, ArrayList)(1)
            GetParameter(New TalbeNia.[Shared].RefrigerantResult(odo, idu))
            Me.btnEEPData.Enabled = True
            ' The UI culture is read again here before the button's caption is restored.
            language = System.Threading.Thread.CurrentThread.CurrentUICulture
            If language.TwoLetterISOLanguageName = "ko" Then
                Me.btnEEPData.Text = "데이터 불러오기"

            Else
                Me.btnEEPData.Text = "Data Import"

            End If
        Else
            Me.btnEEPData.Enabled = False
            Me.btnEEPData.Text = e.ProgressPercentage.ToString & "%"
        End If
    End Sub

    ''' <summary>
    ''' Returns the entry's TextValue, or Nothing when the key is absent, which lets GetParameter
    ''' fall back to the main outdoor unit.
    ''' </summary>
    Private Function PresentTextData(ByVal datas As Dictionary(Of String, DataEntity), ByVal ID As String) As Object
        Dim ecode As DataEntity = Nothing

        datas.TryGetValue(ID, ecode)

        If ecode Is Nothing Then
            Return Nothing
        Else

            Return ecode.TextValue

        End If
    End Function

    ''' <summary>
    ''' Returns -999 instead of throwing when the key is absent; callers use that value unchanged.
    ''' </summary>
    Private Function NumericValue(ByVal datas As Dictionary(Of String, DataEntity), ByVal ID As String) As Double

        Dim ecode As DataEntity = Nothing

        datas.TryGetValue(ID, ecode)

        If ecode Is Nothing Then
            Return -999
        Else

            Return ecode.NumericValue

        End If
    End Function

    ''' <summary>
    ''' Writes fixed or random values into the totals, every module in MdlList and every indoor unit
    ''' in IdList. Rnd gives a value from 0 up to but not including 1, so 20 + Rnd() lies in [20,
    ''' 21). It only sets values on entries already in the lists.
    ''' </summary>
    Private Sub GetMeas()


        With dvmData
            .RefRatio.value = 20 + Rnd()
            .TotalLiquid.value = 31 + Rnd()
            .TotalSc.value = 7 + Rnd()
            .PdAve.value = 21 + Rnd()
            .PsAve.value = 22 + Rnd()
            .TdAve.value = 23 + Rnd()
            .TsAve.value = 24 + Rnd()
            .OilReturnTime.value = 25 + Rnd()
            .DefrostTime1.value = 26 + Rnd()
            .DefrostTime2.value = 27 + Rnd()
            .OilBalanceTime.value = 28 + Rnd()
            .Capa.value = 29 + Rnd()
            .TargetPres.value = 30 + Rnd()

            .RunMode.value = 1
            .RunCapaSource.value = 1

        End With

        For Each md As CModule In dvmData.MdlList
            With md
                .RunStatus.value = 1
                .RefCode.value = 4
                .DefrostStep.value = 5
                .Capacity.value = 6 + Rnd()
                .Db.value = 26
                .Pdis.value = 27.1 + Rnd()
                .Psuc.value = 9
                .Hz(0).value = 60
                .Hz(1).value = 0
                .Hz(2).value = 0
                .Td1.value = 72
                .Td2.value = 72
                .Td3.value = 82
                .ct1.value = 16
                .ct2.value = 17
                .ct3.value = 18
                .Ttop1.value = 19 + Rnd()
                .Ttop2.value = 20 + Rnd()
                .Ttop3.value = 21 + Rnd()
                .Tipm1.value = 22 + Rnd()
                .Tipm2.value = 23 + Rnd()
                .Tdsh1.value = 24 + Rnd()
                .Tdsh2.value = 25 + Rnd()
                .EEV1.value = 26 + Rnd()
                .EEV2.value = 27 + Rnd()
                .ESCEEV.value = 28 + Rnd()
                .HREEV.value = 29 + Rnd()
                .FanStep.value = 30 + Rnd()
                .EVI_IN.value = 31 + Rnd()
                .EVI_OUT.value = 32 + Rnd()
                .Freq_지시1.value = 33 + Rnd()
                .Freq_목표1.value = 34 + Rnd()
                .Freq_현재1.value = 35 + Rnd()
                .Freq_지시2.value = 36 + Rnd()
                .Freq_목표2.value = 37 + Rnd()
                .Freq_현재2.value = 38 + Rnd()

                .Tsuction.value = 27 + Rnd()
                .Tcondmid.value = 42 + Rnd()
                .Tcondout.value = 38 + Rnd()
                .Tliquid.value = 38
                .Toil.value = 47 + Rnd()
                .Tbalance.value = 48 + Rnd()
                .CompRatio.value = 49 + Rnd()
                .IsConverse.value = 50 + Rnd()
                .Interval.value = 51 + Rnd()
                .IsARV.value = 1
                .IsRefChaging.value = 1
                .bhCompRatio.value = 1
                .bhPdis.value = 1
                .bhPsuc.value = 1
                .bhTdis.value = 1
                .bhIPM.value = 1
                .bhFrost.value = 1
                .bhTotalCurrent.value = 1
                .bhMaxCurrent.value = 1
                .bhDSH.value = 1
            End With

        Next

        For Each id As CIdUnit In dvmData.IdList

            With id
                .RequestCapa.value = 7.5
                .TSetDb.value = 24
                .TDb.value = 25 + Rnd()
                .Tevapin.value = 10 + Rnd()
                .Tevapout.value = 17 + Rnd()
                .Tsh.value = 7 + Rnd()
                .AirDirection.value = 1
                .FanSpeed.value = 2
                .EEVStep.value = 123
                .IsRun.value = 1
                .IsOverload.value = 0
                .IsAuto.value = 0
                .IsDefrost.value = 0
                .IsAirflow.value = 0
                .IsDehum.value = 0
                .IsCooling.value = 0
                .IsHeating.value = 0

            End With

        Next

    End Sub

    ''' <summary>
    ''' Builds CurDB and sums the set refrigerant charge over it. Every node it touches gets a new
    ''' Channel if it has none. On Error Resume Next skips any failing step, so CurDB may be only
    ''' partly built.
    ''' </summary>
    Private Sub DBLoading()
        On Error Resume Next

        CurDB = New CXrDB()

        If ConnPipe.Ch Is Nothing Then ConnPipe.Ch = New Channel
        For Each pipe As CXNode In ConnPipe.Nodes
            If pipe.Ch Is Nothing Then pipe.Ch = New Channel
        Next

        CurDB.root.Nodes.Add(ConnPipe)

        ' PipeList is replaced by a single group wrapping ConnPipe.
        Dim pg As New CPipeGroup With {.Item = ConnPipe}
        dvmData.PipeList.Clear()
        dvmData.PipeList.Add(pg)

        Dim dbcode As String = ""

        For iOdu As Integer = 0 To dvmData.OdCount - 1
            Dim md As CModule = dvmData.MdlList(iOdu)

            ' The first database node whose DBCode equals the module code is used. With no match,
            ' the module keeps whatever node and compressor list it had before.
            For Each dn As CXNode In dvmDB.root.Nodes
                If md.DbCode = dn.DBCode Then
                    If dn.Ch Is Nothing Then dn.Ch = New Channel

                    md.SetXnode(dn)
                    CurDB.root.Nodes.Add(dn)

                    md.CompList.Clear()
                    ' TypeHXSim children that have an hxsim are passed to SetCond, and TypeComp
                    ' children form CompList; other types are not used here.
                    For Each p As CXNode In dn.Nodes
                        If p.Ch Is Nothing Then p.Ch = New Channel
                        Select Case p.Type
                            Case enmItemType.TypeHXSim
                                If Not p.hxsim Is Nothing Then md.SetCond(p.hxsim)

                            Case enmItemType.TypeComp
                                md.CompList.Add(p)
                        End Select

                    Next

                    Exit For
                End If
            Next

        Next

        For iIdu As Integer = 0 To dvmData.IdList.Count - 1
            Dim id As CIdUnit = dvmData.IdList(iIdu)

            Dim idn As CXNode = Nothing
            ' Indoor units are matched by OptionCode against IDValue. With no match, an empty
            ' TypeIDGroup node is made so every indoor unit still gets an Item and a CurDB entry.
            For Each pn As CXNode In dvmDB.root.Nodes
                If pn.IDValue = id.OptionCode Then
                    idn = pn
                    Exit For
                End If
            Next

            If idn Is Nothing Then
                idn = New CXNode
                idn.Type = enmItemType.TypeIDGroup
            End If

            If idn.Ch Is Nothing Then idn.Ch = New Channel

            id.Item = idn

            CurDB.root.Nodes.Add(idn)

        Next

        Dim pv As Single

        ' Inside the pipe group, each child's SetRefCharge is recomputed as the sum of refratio
        ' times length over its pipes. For example, 10 at 0.05 plus 4 at 0.1 gives 0.9. Other root
        ' nodes add their stored SetRefCharge.
        For Each sxn As CXNode In CurDB.root.Nodes
            Select Case sxn.Type
                Case enmItemType.TypePipeGroup

                    For Each dxn As CXNode In sxn.Nodes

                        dxn.SetRefCharge = 0

                        For Each dxp As CXPipe In dxn.Pipes
                            dxn.SetRefCharge += dxp.refratio * dxp.length
                        Next

                        pv += dxn.SetRefCharge
                    Next

                Case Else
                    pv += sxn.SetRefCharge

            End Select
        Next

        dvmData.SetRefCharge.value = pv


        ' CondSim is created on the first load only and reused later with the same dvmData.
        ' Assigning it to the WithEvents field connects SimulCompleted.
        If Not Me.CondSim Is Nothing Then Exit Sub
        Me.CondSim = New ssim.CCondSim(dvmData, "MDL1")

    End Sub


    ''' <summary>
    ''' Saves the options and the pipe tree to the user folder, recreating the folder if needed,
    ''' then stops the polling timer.
    ''' </summary>
    Private Sub frmRef_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If My.Computer.FileSystem.DirectoryExists(MyDocuments) = False Then My.Computer.FileSystem.CreateDirectory(MyDocuments)
        If Not DalriNor.opt Is Nothing Then DalriNor.opt.SaveXml(OptPath)
        If Not ConnPipe Is Nothing Then ConnPipe.SaveXml(RefPath)

        Timer1.Enabled = False

    End Sub
    ''' <summary>
    ''' Shows emulator controls only in emulator mode and closes the form with a message if the main
    ''' outdoor unit is unreachable. It then loads the cycle database, correlation data, options and
    ''' pipe tree, preferring user copies over the application's ref folder. It ends with one
    ''' immediate poll before starting the timer.
    ''' </summary>
    Private Sub frmRef_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Panel2.Visible = Emulator
        chkPipe.Visible = Emulator
        btnPipe.Visible = Emulator
        ' Failures while building the paths or creating the folder are ignored, and the paths then
        ' keep their field initial values.
        Try
            MyDocuments = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\S-NET pro\Ref\"

            RefPath = MyDocuments + "Connecting Pipe.xml"
            OptPath = MyDocuments + "Option.xml"

            If My.Computer.FileSystem.DirectoryExists(MyDocuments) = False Then My.Computer.FileSystem.CreateDirectory(MyDocuments)
        Catch ex As Exception

        End Try
        If Emulator Then

        Else
            Dim mainDu = ServiceManager.DeviceUnitService.GetOutdoorMain

            If mainDu Is Nothing Then
                ' language was set in the constructor, so it is available here before any poll.
                If language.TwoLetterISOLanguageName = "ko" Then
                    MsgBox("통신이 되지 않습니다. 잠시 후 다시 열어 주세요", MsgBoxStyle.OkOnly, "S-NET Pro")
                Else
                    MsgBox("Does not communication. Open again in a few minutes, please?", MsgBoxStyle.OkOnly, "S-NET Pro")
                End If

                Me.Close()
                Exit Sub
            End If

            Dim odvalues = mainDu.DataEntities
            Dim dbCode = ""

            If odvalues Is Nothing Then
                Me.Close()
                Exit Sub
            Else
                Dim ecode As DataEntity = Nothing

                odvalues.TryGetValue("STR_ad_dbcode_micom_main", ecode)

                If ecode Is Nothing Then
                    dbCode = ""
                Else
                    dbCode = ecode.TextValue
                End If

            End If

        End If

        dvmDB = CXrDB.Load(My.Application.Info.DirectoryPath + "\ref\CycleDB.cxr")
        CorrelationLoad(My.Application.Info.DirectoryPath + "\ref\fin.xml")
        If My.Computer.FileSystem.FileExists(OptPath) = True Then
            DalriNor.opt = clsOption.Load(OptPath)
        Else
            DalriNor.opt = clsOption.Load(My.Application.Info.DirectoryPath + "\ref\Option.xml")
        End If

        If My.Computer.FileSystem.FileExists(RefPath) Then
            ConnPipe = CXNode.Load(RefPath)
        Else
            ConnPipe = CXNode.Load(My.Application.Info.DirectoryPath + "\ref\Connecting Pipe.xml")
        End If

        ' If neither file loads, a default pipe group with empty liquid and gas assemblies is
        ' built, so later code always has a ConnPipe.
        If ConnPipe Is Nothing Then
            ConnPipe = New CXNode("Connecting Pipe", enmItemType.TypePipeGroup)
            ConnPipe.Nodes.Add(New CXNode("liquid", enmItemType.TypePipeAssy))
            ConnPipe.Nodes.Add(New CXNode("gas", enmItemType.TypePipeAssy))
        End If
        ' FormLoad gates chkPipe_Click, so panel switching happens only after loading has
        ' finished.
        FormLoad = True
        Timer1_Tick(Nothing, Nothing)
        Timer1.Enabled = True

    End Sub
    ''' <summary>
    ''' Latest check result and step, read by Timer1_Tick from the device or, in emulator mode, from
    ''' the spinners.
    ''' </summary>
    Dim RefrigerantResult As Integer
    Dim RefrigerantProcess As Integer

    Dim IsProcess As Boolean
    Dim ProcessPercent As Integer
    ''' <summary>
    ''' Times the running check; Timer1_Tick restarts it when the step goes from 0 to a positive
    ''' value.
    ''' </summary>
    Dim sw As New Stopwatch
    Dim language As System.Globalization.CultureInfo

    Dim IsJudgeSC As CI.enmJudgeSC
    Dim IsJudgeDOE As CI.enmJudgeDOE
    Dim IsJudgeSim As CI.enmJudgeDOE

    ''' <summary>
    ''' Recalculates dvmData, sets IsJudgeSC to 확보 and classifies the result. With pipes included,
    ''' RefRatio uses fixed bounds: 94.9 is insufficient, 95 through 105 is normal and 105.1 is
    ''' excessive. Without pipes, RefDOESim is compared with the option limits SIMLow and SIMHigh in
    ''' the same way.
    ''' </summary>
    Private Sub CondSim_SimulCompleted(sender As Object, dvm As CDVMData) Handles CondSim.SimulCompleted


        dvmData.Calc()
        IsJudgeSC = CI.enmJudgeSC.확보

        If Me.chkPipe.Checked Then

            If dvmData.RefRatio.value < 95 Then
                IsJudgeSim = CI.enmJudgeDOE.부족
                _judgement = "부족"
            ElseIf dvmData.RefRatio.value <= 105 Then
                IsJudgeSim = CI.enmJudgeDOE.적정
                _judgement = "적정"
            ElseIf dvmData.RefRatio.value > 105 Then
                IsJudgeSim = CI.enmJudgeDOE.과다
                _judgement = "과다"
            Else
                IsJudgeSim = CI.enmJudgeDOE.적정
                _judgement = "적정"
            End If
        Else
            If dvmData.RefDOESim.value < DalriNor.opt.SIMLow Then
                IsJudgeSim = CI.enmJudgeDOE.부족
                _judgement = "부족"
            ElseIf dvmData.RefDOESim.value <= DalriNor.opt.SIMHigh Then
                IsJudgeSim = CI.enmJudgeDOE.적정
                _judgement = "적정"
            ElseIf dvmData.RefDOESim.value > DalriNor.opt.SIMHigh Then
                IsJudgeSim = CI.enmJudgeDOE.과다
                _judgement = "과다"
            Else
                IsJudgeSim = CI.enmJudgeDOE.적정
                _judgement = "적정"
            End If
        End If

        Display()


    End Sub

    ''' <summary>
    ''' Sends the data and judgements to the panel chosen by chkPipe, Result11 with pipes or Result1
    ''' without; errors are skipped.
    ''' </summary>
    Public Sub Display()
        On Error Resume Next
        If chkPipe.Checked Then
            Result11.Display(dvmData, IsJudgeSC, IsJudgeDOE, IsJudgeSim)
        Else
            Result1.Display(dvmData, IsJudgeSC, IsJudgeDOE, IsJudgeSim)
        End If
    End Sub
    ''' <summary>
    ''' The language is read once here. Any Korean culture, such as "ko" or "ko-KR", gets Korean
    ''' text; any other gets English.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' frmRef_Load and Timer1_Tick read this field, so it must be set before the form loads.
        language = System.Threading.Thread.CurrentThread.CurrentUICulture
        If language.TwoLetterISOLanguageName = "ko" Then
            Me.gbRef.Text = "냉매량 검지"
            Me.gbRun.Text = "냉매량점검 운전현황"
            Me.Text = "냉매량 검지"
            Me.btnEEPData.Text = "데이터 불러오기"
            Me.chkPipe.Text = "배관 포함"
            Me.btnPipe.Text = "배관 정보"
            Me.Label6.Text = "냉매량 점검 단계"
            Me.Label7.Text = "운전 누적시간"
            Me.btnClose.Text = "닫기(&C)"
        Else
            Me.gbRef.Text = "Refrigerant Detect"
            Me.gbRun.Text = "Refrigerant Inspection Results"
            Me.Text = "Refrigerant Detect"
            Me.btnEEPData.Text = "Data Import"
            Me.chkPipe.Text = "Include Pipe"
            Me.btnPipe.Text = "Pipe Info."
            Me.Label6.Text = "Inspection Step"
            Me.Label7.Text = "Time"
            Me.btnClose.Text = "&Close"
        End If

    End Sub
    Dim txtDOE(3) As TextBox


    Dim FormLoad As Boolean
    ''' <summary>
    ''' Brings the matching result panel to the front and enables the pipe button only when pipes
    ''' are included; Result11 receives the current pipe tree first.
    ''' </summary>
    Private Sub chkPipe_Click(sender As Object, e As EventArgs) Handles chkPipe.Click
        If FormLoad = False Then Exit Sub
        If chkPipe.Checked Then
            btnPipe.Enabled = True
            Result11.SetPipe(ConnPipe)
            Result11.BringToFront()
        Else
            btnPipe.Enabled = False
            Result1.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Opens the pipe editor on ConnPipe; on OK, Result11 is refreshed with the edited tree.
    ''' </summary>
    Private Sub btnPipe_Click(sender As Object, e As EventArgs) Handles btnPipe.Click
        On Error Resume Next
        Dim dlg As New dlgPipe(ConnPipe)
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Result11.SetPipe(ConnPipe)
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sends two read requests to the main outdoor unit and sleeps one second. It then reads the
    ''' result and step from the unit's data entities and updates the status label, elapsed time,
    ''' progress bar, import button and _result. A missing entry reads as -999, which matches no
    ''' branch and leaves the display unchanged.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        On Error Resume Next
        ' Static, so the previous tick's step survives between calls; the stopwatch restarts only
        ' on a transition from 0 to a positive step.
        Static PreProcess As Integer
        If Emulator Then
            RefrigerantProcess = Me.NumericUpDown1.Value
            RefrigerantResult = Me.NumericUpDown2.Value

        Else
            Dim mainDu As DeviceUnit

            Dim odusList = ServiceManager.DeviceUnitService.FindDeviceUnits(NASA.NAddress.AddressClass.Outdoor, "Main")

            If odusList Is Nothing Then
                mainDu = Nothing
            Else
                If odusList.Count > 0 Then
                    mainDu = odusList.Item(0)
                Else
                    mainDu = Nothing
                End If
            End If

            If Not mainDu Is Nothing Then

                Dim packet = NASA.NPacket.Create(mainDu.Address, NASA.NPacketType.Normal, NASA.NDataType.Read, 32910, 0)
                ServiceManager.CommunicationService.NSendAsync(packet)

                Dim packet2 = NASA.NPacket.Create(mainDu.Address, NASA.NPacketType.Normal, NASA.NDataType.Read, 32924, 0)
                ServiceManager.CommunicationService.NSendAsync(packet2)
                System.Threading.Thread.Sleep(1000)


                Dim values = mainDu.DataEntities

                RefrigerantResult = NumericValue(values, "ENUM_OUT_CHECK_REF_RESULT") '0:실행안함 1:실행완료 2:판정불가 3:과냉도 확보불가 
                RefrigerantProcess = NumericValue(values, "ENUM_OUT_OP_CHECK_REF_STEP") '0:실행안함 1~8: (1)~(8)단계 9:재시도중 


            Else
                RefrigerantResult = 0
                RefrigerantProcess = 0

            End If


        End If

        If RefrigerantProcess > 0 Then
            If (PreProcess = 0) Then

                sw.Reset()
                sw.Start()

            End If
            IsProcess = True
        End If

        PreProcess = RefrigerantProcess

        ' With result 0, step 0 or 15 shows "not executed". Any positive step shows "n/8" with
        ' progress n/8*100, for example step 4 gives 50.
        If RefrigerantResult = 0 Then
            If (RefrigerantProcess = 0) Or (RefrigerantProcess = 15) Then
                lblRunStatus.Text = IIf(language.TwoLetterISOLanguageName = "ko", "미실시", "Not executed")
                _result = "미실시"
                lblTime.Text = "--"
                Me.btnEEPData.Enabled = False
                UltraProgressBar2.Enabled = False
                UltraProgressBar2.Value = 0

            Else
                If RefrigerantProcess > 0 Then
                    lblRunStatus.Text = IIf(language.TwoLetterISOLanguageName = "ko", String.Format(" {0}/8 단계", RefrigerantProcess), String.Format(" {0}/8 Step", RefrigerantProcess))

                    lblTime.Text = CI.SecondToStr(sw.Elapsed)
                    Me.btnEEPData.Enabled = False
                    UltraProgressBar2.Enabled = True
                    UltraProgressBar2.Value = (RefrigerantProcess / 8) * 100
                End If

            End If
        Else

            ' Results 1 to 3 each set _result. While the step is between 1 and 7, the step text
            ' replaces the result text. Only result 1 with no running step re-enables the import
            ' button.
            If RefrigerantResult = 1 Then
                lblRunStatus.Text = IIf(language.TwoLetterISOLanguageName = "ko", "정상완료", "Complete")
                _result = "정상완료"
                If RefrigerantProcess > 0 And RefrigerantProcess < 8 Then
                    lblRunStatus.Text = IIf(language.TwoLetterISOLanguageName = "ko", String.Format(" {0}/8 단계", RefrigerantProcess), String.Format(" {0}/8 Step", RefrigerantProcess))

                    lblTime.Text = CI.SecondToStr(sw.Elapsed)
                    Me.btnEEPData.Enabled = False
                    UltraProgressBar2.Enabled = True
                    UltraProgressBar2.Value = (RefrigerantProcess / 8) * 100
                Else
                    lblTime.Text = "--"
                    Me.btnEEPData.Enabled = True
                    UltraProgressBar2.Enabled = False
                    UltraProgressBar2.Value = 0

                End If

            Else
                If RefrigerantResult = 2 Then
                    lblRunStatus.Text = IIf(language.TwoLetterISOLanguageName = "ko", "판정불가", "Indeterminate")
                    _result = "판정불가"
                    If RefrigerantProcess > 0 And RefrigerantProcess < 8 Then
                        lblRunStatus.Text = IIf(language.TwoLetterISOLanguageName = "ko", String.Format(" {0}/8 단계", RefrigerantProcess), String.Format(" {0}/8 Step", RefrigerantProcess))

                        lblTime.Text = CI.SecondToStr(sw.Elapsed)
                        Me.btnEEPData.Enabled = False
                        UltraProgressBar2.Enabled = True
                        UltraProgressBar2.Value = (RefrigerantProcess / 8) * 100
                    Else
                        lblTime.Text = "--"
                        Me.btnEEPData.Enabled = False
                        UltraProgressBar2.Enabled = False
                        UltraProgressBar2.Value = 0

                    End If
                Else
                    If RefrigerantResult = 3 Then
                        lblRunStatus.Text = IIf(language.TwoLetterISOLanguageName = "ko", "과냉도 확보불가", "Subcool Lack")
                        _result = "과냉도 확보불가"
                        If RefrigerantProcess > 0 And RefrigerantProcess < 8 Then
                            lblRunStatus.Text = IIf(language.TwoLetterISOLanguageName = "ko", String.Format(" {0}/8 단계", RefrigerantProcess), String.Format(" {0}/8 Step", RefrigerantProcess))

                            lblTime.Text = CI.SecondToStr(sw.Elapsed)
                            Me.btnEEPData.Enabled = False
                            UltraProgressBar2.Enabled = True
                            UltraProgressBar2.Value = (RefrigerantProcess / 8) * 100
                        Else
                            lblTime.Text = "--"
                            Me.btnEEPData.Enabled = False
                            UltraProgressBar2.Enabled = False
                            UltraProgressBar2.Value = 0

                        End If

                    End If

                End If

            End If

        End If

    End Sub


    ''' <summary>
    ''' Each click appends an outdoor module with ProjectCode 81, alternating OptionCode 10 and 14
    ''' through the static click count.
    ''' </summary>
    Private Sub Button3_Click_1(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Static outdoorClicks As Integer
        If (outdoorClicks Mod 2) = 0 Then
            Dim mdl1 = New CModule With {.ProjectCode = 81, .OptionCode = 10}
            dvmData.OdCount += 1
            dvmData.MdlList(dvmData.OdCount - 1) = mdl1
        Else
            Dim mdl2 = New CModule With {.ProjectCode = 81, .OptionCode = 14}
            dvmData.OdCount += 1
            dvmData.MdlList(dvmData.OdCount - 1) = mdl2

        End If
        outdoorClicks += 1
    End Sub

    ''' <summary>
    ''' Appends an indoor unit numbered one past the current list count; IDCount is left unchanged.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim index = dvmData.IdList.Count + 1
        Dim id1 = New CIdUnit(index) With {.ProjectCode = 66, .OptionCode = 14500}

        dvmData.IdList.Add(id1)
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click

    End Sub


End Class
