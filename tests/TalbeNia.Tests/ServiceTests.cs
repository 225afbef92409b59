/*
 * Tests of the service layer. Most of them build a raw record of notification packets with
 * SaveRawData, replay it through the ReplayService, and check what reaches the device units,
 * gadget values, unit conversion and the Excel trend workbook. ReplayRecord is the shared setup,
 * and tests that replay call ServiceManager.EndProject to close the project, because
 * ServiceManager's state is static and carries over between tests. The last test reads an EEPROM
 * option map from an in-memory stream.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using TalbeNia.Communicator;
using TalbeNia.Service;
using TalbeNia.Service.EEPROM;
using TalbeNia.Shared;
using TalbeNia.Shared.Gadget;
using TalbeNia.Shared.NASA;
using Xunit;

namespace TalbeNia.Tests
{
    public class ServiceTests
    {
        /// <summary>
        /// Builds an encoded-ready notification addressed to B0.FF.FF that carries one message and
        /// its value, and then gives it the sender address, so that replay attributes the packet to
        /// that unit.
        /// </summary>
        private static NPacket Notification(string sender, ushort message, int value)
        {
            NPacket packet = NPacket.Create(NAddress.Parse("B0.FF.FF"), NPacketType.Normal, NDataType.Notifiaction, message, value);
            packet.Sa = NAddress.Parse(sender);
            packet.SkipPreamble = true;
            return packet;
        }

        /// <summary>
        /// Polls for up to 300 rounds of 20 ms, about six seconds, and pumps the message loop in
        /// each round so that posted service events run. The condition is checked once more at the
        /// end, so the result is false only if it still fails after the wait.
        /// </summary>
        private static bool WaitFor(Func<bool> condition)
        {
            for (int i = 0; i < 300 && !condition(); i++)
            {
                Application.DoEvents();
                Thread.Sleep(20);
            }
            return condition();
        }

        /// <summary>
        /// The value a gadget of the open project shows for the message.
        /// </summary>
        private static object Shown(string protocolID)
        {
            // First throws if no gadget entity of the open project has the protocol ID.
            return ServiceManager.DisplayService.Frames.OfType<GadgetFrame>().SelectMany(frame => frame.ChildGadgets)
                .SelectMany(gadget => gadget.GadgetEntities).First(entity => entity.ProtocolID.ProtocolID == protocolID).Value;
        }

        /// <summary>
        /// Starts the services as the program does and replays a DVM S record of one outdoor unit
        /// and two indoor units; the first control unit found is selected, as the ribbon does.
        /// </summary>
        private static void ReplayRecord()
        {
            // The services hand their events to the thread that starts them, as to the program's
            // window thread; this test thread pumps them.
            SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
            ServiceManager.Initialize();
            BackupInfo info = new BackupInfo();
            // A random temporary folder means each run writes a fresh record.
            info.BackupDirectory = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            info.ModelName = "DVM S NASA";
            info.ModelKey = "DVM S";
            info.Version = "2";
            SaveRawData record = new SaveRawData(info);
            record.Initialize();
            DateTime time = DateTime.Now;
            // Five rounds spaced 100 ms apart. In each round outdoor unit 10.00.00 sends message
            // 0x8206 with 250 + i, and indoor units 20.00.00 and 20.00.01 send message 0x4211 with
            // 30 and 45 at +40 and +70 ms.
            for (int i = 0; i < 5; i++)
            {
                record.SavePacket("RCV/", new BytesReceiveEventArgs(Notification("10.00.00", 0x8206, 250 + i).Encode(), time.AddMilliseconds(100 * i)));
                record.SavePacket("RCV/", new BytesReceiveEventArgs(Notification("20.00.00", 0x4211, 30).Encode(), time.AddMilliseconds(100 * i + 40)));
                record.SavePacket("RCV/", new BytesReceiveEventArgs(Notification("20.00.01", 0x4211, 45).Encode(), time.AddMilliseconds(100 * i + 70)));
            }
            // The record is disposed before the replay opens its file by RawDataFileName.
            record.Dispose();

            ServiceManager.ControlLayerService.ControlUnitAdded += (sender, e) => ServiceManager.ControlLayerService.setSelectedControlUnit(e.ControlUnit.Address);
            Assert.True(ServiceManager.ReplayService.Open(record.RawDataFileName));
            ServiceManager.ReplayService.Start();
            // Start does not block, so the test waits until the communication status reports that
            // the replay has finished.
            Assert.True(WaitFor(() => ServiceManager.CommunicationService.Status == CommunicationStatus.ReplayFinished));
        }

        [Fact]
        public void ReplayedRecordGivesTheUnitsTheirValuesAndTheReservedWordTotals()
        {
            ReplayRecord();

            Assert.Equal("DVM S", ServiceManager.CurrentProject.Key);
            Assert.NotNull(ServiceManager.ConfigService.GetProjectByKey("EHS Mono Split"));
            Assert.Equal(2, ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor).Count);
            Assert.Single(ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Outdoor));
            // The last outdoor value, 250 + 4 = 254, is shown as 25.4.
            Assert.Equal(25.4, ServiceManager.DisplayService.GetGadgetEntity(new DisplayKEY(0x100000, "VAR_out_sensor_highpress")).HoldingDataEntity.NumericValue);
            // The reserved-word totals are filled in after the replay, so the test waits for them
            // rather than reading them once.
            Assert.True(WaitFor(() => "2".Equals(Convert.ToString(Shown("#Total_No_Indoor_Unit")))));
            Assert.Equal("1", Convert.ToString(Shown("#Total_No_Outdoor_Unit")));
            // The indoor values 30 and 45 become 3.0 and 4.5. Both sides go through
            // Convert.ToString, so the sum 7.5 is compared in the same format.
            Assert.Equal(Convert.ToString(3.0 + 4.5), Convert.ToString(Shown("#SUM_VAR_in_capacity_request")));

            ServiceManager.EndProject();
            Assert.Equal(CommunicationStatus.Disconnected, ServiceManager.CommunicationService.Status);
        }

        [Fact]
        public void ReceivedValuesTakeTheUnitsChosenInTheOptions()
        {
            ServiceManager.Initialize();
            // The metric is set before the replay so that values are converted as they arrive. The
            // finally block puts back a default Metric for later tests.
            ServiceManager.ConfigService.CurrentMetric = new Metric { Temperature = MeasureType.Fahrenheit, Pressure = MeasureType.kPa };
            try
            {
                ReplayRecord();
                DataEntity pressure = ServiceManager.DisplayService.GetGadgetEntity(new DisplayKEY(0x100000, "VAR_out_sensor_highpress")).HoldingDataEntity;
                Assert.Equal(MeasureType.kPa, pressure.Unit);
                // The same 25.4 reading becomes 25.4 × 98.066 in kPa, and the two values are
                // compared to six decimal places.
                Assert.Equal(25.4 * 98.066, pressure.NumericValue, 6);
            }
            finally
            {
                ServiceManager.ConfigService.CurrentMetric = new Metric();
                ServiceManager.EndProject();
            }
        }

        [Fact]
        public void TrendRecordingWritesAWorkbookOfTheUnitsValues()
        {
            ReplayRecord();
            BackupInfo info = new BackupInfo();
            info.BackupDirectory = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            info.ModelName = "DVM S NASA";
            ServiceManager.ExcelRecordService.Start(info);
            ServiceManager.ExcelRecordService.Interval = 1;
            // The condition never holds, so this pumps the loop for the full wait of about six
            // seconds while the one-second interval writes rows.
            WaitFor(() => false);
            ServiceManager.ExcelRecordService.Stop();
            ServiceManager.EndProject();

            // Single requires exactly one workbook under the folder.
            string file = Directory.GetFiles(info.BackupDirectory, "*.xls", SearchOption.AllDirectories).Single();
            using (FileStream stream = File.OpenRead(file))
            {
                // Each unit has its own sheet, named after its class and address.
                ISheet sheet = new HSSFWorkbook(stream).GetSheet("Outdoor 10.00.00");
                Assert.Equal("Time", sheet.GetRow(0).GetCell(0).StringCellValue);
                // The column is found by its header prefix, not by a fixed position.
                int column = sheet.GetRow(0).Cells.FindIndex(cell => cell.StringCellValue.StartsWith("High pressure"));
                Assert.Equal(25.4, sheet.GetRow(1).GetCell(column).NumericCellValue);
            }
        }

        [Fact]
        public void OptionMapFillsTheGapsBetweenItsIndexes()
        {
            // The map mixes tab and semicolon separators and has a header line. Its indexes 0, 1
            // and 4 leave a gap at 2 and 3.
            string map = "Index\tName\tData\n0\tProduct\t17\n1;Option;5;first\n4\tInstall\t255\n";
            IList<EEPROMDataItem> items = new EEPROMWriteService().OpenDataFile(new MemoryStream(Encoding.ASCII.GetBytes(map)));

            // The gap rows are filled in with data 0 and the name "Empty".
            Assert.Equal(new[] { 0, 1, 2, 3, 4 }, items.Select(item => item.Index));
            Assert.Equal(new byte[] { 17, 5, 0, 0, 255 }, items.Select(item => item.Data));
            Assert.Equal("Empty", items[2].Name);
        }
    }
}
