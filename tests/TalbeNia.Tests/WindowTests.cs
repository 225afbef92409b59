/*
 * Tests of the main window's ribbon and two dialogs. The ribbon test drives RibbonController
 * through connect, disconnect and replay feedback, then reads which tools are enabled. The wizard
 * test clicks Next until it turns off. The empty-room test builds control packets from dialog
 * inputs and parses them back as if a unit had sent them.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using TalbeNia.Communicator;
using TalbeNia.Communicator.NASA;
using TalbeNia.Controller;
using TalbeNia.Service;
using TalbeNia.Shared;
using TalbeNia.Shared.NASA;
using TalbeNia.View;
using Xunit;

namespace TalbeNia.Tests
{
    public class WindowTests
    {
        /// <summary>
        /// Returns the given keys whose tools are enabled, in the order given, so results compare
        /// as ordered lists.
        /// </summary>
        private static string[] Enabled(MainFrame frame, params string[] keys)
        {
            return keys.Where(key => frame._uiRibbonManager.Tools[key].SharedProps.Enabled).ToArray();
        }

        [Fact]
        public void RibbonOffersTheBusToolsOnlyWhileConnectedAndThePortToolsOnlyWithoutTheLink()
        {
            ServiceManager.Initialize();
            MainFrame frame = new MainFrame();
            RibbonController ribbon = new RibbonController(frame._uiRibbonManager, frame);
            string[] bus = { "Start Backup", "Controller", "Report Wizard", "RawdataViewer", "EEPROM Writer", "IndoorOptionWriter", "Control Unoccupied Room", "HWTest", "UART_Update", "Auto Start Up Result", "Open Project" };

            Assert.Equal(new[] { "HWTest", "UART_Update", "Open Project" }, Enabled(frame, bus));
            ribbon.FeedBackConnected();
            // Once connected, HWTest, UART_Update and Open Project go off, and the first seven bus
            // tools plus Auto Start Up Result come on.
            Assert.Equal(bus.Take(7).Concat(new[] { "Auto Start Up Result" }), Enabled(frame, bus));
            ribbon.FeedBackDisconnected();
            Assert.Equal(new[] { "HWTest", "UART_Update", "Open Project" }, Enabled(frame, bus));
            // Replay adds Auto Start Up Result to the three tools shown while unconnected and puts
            // a RecordPlayer in the replay container.
            ribbon.FeedBackReplayStarted("record.ndvr");
            Assert.Equal(new[] { "HWTest", "UART_Update", "Auto Start Up Result", "Open Project" }, Enabled(frame, bus));
            Assert.IsType<RecordPlayer>(frame._uiRibbonManager.Tools["ReplayControlContainer"].Control);
            frame.Dispose();
        }

        [Fact]
        public void ReportWizardGoesThroughItsStepsAndWaitsForTheEepromBackup()
        {
            ServiceManager.Initialize();
            ServiceManager.StartProject(CommunicationType.RS485, 250);
            ReportWizardDialog wizard = new ReportWizardDialog();
            wizard.Show();
            List<string> titles = new List<string> { wizard._uiTitleLabel.Text };
            // The wizard stops at the EEPROM backup step, which is the third title collected.
            while (wizard._uiNextButton.Enabled)
            {
                wizard._uiNextButton.PerformClick();
                titles.Add(wizard._uiTitleLabel.Text);
            }

            Assert.Equal(new[] { "DlgInstallReport_Installation", "DlgInstallReport_Device", "DlgInstallReport_EEPROMBackup" }.Select(LocalText.GetInstance().GetAppText), titles);
            // At that step 100 percent is left and no report is finished, yet Prev still steps
            // back to the device page. stopEEPROMService is called before Dispose.
            Assert.Equal(100, wizard.PercentageProgressLeft);
            Assert.False(wizard.IsReportCreationFinished);
            wizard._uiPrevButton.PerformClick();
            Assert.Equal(LocalText.GetInstance().GetAppText("DlgInstallReport_Device"), wizard._uiTitleLabel.Text);
            wizard.stopEEPROMService();
            wizard.Dispose();
        }

        [Fact]
        public void EmptyRoomControlSendsWhatTheParserReadsBack()
        {
            ServiceManager.Initialize();
            EmptyRoomControlDialog dialog = new EmptyRoomControlDialog();
            dialog._uiOperationCombo.SelectedIndex = 1;
            dialog._uiFanCombo.SelectedIndex = 3;
            // The set temperature is typed in the current unit, 25 Celsius or 77 Fahrenheit, and
            // both must read back as 25.0.
            dialog._uiTempTextBox.Text = ServiceManager.ConfigService.CurrentMetric.Temperature == MeasureType.Celsius ? "25" : "77";
            NPacket unoccupied = dialog.CreateControlPacket(NAddress.Parse("20.00.01"));
            // The first packet uses the dialog's default room state, and the second is made after
            // choosing occupied.
            dialog._uiOccupiedRadio.Checked = true;
            NPacket occupied = dialog.CreateControlPacket(NAddress.Parse("20.00.01"));
            dialog.Dispose();

            List<byte> stream = new List<byte>();
            foreach (NPacket packet in new[] { unoccupied, occupied })
            {
                // Setting the source to the destination makes each packet look as if the unit sent
                // it. The frames are joined without preamble into one stream for the parser.
                packet.Sa = packet.Da;
                packet.SkipPreamble = true;
                stream.AddRange(packet.Encode());
            }
            Dictionary<string, DataEntity> readings = CommunicatorTests.Parse(stream.ToArray());

            Assert.Equal(0x441D, unoccupied.MessageSetList[0].MessageNumber);
            foreach (string room in new[] { "Empty", "Enter" })
            {
                Assert.Equal("Cool", readings["Enum_in_" + room + "_Room_Operation_Mode"].TextValue);
                Assert.Equal("High", readings["Enum_in_" + room + "_Room_Fan_Mode"].TextValue);
                Assert.Equal(25.0, readings["VAR_in_" + room + "_Room_Set_Temp"].NumericValue, 6);
            }
        }
    }
}
