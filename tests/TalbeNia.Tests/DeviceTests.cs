using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using TalbeNia.Communicator.NASA;
using TalbeNia.Controller;
using TalbeNia.Service;
using TalbeNia.Service.EEPROM;
using TalbeNia.Shared;
using TalbeNia.Shared.Gadget;
using TalbeNia.Shared.NASA;
using Xunit;

namespace TalbeNia.Tests
{
    /// <summary>
    /// Runs the device stand-in (stubs/NasaDevice) on its own port for the tests of this class.
    /// </summary>
    public class DeviceFixture : IDisposable
    {
        /// <summary>
        /// A port of this run's own, so that runs side by side do not share the bus.
        /// </summary>
        public static readonly int Port = 10 + Process.GetCurrentProcess().Id % 80;
        private readonly Process _device;

        /// <summary>
        /// Three indoor units and a notification period of 1000.
        /// </summary>
        public DeviceFixture() : this("3 1000")
        {
        }

        /// <summary>The stand-in's arguments after the port: indoor units, notification period, product, outdoor units, liquid pipe temperature.</summary>
        protected DeviceFixture(string units)
        {
            string exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "NasaDevice", "bin", "Debug", "NasaDevice.exe");
            // The executable path is quoted so a space in it stays one argument; Port comes first,
            // then the fixture's arguments. For example, process id 4321 gives 4321 % 80 = 1, so
            // the port is 11 and the link is /dev/ttyS11.
            _device = Process.Start(new ProcessStartInfo("mono", "\"" + exe + "\" " + Port + " " + units) { UseShellExecute = false });
            for (int i = 0; i < 100 && !File.Exists("/dev/ttyS" + Port); i++)
            {
                Thread.Sleep(100);
            }
        }

        public void Dispose()
        {
            // A plain kill lets the stand-in remove its port link.
            Process.Start("kill", _device.Id.ToString()).WaitForExit();
            _device.WaitForExit(5000);
        }
    }

    public class DeviceTests : IClassFixture<DeviceFixture>
    {
        /// <summary>
        /// Polls the condition every 20 ms until it holds or the time runs out, pumping the message
        /// loop in between so that events posted to this thread are delivered. The final call
        /// decides, so a condition met right at the deadline still passes.
        /// </summary>
        internal static bool WaitFor(Func<bool> condition, int seconds)
        {
            DateTime end = DateTime.Now.AddSeconds(seconds);
            while (DateTime.Now < end && !condition())
            {
                Application.DoEvents();
                Thread.Sleep(20);
            }
            return condition();
        }

        /// <summary>
        /// Connects as the program does (the first control unit found is selected, as the ribbon
        /// does) and waits for the announced units.
        /// </summary>
        internal static void Connect(string projectKey = "DVM S", int indoors = 3)
        {
            // The services hand their events to the thread that starts them, as to the program's
            // window thread; this test thread pumps them.
            SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
            ServiceManager.Initialize();
            // Attached before StartProject, so no announcement is missed; each added control unit
            // becomes the selected one.
            ServiceManager.ControlLayerService.ControlUnitAdded += (sender, e) => ServiceManager.ControlLayerService.setSelectedControlUnit(e.ControlUnit.Address);
            // The project is looked up by its key; the EHS tests pass EHS Mono Split.
            ServiceManager.CurrentProject = ServiceManager.ConfigService.GetProjectByKey(projectKey);
            // The port is chosen as "Select Port" does, so a reinitialized link opens it again.
            ServiceManager.ConfigService.SelectedPort = DeviceFixture.Port;
            Assert.True(ServiceManager.StartProject(CommunicationType.RS485, ServiceManager.ConfigService.SelectedPort));
            // Waits up to 30 s for exactly as many indoor units as the fixture announces, three by
            // default.
            Assert.True(WaitFor(() => ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor).Count == indoors, 30));
        }

        /// <summary>A firmware image past the boot loader (16 KB), as Intel hex records.</summary>
        private static string HexFile()
        {
            string hex = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + ".hex");
            StringBuilder records = new StringBuilder();
            // Data records of 32 bytes run from address 0 to 18880, 591 in all, so the image ends
            // at 18912, which is 2528 bytes past the 16 KB boot loader. Every address stays below
            // 65536, so no extended-address record is needed.
            for (int address = 0; address < 16384 + 2500; address += 32)
            {
                byte[] record = new byte[36];
                // Record layout: byte count 32, the 16-bit address high byte then low byte, a type
                // byte left at 0 for data, then the 32 data bytes.
                record[0] = 32;
                record[1] = (byte)(address >> 8);
                record[2] = (byte)address;
                // Each data byte is the address plus 7 per offset, cut to a byte; at address 0
                // they run 0, 7, 14 and so on up to 217.
                for (int i = 0; i < 32; i++) record[4 + i] = (byte)(address + i * 7);
                // Writes the record as hex without BitConverter's dashes, then its checksum, the
                // two's complement of the byte sum. At address 0 the bytes sum to 32 + 7 × 496 =
                // 3504, whose low byte is 0xB0, so the checksum is 0x50.
                records.Append(':').Append(BitConverter.ToString(record).Replace("-", "")).Append(((byte)-record.Sum(b => b)).ToString("X2")).Append("\r\n");
            }
            // The image is closed by the end-of-file record.
            File.WriteAllText(hex, records + ":00000001FF\r\n");
            return hex;
        }

        /// <summary>
        /// Gives null while the unit is unknown or the entity has not arrived, so WaitFor
        /// conditions can poll it before any data comes in.
        /// </summary>
        private static DataEntity Value(string address, string id)
        {
            DeviceUnit unit = ServiceManager.DeviceUnitService.GetDeviceUnit(NAddress.Parse(address));
            DataEntity entity;
            return unit != null && unit.DataEntities.TryGetValue(id, out entity) ? entity : null;
        }

        [Fact]
        public void ConnectFindsTheAnnouncedUnitsAndACommandedValueComesBack()
        {
            Connect();
            Assert.Single(ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Outdoor));
            Assert.Equal(CommunicationStatus.Connected, ServiceManager.CommunicationService.Status);
            Assert.True(WaitFor(() => Value("10.00.00", "VAR_out_sensor_highpress") != null, 10));

            // A request to set message 0x4201 on 20.00.00 to the raw value 225, which the rules
            // read back as 22.5, the same scaling by which the parser test turns 235 into 23.5.
            NPacket request = NPacket.Create(NAddress.Parse("20.00.00"), NPacketType.Normal, NDataType.Request, 0x4201, 225);
            // NSend gives the finished result, so its state is checked at once.
            Assert.Equal(CrpState.Responded, ServiceManager.CommunicationService.NSend(request).State);
            Assert.True(WaitFor(() => Value("20.00.00", "VAR_in_temp_target_f") != null && Value("20.00.00", "VAR_in_temp_target_f").NumericValue == 22.5, 10));
            ServiceManager.EndProject();
        }

        [Fact]
        public void APaneCommandInFahrenheitReachesTheUnitInTheRulesCelsius()
        {
            Connect();
            // Shows values in Fahrenheit; the finally block restores the default metric so later
            // tests are not affected.
            ServiceManager.ConfigService.CurrentMetric = new Metric { Temperature = MeasureType.Fahrenheit };
            try
            {
                DisplayKEY key = new DisplayKEY(NAddress.Parse("20.00.00").Key, "VAR_in_temp_target_f");
                // Waits until the pane's held reading has been converted to Fahrenheit, so the
                // dialog opens with a Fahrenheit value.
                Assert.True(WaitFor(() => ServiceManager.DisplayService.GetGadgetEntity(key)?.HoldingDataEntity?.Unit == MeasureType.Fahrenheit, 10));
                // The value dialog is modal: a timer on this thread presses Up until the rule's bound stops it, then OK.
                System.Windows.Forms.Timer user = new System.Windows.Forms.Timer { Interval = 200, Enabled = true };
                user.Tick += (sender, e) =>
                {
                    UserCommandDialog dialog = Application.OpenForms.OfType<UserCommandDialog>().FirstOrDefault();
                    if (dialog == null) return;
                    // A hundred Up presses, which the rule's bound stops once it is reached, then
                    // OK.
                    for (int i = 0; i < 100; i++) ((Button)dialog.Controls.Find("_uiUpButton", true)[0]).PerformClick();
                    ((Button)dialog.Controls.Find("_uiOKButton", true)[0]).PerformClick();
                };
                // As a double click on the pane's cell does.
                ServiceManager.CommunicationService.UserRequest(ServiceManager.DisplayService.GetGadgetEntity(key));
                // UserRequest returns only after the modal dialog has closed, so the timer is no
                // longer needed.
                user.Dispose();
            }
            finally
            {
                // Only the display setting is reset; the unit's stored reading stays in the rules'
                // Celsius whatever the display metric.
                ServiceManager.ConfigService.CurrentMetric = new Metric();
            }
            // The rule's upper bound, 30 C, shown as 86 F.
            Assert.True(WaitFor(() => Value("20.00.00", "VAR_in_temp_target_f").Unit == MeasureType.Celsius && Value("20.00.00", "VAR_in_temp_target_f").NumericValue == 30, 10));
            ServiceManager.EndProject();
        }

        [Fact]
        public void AfterADisconnectConnectOpensTheChosenProjectSoItsPanesKeepTheirButtons()
        {
            // Both rounds run in one session; the second Connect comes after a disconnect and must
            // open the chosen DVM S project again, menus included.
            ProgramTests.AsProgram(() =>
            {
                SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
                TalbeNia.View.MainFrame frame = ProgramTests.OpenProject("DVM S");
                // The port is set as Select Port sets it, before Connect uses it.
                ServiceManager.ConfigService.SelectedPort = DeviceFixture.Port;
                // Connect asks for the layer in a modal dialog: a timer on this thread answers it.
                System.Windows.Forms.Timer user = new System.Windows.Forms.Timer { Interval = 200, Enabled = true };
                // Whenever the layer dialog is open, the tick presses its _uiBtnSLAddress button;
                // with no dialog open, the null-conditional calls do nothing.
                user.Tick += (sender, e) => Application.OpenForms.OfType<TalbeNia.View.SettingMyAddress>().FirstOrDefault()?.Controls.Find("_uiBtnSLAddress", true).Cast<Button>().Single().PerformClick();
                for (int connect = 0; connect < 2; connect++)
                {
                    ProgramTests.Click(frame, "Connect");
                    // Waits up to 30 s for the project to be DVM S and for three indoor units to
                    // be known.
                    Assert.True(WaitFor(() => ServiceManager.CurrentProject?.Key == "DVM S" && ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor).Count == 3, 30));
                    GadgetFrame indoor = ServiceManager.DisplayService.Frames.OfType<GadgetFrame>().Single(f => f.ID == "ID_DVMS_INDOOR");
                    // A menu bar of zero width would mean the pane shows no buttons.
                    Assert.NotEqual(0, indoor.Menu.MenuBar.Width);
                    // Single fails unless the frame's menu has exactly one item with this text.
                    indoor.Menu.MenuBar.Items.Cast<ToolStripItem>().Single(i => i.Text == "Read installation options").PerformClick();
                    // "Connect" while connected disconnects.
                    ProgramTests.Click(frame, "Connect");
                }
                user.Dispose();
                frame.Dispose();
            });
        }

        [Fact]
        public void DisconnectingFinishesTheTrendRecording()
        {
            Connect();
            // The backup folder is a fresh temporary directory, so the file count below sees only
            // this recording.
            BackupInfo info = new BackupInfo { BackupDirectory = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()), ModelName = "DVM S NASA" };
            ServiceManager.ExcelRecordService.Start(info);

            // As Disconnect does: the project is ended while the link is still live.
            ServiceManager.EndProject();
            // Exactly one .xls anywhere under the folder, meaning EndProject has written the
            // recording out.
            Assert.Single(Directory.GetFiles(info.BackupDirectory, "*.xls", SearchOption.AllDirectories));
        }

        [Fact]
        public void TenantAddressDialogListsTheWiFiKitWithItsMacAndTenant()
        {
            Connect();
            using (TalbeNia.View.TenantAddressControlDialog dialog = new TalbeNia.View.TenantAddressControlDialog())
            {
                ListView list = (ListView)dialog.Controls.Find("_uiDeviceListView", true)[0];
                // Waits until the row and its tenant column are both filled.
                Assert.True(WaitFor(() => list.Items.Count == 1 && list.Items[0].SubItems[2].Text == "3", 10));
                Assert.Equal("62.00.00", list.Items[0].Text);
                Assert.Equal("02:16:3E:5A:01:23", list.Items[0].SubItems[1].Text);
            }
            ServiceManager.EndProject();
        }

        [Fact]
        public void AbnormalDataBackupGathersEveryHistoryPageIntoItsFile()
        {
            Connect();
            // Set one second back, giving a margin for the files written during this test.
            DateTime start = DateTime.Now.AddSeconds(-1);
            OutdoorEepromHistoryService history = new OutdoorEepromHistoryService();
            int progress = 0;
            // Progress arrives as percentages, and 100 marks the end of a backup.
            history.ProgressChanged += (sender, e) => progress = e.ProgressPercentage;

            history.RequestOutdoorBackupData(EepromHistoryOperation.ErrorCycle);
            Assert.True(WaitFor(() => progress == 100, 60));
            // Exactly one EEPROM workbook written since start, anywhere under the record folder.
            FileInfo file = new DirectoryInfo(ServiceManager.ConfigService.GetRecordFolderPath()).GetFiles("*-EEPROM.xls", SearchOption.AllDirectories)
                .Single(f => f.LastWriteTime >= start);
            Assert.True(file.Length > 0);

            // A second backup, without a raw-data file as before, opens a new file of its own.
            Thread.Sleep(1000);
            // Reset so the second wait reacts only to the second backup's 100.
            progress = 0;
            history.RequestOutdoorBackupData(EepromHistoryOperation.ErrorCycle);
            Assert.True(WaitFor(() => progress == 100, 60));
            // Two files since start: the first is kept and the second backup has its own.
            Assert.Equal(2, new DirectoryInfo(ServiceManager.ConfigService.GetRecordFolderPath()).GetFiles("*-EEPROM.xls", SearchOption.AllDirectories)
                .Count(f => f.LastWriteTime >= start));
            ServiceManager.EndProject();
        }

        [Fact]
        public void NewRefrigerantCheckJudgesAtOnceAUnitWithoutPipeLengthOption()
        {
            Connect();
            // The main outdoor unit; its options must have arrived before the pipe-length entity
            // can be removed.
            DeviceUnit outdoor = ServiceManager.DeviceUnitService.GetOutdoorMain();
            Assert.True(WaitFor(() => outdoor.DataEntities.ContainsKey("BoptID_PipeLen"), 10));
            // A unit whose option holds no pipe-length entity.
            outdoor.DataEntities.Remove("BoptID_PipeLen");
            // The check's window is modal: a timer on this thread runs it and closes it at the verdict.
            TimeSpan took = TimeSpan.MaxValue;
            // Errors in the tick are caught and asserted later. If the check never runs, took
            // stays at MaxValue and the time assertion fails.
            Exception error = null;
            System.Windows.Forms.Timer user = new System.Windows.Forms.Timer { Interval = 200, Enabled = true };
            user.Tick += (sender, e) =>
            {
                Form view = Application.OpenForms.OfType<TalbeNia.View.NewRefCheckView>().FirstOrDefault();
                if (view == null || !view.Visible) return;
                // Disabled at once so the check runs only once.
                user.Enabled = false;
                DateTime start = DateTime.Now;
                try { ((Button)view.Controls.Find("btn_CheckResult", true)[0]).PerformClick(); }
                catch (Exception ex) { error = ex; }
                took = DateTime.Now - start;
                view.Close();
            };
            // The ribbon's "Refrigerant Detect" runs this controller method.
            MainController controller = (MainController)System.Runtime.Serialization.FormatterServices.GetUninitializedObject(typeof(MainController));
            // The controller is built without running its constructor, and the private method is
            // reached by reflection; it returns after the modal window closes.
            typeof(MainController).GetMethod("DoNewRefrigentDetectOpen", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(controller, null);
            user.Dispose();
            Assert.Null(error);
            // The verdict must be the normal result, given at once, in under five seconds.
            Assert.Equal(LocalText.GetInstance().GetAppText("RefResult_Normal"), ServiceManager.ReportDataService.getRefrigerantResult());
            Assert.True(took < TimeSpan.FromSeconds(5), took.ToString());
            ServiceManager.EndProject();
        }

        [Fact]
        public void LevelSettingSendsNothingForABlankGroupAndModeIndexZeroWhenNoneIsChosen()
        {
            Connect();
            DeviceUnit indoor = ServiceManager.DeviceUnitService.GetDeviceUnit(NAddress.Parse("20.00.00"));
            // Waits until the unit's level entity has arrived, the entity the second apply must
            // change.
            Assert.True(WaitFor(() => indoor.DataEntities.ContainsKey("LVAR_ad_install_level_operation_mode_only"), 10));
            TalbeNia.View.LevelControlView view = new TalbeNia.View.LevelControlView();
            view.Show();
            Func<string, Control> control = name => view.Controls.Find(name, true)[0];
            ((ComboBox)control("_uiDeviceListCombo")).SelectedItem = indoor;
            // Calls the view's private click handler as if the mode-restriction apply button had
            // been clicked with the left mouse button.
            Action apply = () => typeof(TalbeNia.View.LevelControlView).GetMethod("_uiApplyButton_MouseClick", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                .Invoke(view, new object[] { control("_uiApplyModeRestrictButton"), new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0) });

            // A level left blank, as for a unit without the entity.
            control("_uiCommandLevelModeRestriction").Text = "";
            // With the level blank, this first apply is expected to pass without throwing.
            apply();
            // No mode chosen, as when the unit had no limit stored.
            control("_uiCommandLevelModeRestriction").Text = "3";
            ((ComboBox)control("_uiModeRestrictionCombo")).SelectedIndex = -1;
            // Level 3 with no mode selected.
            apply();
            // After the second apply, the unit's entity must end at 0x0103.
            Assert.True(WaitFor(() => indoor.DataEntities["LVAR_ad_install_level_operation_mode_only"].NumericValue == 0x0103, 10));
            view.Close();
            ServiceManager.EndProject();
        }

        [Fact]
        public void UartUpdateWithoutTheBusLoadsTheImageIntoTheBoard()
        {
            SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
            ServiceManager.Initialize();
            ServiceManager.ConfigService.SelectedPort = DeviceFixture.Port;
            UARTUpdateService uart = new UARTUpdateService();
            SystemFeedbackArgs last = null;
            // Keeps only the latest feedback, so earlier progress reports are overwritten.
            uart.SystemFeedbackReceived += (sender, e) => last = e;

            uart.Update(HexFile(), 115200, 16);
            // Either end state stops the wait, so a failure shows up in the assertions below, not
            // as a timeout.
            Assert.True(WaitFor(() => last != null && (last.Context == SystemFeedbackContext.Failed || last.Context == SystemFeedbackContext.Finished), 180));
            Assert.Equal("Dlg_Update_SuccessDownload", last.SystemMessage);
            Assert.Equal(SystemFeedbackContext.Finished, last.Context);
            Assert.Equal(100, last.Progress);
            // As the view does on closing: the port goes back to the bus.
            uart.Reset();
        }

        [Fact]
        public void AReinitializedBusIsDiscoveredAgain()
        {
            Connect();
            int added = 0;
            // Attached after Connect, so only the control units added by the reinitialization are
            // counted.
            ServiceManager.ControlLayerService.ControlUnitAdded += (sender, e) => added++;

            ServiceManager.ReInitialize();
            // Exactly one control unit is found again, with its three indoor units.
            Assert.True(WaitFor(() => added == 1 && ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor).Count == 3, 30));
            ServiceManager.EndProject();
        }

        [Fact]
        public void EepromWriteRunsAllItsStepsAndTheUnitKeepsTheOption()
        {
            Connect();
            SystemFeedbackArgs result = null;
            // Keeps only the Finished feedback and skips nulls and all other feedback.
            ServiceManager.EEPROMWriteService.SystemFeedbackReceived += (sender, e) => { if (e != null && e.Context == SystemFeedbackContext.Finished) result = e; };
            byte[] option = { 0x02, 0x01, 0x13, 0, 0, 0x01, 0xE3, 0x60, 0x10, 0x40 };
            // The option bytes go to 20.00.02 as its basic option.
            EEPROMWriteTask task = new EEPROMWriteTask(NAddress.Parse("20.00.02"), EepromContentType.BasicOption, option);
            ServiceManager.EEPROMWriteService.PushTask(task);

            Assert.True(WaitFor(() => result != null, 60));
            Assert.Equal("Download Success", result.SystemMessage);
            // Reads message 0x600 back, sending a zeroed structure of the same ten bytes; the unit
            // must return exactly the bytes that were written.
            CrpResult back = ServiceManager.CommunicationService.NSend(NPacket.Create(NAddress.Parse("20.00.02"), NPacketType.Normal, NDataType.Read, 0x600, new byte[10]));
            Assert.Equal(option, back.ResponsePacket.MessageSetList[0].Structure);
            ServiceManager.EndProject();
        }

        [Fact]
        public void FirmwareUpdateSendsEverySegmentAndTheUnitConfirmsIt()
        {
            Connect();
            string hex = HexFile();
            // Processing is the status going in; the assertion expects it to be unchanged after
            // success, with the success text as the message.
            DeviceUpdateItemInfo target = new DeviceUpdateItemInfo { Address = NAddress.Parse("20.00.01"), Status = DeviceUpdateItemInfo.DownloadStatus.Processing };
            bool ended = false;
            // Either 100 or -2 ends the wait; the status and message assertions then tell whether
            // it succeeded.
            ServiceManager.DeviceUpdateService.ProgressChanged += (sender, e) => ended |= e.ProgressPercentage == 100 || e.ProgressPercentage == -2;

            ServiceManager.DeviceUpdateService.Update(new[] { target }, hex, 16);
            Assert.True(WaitFor(() => ended, 180));
            Assert.Equal(DeviceUpdateItemInfo.DownloadStatus.Processing, target.Status);
            Assert.Equal("Dlg_Update_SuccessDownload", target.Message);
            ServiceManager.EndProject();
        }
    }

    /// <summary>The program over the stand-in, in a process of its own.</summary>
    public class TrendKeepingTests : IClassFixture<DeviceFixture>
    {
        [Fact]
        public void ATrendMadeOnTheBusIsKeptThroughADisconnect()
        {
            ProgramTests.AsProgram(() =>
            {
                SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
                TalbeNia.View.MainFrame frame = new TalbeNia.View.MainFrame();
                // A full frame with its controller, both made on this thread inside AsProgram.
                MainController controller = new MainController(frame);
                frame.Show();
                // Started straight on the fixture's port, with no project opened first.
                Assert.True(ServiceManager.StartProject(CommunicationType.RS485, DeviceFixture.Port));
                DisplayKEY key = new DisplayKEY(NAddress.Parse("10.00.00").Key, "VAR_out_sensor_highpress");
                // Waits until panes exist and the high-pressure reading's gadget is known, as the
                // trend needs both.
                Assert.True(DeviceTests.WaitFor(() => frame._ultraDockManager.ControlPanes.Count > 0 && ServiceManager.DisplayService.GetGadgetEntity(key) != null, 30));

                // Makes the one trend view that the Single below expects.
                ProgramTests.Click(frame, "New Trend");
                // The value "Add Value" puts on the trend.
                TrendController trends = (TrendController)typeof(MainController).GetField("_trendController", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(controller);
                // The gadget is added straight to the trend's list, as Add Value would add it.
                trends.TrendListViews.Values.Single().GadgetEntities.Add(ServiceManager.DisplayService.GetGadgetEntity(key));
                // "Connect" while connected disconnects.
                ProgramTests.Click(frame, "Connect");
                // The file where the disconnect is expected to have saved the DVMS project's
                // trend.
                string saved = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "S-NET pro2", "Setting", "Projects", "DVMS", "DVMS.trd");
                // The file is read and then deleted before the assertion, so it is gone even if
                // the assertion fails.
                string trend = File.ReadAllText(saved);
                // The later test classes of the run share this home and expect no trend.
                File.Delete(saved);
                Assert.Contains("VAR_out_sensor_highpress", trend);
                frame.Dispose();
            });
        }
    }

    /// <summary>The address change moves a unit of the stand-in, so it has a stand-in of its own.</summary>
    public class AddressChangeTests : IClassFixture<DeviceFixture>
    {
        [Fact]
        public void TheIndoorAddressEnteredInDecimalIsTheOneTheUnitGets()
        {
            DeviceTests.Connect();
            using (TalbeNia.View.RawDataView view = new TalbeNia.View.RawDataView())
            {
                view.Show();
                ListView list = (ListView)view.Controls.Find("_uiView", true)[0];
                // Three rows, one for each indoor unit.
                Assert.True(DeviceTests.WaitFor(() => list.Items.Count == 3, 10));
                // The unit whose set address is 1 is selected for the change.
                list.Items.Cast<ListViewItem>().Single(i => ((NAddress)i.Tag).SetAddress == 1).Selected = true;
                // The address dialog is modal: a timer on this thread types into it as a user would; a refused entry leaves it open.
                string[] typed = { "1A", "64", "10" };
                // Counts the entries typed; each tick types the next one while the dialog is open.
                int entered = 0;
                System.Windows.Forms.Timer user = new System.Windows.Forms.Timer { Interval = 200, Enabled = true };
                user.Tick += (sender, e) =>
                {
                    Form dialog = Application.OpenForms.OfType<TalbeNia.View.IndoorAddressInputDialog>().FirstOrDefault();
                    // Stops once all three entries are typed, so later ticks leave the dialog
                    // alone.
                    if (dialog == null || entered == typed.Length) return;
                    dialog.Controls.Find("textBox1", true)[0].Text = typed[entered++];
                    ((Button)dialog.Controls.Find("_uiOKButton", true)[0]).PerformClick();
                };
                // Invokes the list's private activate handler, which opens the address dialog and
                // returns when it closes.
                typeof(TalbeNia.View.RawDataView).GetMethod("listView1_ItemActivate", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(view, new object[] { list, EventArgs.Empty });
                user.Dispose();
                // All three entries were typed, so the first two were refused and the dialog
                // stayed open for the third.
                Assert.Equal(3, entered);
                // The list shows the accepted entry, 10, taken as decimal; after OK the unit is
                // expected at 20.00.0A, which is 10 in hexadecimal.
                Assert.Equal("10", list.SelectedItems[0].SubItems[1].Text);

                ((Button)view.Controls.Find("_uiButtonOK", true)[0]).PerformClick();
                // The bus is discovered again after the change.
                Assert.True(DeviceTests.WaitFor(() => ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor).Any(u => u.Address.ToString() == "20.00.0A"), 30));
            }
            ServiceManager.EndProject();
        }
    }

    /// <summary>The stand-in as an EHS outdoor unit with one EHS Mono hydro unit.</summary>
    public class EhsDeviceFixture : DeviceFixture
    {
        /// <summary>
        /// One indoor unit, a notification period of 1000, and the product EHS MONO, quoted so its
        /// space stays inside one argument.
        /// </summary>
        public EhsDeviceFixture() : base("1 1000 \"EHS MONO\"")
        {
        }
    }

    /// <summary>The stand-in with two outdoor units, each on a channel of its own with three indoor units.</summary>
    public class TwoChannelDeviceFixture : DeviceFixture
    {
        /// <summary>
        /// Three indoor units per channel, the DVM S product and two outdoor units.
        /// </summary>
        public TwoChannelDeviceFixture() : base("3 1000 \"DVM S\" 2")
        {
        }
    }

    /// <summary>The stand-in's outdoor unit without the new refrigerant check, its liquid pipe at 36 C.</summary>
    public class OldRefrigerantCheckDeviceFixture : DeviceFixture
    {
        /// <summary>
        /// One outdoor unit and a liquid pipe temperature of 36.
        /// </summary>
        public OldRefrigerantCheckDeviceFixture() : base("3 1000 \"DVM S\" 1 36")
        {
        }
    }

    public class RefrigerantCheckTests : IClassFixture<OldRefrigerantCheckDeviceFixture>
    {
        [Fact]
        public void AUnitWithoutTheNewCheckGetsTheSimulatorsVerdictIntoTheReport()
        {
            DeviceTests.Connect();
            // Waits until every indoor unit has its absolute-capacity reading.
            Assert.True(DeviceTests.WaitFor(() => ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor).All(u => u.DataEntities.ContainsKey("VAR_in_capacity_absolute")), 10));
            // The simulator's window is modal: a timer on this thread starts its Data Import and closes it at the verdict.
            // It runs on a Korean system, whose UI culture is the specific ko-KR.
            bool imported = false;
            // The window's title as last seen, asserted after the window closes.
            string title = null;
            // A 120 s limit, after which the tick closes the window even without a verdict.
            DateTime end = DateTime.Now.AddSeconds(120);
            System.Windows.Forms.Timer user = new System.Windows.Forms.Timer { Interval = 200, Enabled = true };
            user.Tick += (sender, e) =>
            {
                SSim.frmRef view = Application.OpenForms.OfType<SSim.frmRef>().FirstOrDefault();
                Control import = view == null ? null : view.Controls.Find("btnEEPData", true)[0];
                if (view != null) title = view.Text;
                // Closes the window at a calculated result once the import has run, or at the
                // limit; otherwise presses Data Import once, as soon as it is enabled.
                if (view != null && (imported && view.Result != SSim.enmResult.NotCalculated || DateTime.Now > end)) view.Close();
                else if (import != null && import.Enabled && !imported) { imported = true; ((Button)import).PerformClick(); }
            };
            // The ribbon's "Refrigerant Detect" runs this controller method; it uses the services alone, so no frame is made.
            MainController controller = (MainController)System.Runtime.Serialization.FormatterServices.GetUninitializedObject(typeof(MainController));
            System.Globalization.CultureInfo culture = Thread.CurrentThread.CurrentUICulture;
            // The UI culture is ko-KR only for the call and is set back right after it.
            Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo("ko-KR");
            typeof(MainController).GetMethod("DoNewRefrigentDetectOpen", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(controller, null);
            Thread.CurrentThread.CurrentUICulture = culture;
            user.Dispose();
            // The window's title under the Korean culture.
            Assert.Equal("냉매량 검지", title);
            Assert.Equal(LocalText.GetInstance().GetAppText("RefResult_Normal"), ServiceManager.ReportDataService.getRefrigerantResult());
            ServiceManager.EndProject();
        }
    }

    /// <summary>The program over the stand-in with two outdoor channels, in a process of its own.</summary>
    public class ControlUnitChoiceTests : IClassFixture<TwoChannelDeviceFixture>
    {
        [Fact]
        public void ChoosingAControlUnitAfterAConnectWithoutProjectShowsThatChannelsUnitsOnceInThePanes()
        {
            ProgramTests.AsProgram(() =>
            {
                SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
                TalbeNia.View.MainFrame frame = new TalbeNia.View.MainFrame();
                // Made for its effect on the frame; the reference is not kept.
                new TalbeNia.Controller.MainController(frame);
                // As a reconnect after a disconnect: no project is open, the units announce it.
                Assert.True(ServiceManager.StartProject(CommunicationType.RS485, DeviceFixture.Port));
                // Waits up to 30 s for the project announced by the units and for two control
                // units, each with a model name and three indoor units.
                Assert.True(DeviceTests.WaitFor(() => ServiceManager.CurrentProject != null && ServiceManager.ControlLayerService.ControlUnits.Count == 2
                    && ServiceManager.ControlLayerService.ControlUnits.Values.All(c => c.ModelName != string.Empty && c.DeviceUnits.Values.Count(u => u.Address.Class == NAddress.AddressClass.Indoor) == 3), 30));
                Infragistics.Win.UltraWinToolbars.ComboBoxTool combo = (Infragistics.Win.UltraWinToolbars.ComboBoxTool)frame._uiRibbonManager.Tools["Control unit"];
                // The ribbon lists both control units, one for each outdoor unit.
                Assert.Equal(new[] { "10.00.00", "10.01.00" }, combo.ValueList.ValueListItems.Select(i => i.DisplayText));

                // Choosing the second control unit fills the panes with that channel's units.
                combo.SelectedIndex = 1;
                // Each pane's first gadget is a table, and its rows hold the gadget entity in
                // column 1.
                Func<string, System.Data.DataTable> table = id => ((TableGadgetBase)ServiceManager.DisplayService.Frames.OfType<GadgetFrame>().Single(f => f.ID == id).ChildGadgets[0]).DataSource;
                // Four panes after the choice. The indoor table must then hold exactly the keys of
                // 20.01.00 to 20.01.02, sorted, which rules out the first channel's units and any
                // duplicate.
                Assert.Equal(4, frame._ultraDockManager.ControlPanes.Count);
                // Rows come in the order the units answer.
                Assert.Equal(new[] { 0, 1, 2 }.Select(i => NAddress.Parse("20.01.0" + i).Key), table("ID_DVMS_INDOOR").Rows.Cast<System.Data.DataRow>().Select(r => ((GadgetEntity)r[1]).Address).OrderBy(a => a));
                // The frame with this ID holds two rows for the chosen channel.
                Assert.Equal(2, table("ID_7D82808A-DEFF-483C-90BB-A1E1CEEEA9C9").Rows.Count);
                ServiceManager.EndProject();
                frame.Dispose();
            });
        }
    }

    public class EhsDeviceTests : IClassFixture<EhsDeviceFixture>
    {
        [Fact]
        public void ReadFsvFromTheFrameMenuFetchesTheHydroUnitsFieldSettings()
        {
            DeviceTests.Connect("EHS Mono Split", 1);
            // The only indoor unit of the EhsMono kind, the hydro unit.
            DeviceUnit hydro = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor, "EhsMono").Single();
            // The setting is absent before the read, so its arrival below comes from the menu
            // command.
            Assert.False(hydro.DataEntities.ContainsKey("VAR_IN_FSV_MSG_424A"));
            GadgetFrame fsv = ServiceManager.DisplayService.Frames.OfType<GadgetFrame>().Single(f => f.ID == "ID_EHS_Mono_Split_FSV");

            fsv.Menu.MenuBar.Items.Cast<ToolStripItem>().Single(i => i.Text == "Read FSV").PerformClick();
            Assert.True(DeviceTests.WaitFor(() => hydro.DataEntities.ContainsKey("VAR_IN_FSV_MSG_424A"), 10));
            ServiceManager.EndProject();
        }

        [Fact]
        public void FieldSettingsImportWritesTheRowsOfASheetShorterThanTheFrame()
        {
            DeviceTests.Connect("EHS Mono Split", 1);
            DeviceUnit hydro = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor, "EhsMono").Single();
            // Waits for the unit's model information reading before the import.
            Assert.True(DeviceTests.WaitFor(() => hydro.DataEntities.ContainsKey("VAR_in_model_information"), 10));
            // A header row and values for the first three of the frame's six settings, in column 5.
            C1.C1Excel.C1XLBook book = new C1.C1Excel.C1XLBook();
            C1.C1Excel.XLSheet sheet = book.Sheets.Add("FSV");
            sheet[0, 5].Value = "Value";
            // Rows 1 to 3 hold 41, 42 and 43.
            for (int row = 1; row <= 3; row++) sheet[row, 5].Value = 40.0 + row;
            string file = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + ".xls");
            book.Save(file);

            TalbeNia.View.EHSUploadDialog upload = new TalbeNia.View.EHSUploadDialog(EHSEvents.ImportAllMonoFsv);
            // The private FileName field is set in place of a file dialog, and the upload handler
            // is called directly.
            typeof(TalbeNia.View.EHSUploadDialog).GetField("FileName", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).SetValue(upload, file);
            typeof(TalbeNia.View.EHSUploadDialog).GetMethod("btn_Upload_Click", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(upload, new object[] { null, EventArgs.Empty });
            Assert.True(upload.IsSuccess);

            GadgetFrame fsv = ServiceManager.DisplayService.Frames.OfType<GadgetFrame>().Single(f => f.ID == "ID_EHS_Mono_Split_FSV");
            // Reads the settings back; 424A is expected at 41 and 424C at 43, the values of rows 1
            // and 3.
            fsv.Menu.MenuBar.Items.Cast<ToolStripItem>().Single(i => i.Text == "Read FSV").PerformClick();
            Assert.True(DeviceTests.WaitFor(() => hydro.DataEntities.ContainsKey("VAR_IN_FSV_MSG_424C") && hydro.DataEntities["VAR_IN_FSV_MSG_424A"].NumericValue == 41
                && hydro.DataEntities["VAR_IN_FSV_MSG_424C"].NumericValue == 43, 10));
            ServiceManager.EndProject();
        }

        [Fact]
        public void HotWaterCommandsOfTheRemoteControllerReachTheHydroUnit()
        {
            DeviceTests.Connect("EHS Mono Split", 1);
            DeviceUnit hydro = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor, "EhsMono").Single();
            // Waits for the hot-water set temperature, the value the Up button steps from.
            Assert.True(DeviceTests.WaitFor(() => hydro.DataEntities.ContainsKey("HotWaterSetTemp"), 10));
            // As a connect makes it and "Controller" shows it.
            RemoconController remocon = new RemoconController();
            // Initialize, then ToggleShow(true).
            remocon.Initialize();
            remocon.ToggleShow(true);
            // One row for the hydro unit, selected so the buttons act on it.
            Assert.True(DeviceTests.WaitFor(() => remocon.IndoorUnitList.Items.Count == 1, 10));
            remocon.IndoorUnitList.Items[0].Selected = true;
            Form view = remocon.IndoorUnitList.FindForm();

            // Presses heater off, hydro save and temperature up, in that order; the expected
            // result is heater 0, mode 1, and 48.0 plus one step, which is 49.
            foreach (string button in new[] { "_uiWaterOffButton", "_uiHydroSaveButton", "_uiWaterTempUp" })
            {
                ((Button)view.Controls.Find(button, true)[0]).PerformClick();
            }
            // The unit held heater on, normal and 48.0 C; the view steps from the set temperature it read.
            Assert.True(DeviceTests.WaitFor(() => hydro.DataEntities["ENUM_IN_WATER_HEATER_POWER"].NumericValue == 0
                && hydro.DataEntities["HotWaterMode"].NumericValue == 1 && hydro.DataEntities["HotWaterSetTemp"].NumericValue == 49, 10));
            // Closes the remote controller's view before the project ends.
            remocon.DisposeRemoconView();
            ServiceManager.EndProject();
        }
    }
}
