/*
 * Drives a firmware download to a device over a serial port on a BackgroundWorker thread, and
 * reports each step as SystemFeedbackArgs through SystemFeedbackReceived. Update stores the file
 * path, baud rate and bootloader size, then starts UpdateProc. UpdateProc opens the port at 9600,
 * waits for the device to answer, checks its download mode, optionally switches to 115200,
 * confirms the mode again and compares the device's bootloader size with the file's. It then
 * converts the Intel HEX file to binary, drops the bootloader region, sends the rest in 1024-byte
 * segments, asks the device to check a CRC-16 CCITT over that data and reboots it. Each request is
 * a packet wrapped in a Crp, sent on the shared _communicator and waited on synchronously;
 * GetDeviceModel and Reset replace or close that same connection.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Threading;

using TalbeNia.Communicator;
using TalbeNia.Communicator.NASA;
using TalbeNia.Shared;
using TalbeNia.Shared.IO;
using TalbeNia.Shared.NASA;

namespace TalbeNia.Service
{
    public class UARTUpdateService
    {
        /// <summary>
        /// Raised once per ReportProgress call from the worker. The argument carries the message
        /// text, its context (OnProcess, Failed or Finished) and, for some steps, a percentage
        /// between 5 and 100.
        /// </summary>
        public event EventHandler<SystemFeedbackArgs> SystemFeedbackReceived;

        /// <summary>
        /// Bytes skipped at the start of the converted binary when the file's bootloader size is
        /// not 32; the 32K constant is used when it is 32. Example: a 20000-byte binary with a 16
        /// bootloader sends 20000 - 16384 = 3616 bytes.
        /// </summary>
        private const int APP_DATA_OFFSET = 16384;
        private const int APP_DATA_OFFSET_32K = 32768;
        /// <summary>
        /// Bytes per data segment; the last segment carries whatever remains.
        /// </summary>
        private const int DATA_PAYLOAD_SIZE = 1024;
        
        /// <summary>
        /// Replaced by each open in GetDeviceModel and UpdateProc, and again when UpdateProc
        /// switches to 115200; Reset closes whichever instance is current.
        /// </summary>
        private SerialCommunicator _communicator;
        private BackgroundWorker _updateWorker;
        /// <summary>
        /// Set by Update and expected to be 16 or 32; it picks the data offset and is compared with
        /// the size the device reports in GetBootloaderSize.
        /// </summary>
        private int _fileBootloaderSize;
        /// <summary>
        /// CRC-16 CCITT starting from zero, computed once over the whole payload after all segments
        /// are sent.
        /// </summary>
        private Crc16Ccitt _crcCalculator;
        private String _filePath;
        private int _baudrate;

        public UARTUpdateService()
        {
            _updateWorker = new BackgroundWorker();
            _crcCalculator = new Crc16Ccitt(InitialCrcValue.Zeros);
            _updateWorker.WorkerSupportsCancellation = true;
            _updateWorker.DoWork += new DoWorkEventHandler(UpdateProc);
            // Every ReportProgress call in this class passes 0 as the percent; the real feedback
            // travels in UserState and is re-raised unchanged as SystemFeedbackReceived.
            _updateWorker.ProgressChanged += (sender, e) =>
            {
                if (SystemFeedbackReceived != null)
                {
                    SystemFeedbackReceived(this, e.UserState as SystemFeedbackArgs);
                }
            };
            _updateWorker.WorkerReportsProgress = true;
        }

        /// <summary>
        /// Stores the parameters in the fields UpdateProc reads, then starts it; RunWorkerAsync
        /// throws InvalidOperationException if a previous run is still busy.
        /// </summary>
        public void Update(String filePath, int baudrate, int bootloaderSize)
        {
            _filePath = filePath;
            _baudrate = baudrate;
            _fileBootloaderSize = bootloaderSize;
            _updateWorker.RunWorkerAsync();
        }
        
        /// <summary>
        /// Opens its own 9600 connection on the configured port and asks once for MODEL_NUMBER.
        /// Returns the first message value as text, an empty string on timeout or an empty reply,
        /// and "error" if the port will not open. The connection stays in _communicator until Reset
        /// or the next open.
        /// </summary>
        public string GetDeviceModel()
        {
            NAddress target = NAddress.SelfBroadCast;
            String result = "";

            _communicator = new SerialCommunicator(9600, ServiceManager.ConfigService.SelectedPort);
            if (!_communicator.Open())
            {
                _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("DlgUARTUpdate_FailOpenSerialPort") + ServiceManager.ConfigService.SelectedPort.ToString(), 
                    SystemFeedbackContext.Failed));
                result = "error";
            }
            else
            {
                #region Get Device Info
                // retry starts at 0 and is not changed here, so the request goes to AllBroadCast.
                int retry = 0;
                if(retry % 2 == 0)
                {
                    target = NAddress.AllBroadCast;
                }
                else
                {                
                    target = NAddress.SelfBroadCast;
                }
                NPacket packet = NPacket.Create(target, NPacketType.Normal, NDataType.Read, (ushort)ControlMessageBag.MODEL_NUMBER, 0);
                packet.TimeOut = 150;
                packet.SkipPreamble = true;
                Crp crp = new Crp(packet);
                _communicator.Send(crp);
                // Blocks the calling thread until the transaction finishes or times out.
                crp.TransactionFinishWaitHandle.WaitOne();
                if (crp.Result.State == CrpState.TryTimeOut)
                {
                    result = "";
                }
                else
                {
                    if (crp.Result.ResponsePacket.MessageSetList.Count > 0)
                    {
                        NMessageSet model = crp.Result.ResponsePacket.MessageSetList[0];
                        result = model.MsgValue.ToString();
                    }
                }
                #endregion
            }
            return result;
        }

        /// <summary>
        /// Asks the device which bootloader it has, with up to 10 attempts. A reply counts only if
        /// it is not a timeout and holds exactly one message set numbered SELECT_BOOTLOADER_SIZE.
        /// The value 1 means 32 and anything else means 16; that size is returned only if it equals
        /// _fileBootloaderSize, otherwise -1. If all attempts fail, a file size of 16 is accepted
        /// as 16 and any other size gives -1.
        /// </summary>
        private int GetBootloaderSize()
        {
            int result = -1;

            #region Get Bootloader Size
            int retry = 0;
            int max_retry = 10;
            while (true)
            {

                NAddress target = NAddress.SelfBroadCast;
                NPacket packet = NPacket.Create(target, NPacketType.Normal, NDataType.Read, (ushort)ControlMessageBag.SELECT_BOOTLOADER_SIZE, 0);
                packet.SkipPreamble = true;
                Crp crp = new Crp(packet);
                _communicator.Send(crp);
                crp.TransactionFinishWaitHandle.WaitOne();
                
                if (crp.Result.State == CrpState.TryTimeOut || crp.Result.ResponsePacket.MessageSetList == null || crp.Result.ResponsePacket.MessageSetList.Count != 1 || crp.Result.ResponsePacket.MessageSetList[0].MessageNumber != (ushort)ControlMessageBag.SELECT_BOOTLOADER_SIZE)
                {
                    retry++;
                    if (retry < max_retry)
                    {
                        continue;
                    }
                    else
                    {
                        if (_fileBootloaderSize == 16)
                            result = 16;
                        else
                            result = -1;
                        break;
                    }
                    
                }
                if (crp.Result.ResponsePacket.MessageSetList[0].MsgValue == 1)
                    result = 32;
                else
                    result = 16;
                // Each path that reaches here leaves the loop, so the while repeats only after a
                // rejected reply.
                if (_fileBootloaderSize == result)
                    break;
                else
                {
                    result = -1;
                    break;
                }
            }
            #endregion  
            return result;
        }

        /// <summary>
        /// Closes the current connection, whether GetDeviceModel or the worker opened it; does
        /// nothing if none has been opened.
        /// </summary>
        public void Reset()
        {
            if (_communicator != null)
            {
                _communicator.Close();
            }
        }

        /// <summary>
        /// Runs on the worker thread. A failed mode read, a bootloader size mismatch or an
        /// unreadable binary reports Failed and breaks out of the polling loop, which ends the run.
        /// </summary>
        private void UpdateProc(object sender, DoWorkEventArgs e)
        {
            NAddress target = NAddress.SelfBroadCast;
            // Sets the name only when the thread has none, so a pooled thread reused by a later
            // run keeps its first name.
            if (Thread.CurrentThread.Name == null) Thread.CurrentThread.Name = "UART update Proc";

            #region Open communicator
            _communicator = new SerialCommunicator(9600, ServiceManager.ConfigService.SelectedPort);
            if (!_communicator.Open())
            {
                _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("DlgUARTUpdate_FailOpenSerialPort") + ServiceManager.ConfigService.SelectedPort.ToString(), 
                    SystemFeedbackContext.Failed));
                return;
            }
            #endregion

            
            #region Change UART
            // At 115200, DISABLE_WATCHDOG with value 1 is first sent to a fixed address. This is
            // tried up to three times, once each, and stops at the first reply; getting no reply
            // does not end the run.
            if (_baudrate == 115200)
            {
                _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("UART Mode로 변경 중 입니다."), SystemFeedbackContext.OnProcess));
                for (int i = 0; i < 3; i++)
                {
                    NPacket packet = NPacket.Create(NAddress.Parse("80.ff.01"), NPacketType.Normal, NDataType.Read, (ushort)ControlMessageBag.DISABLE_WATCHDOG, 1);

                    packet.SkipPreamble = true;
                    packet.Command.IsTryOnce = true;
                    Crp crp = new Crp(packet);
                    _communicator.Send(crp);
                    crp.TransactionFinishWaitHandle.WaitOne();
                    if (crp.Result.State != CrpState.TryTimeOut)

                    {
                        _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("UART 모드로 변경되었습니다."), SystemFeedbackContext.OnProcess, null, 95));
                        break;
                    }
                }
            }
            #endregion

            #region Get Device Info
            // Polls BLOCK_WRITE_PROTECT until the device answers, sending to AllBroadCast on even
            // retries and SelfBroadCast on odd ones. Each timeout reports a wait message, and the
            // 51st timeout reports failure and ends the run.
            int retry = 0;
            while (true)
            {
                if(retry % 2 == 0)
                {
                    target = NAddress.AllBroadCast;
                }
                else
                {                
                    target = NAddress.SelfBroadCast;
                }
                NPacket packet = NPacket.Create(target, NPacketType.Normal, NDataType.Read, (ushort)ControlMessageBag.BLOCK_WRITE_PROTECT, 0);
                packet.TimeOut = 150;
                packet.SkipPreamble = true;
                Crp crp = new Crp(packet);
                _communicator.Send(crp);
                crp.TransactionFinishWaitHandle.WaitOne();
                if (crp.Result.State == CrpState.TryTimeOut)
                {
                    _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("DlgUARTUpdate_WaitReplyPCB"), SystemFeedbackContext.OnProcess));
                    retry++;
                    if (retry <= 50)
                    {
                        continue;
                    }
                    else
                    {
                        _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("DlgUARTUpdate_Fail"), SystemFeedbackContext.Failed));
                        break;
                    }
                }
                else
                {
                    _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("DlgUARTUpdate_DownloadStart"), SystemFeedbackContext.OnProcess));
                    #region Change Mode

                    // From here on every request goes to SelfBroadCast.
                    target = NAddress.SelfBroadCast;
                    ResetType responseMode;
                    // The device must already report SystemResetEraseData; any other mode, or no
                    // valid reply, ends the run.
                    if (TryReadDownloadMode(target, out responseMode))
                    {
                        if (responseMode != ResetType.SystemResetEraseData)
                        {
                            _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("DlgUARTUpdate_FailModeChange"), SystemFeedbackContext.Failed));
                            break;
                        }
                    }
                    else
                    {
                        _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("DlgUARTUpdate_FailNoAck"), SystemFeedbackContext.Failed));
                        break;
                    }
                    #endregion

                    #region Check bootloader size
                    // For 115200, SET_BAUD_RATE with value 2 is sent at 9600, then the port is
                    // closed, the code waits 3 seconds and reopens at 115200, so all later traffic
                    // uses the new speed. For other rates, value 1 is sent and the port stays at
                    // 9600.
                    if (_baudrate == 115200)
                    {
                        NPacket setSpeedPacket = NPacket.Create(target, NPacketType.Normal, NDataType.Read, (ushort)ControlMessageBag.SET_BAUD_RATE, 2);
                        setSpeedPacket.TimeOut = 1000;
                        setSpeedPacket.SkipPreamble = true;
                        Crp setSpeedCrp = new Crp(setSpeedPacket);
                        _communicator.Send(setSpeedCrp);
                        setSpeedCrp.TransactionFinishWaitHandle.WaitOne();
                        _communicator.Close();
                        Thread.Sleep(3000);
                        _communicator = new SerialCommunicator(115200, ServiceManager.ConfigService.SelectedPort);
                        if (!_communicator.Open())
                        {
                            _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("DlgUARTUpdate_FailOpenSerialPort") + ServiceManager.ConfigService.SelectedPort.ToString(),
                                SystemFeedbackContext.Failed));
                        }
                    }
                    else
                    {
                        NPacket setSpeedPacket = NPacket.Create(target, NPacketType.Normal, NDataType.Read, (ushort)ControlMessageBag.SET_BAUD_RATE, 1);
                        setSpeedPacket.TimeOut = 1000;
                        setSpeedPacket.SkipPreamble = true;
                        Crp setSpeedCrp = new Crp(setSpeedPacket);
                        _communicator.Send(setSpeedCrp);
                        setSpeedCrp.TransactionFinishWaitHandle.WaitOne();
                    }
                    #region Read Downloader Mode
                    // Repeats the mode read on the possibly new connection, so a device that does
                    // not answer at the new speed ends the run here.
                    if (TryReadDownloadMode(target, out responseMode))
                    {
                        if (responseMode != ResetType.SystemResetEraseData)
                        {
                            _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("DlgUARTUpdate_FailModeChange"), SystemFeedbackContext.Failed));
                            break;
                        }
                    }
                    else
                    {
                        _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("DlgUARTUpdate_FailNoAck"), SystemFeedbackContext.Failed));
                        break;
                    }
                    #endregion

                    if (GetBootloaderSize() == -1)
                    {
                        _updateWorker.ReportProgress(0, new SystemFeedbackArgs("펌웨어 파일의 부트로더 사이즈와 선택한 기기의 부트로더 사이즈가 다릅니다.", 
                            SystemFeedbackContext.Failed));
                        break;
                    }
                    #endregion

                    #region HEX to BIN
                    _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("Dlg_Update_HexConvert"), SystemFeedbackContext.OnProcess, null, 5));

                    // HexToBin works through a static field: the input path is set, Hex2BinIntel
                    // runs, and the same field is read back as the binary path, so these steps
                    // must stay in this order.
                    HexToBin.downloadFile = _filePath;
                    HexToBin.Hex2BinIntel();

                    _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("DlgUARTUpdate_CompleteHexConvert"), SystemFeedbackContext.OnProcess, null, 10));
                    _filePath = HexToBin.downloadFile;
                    #endregion

                    #region Send Data
                    int appDataOffset;
                    // A bootloader size of 32 skips 32768 bytes; any other value skips 16384.
                    if (_fileBootloaderSize == 32) appDataOffset = APP_DATA_OFFSET_32K;
                    else appDataOffset = APP_DATA_OFFSET;

                    byte[] data;
                    try
                    {
                        // A binary shorter than the offset gives a negative array length in
                        // GetDataBuffer, which throws and lands in this catch just like a read
                        // error.
                        data = GetDataBuffer(_filePath, appDataOffset);
                    }
                    catch (Exception)
                    {
                        _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("DlgUARTUpdate_Fail"), SystemFeedbackContext.Failed));
                        break;
                    }
                    // Ceiling division: for 2500 bytes, 2500 / 1024 = 2 with remainder 452, so
                    // three segments of 1024, 1024 and 452 bytes are sent.
                    int remainSegment = data.Length % DATA_PAYLOAD_SIZE;
                    int segmentCount = data.Length / DATA_PAYLOAD_SIZE;
                    int tryCount = 50;

                    // On the 9600 link each data packet gets a timeout value of 150 instead of 50.
                    if (_baudrate == 9600)
                        tryCount = 150;
                    

                    if (remainSegment != 0)
                    {
                        segmentCount++;
                    }
                    for (int i = 0; i < segmentCount; i++)
                    {
                        
                        // The final segment is sent only after a 2-second pause.
                        if (i == segmentCount - 1)
                        {
                            Thread.Sleep(2000);
                        }
                        // Each segment travels as the structure of a single write message set.
                        NMessageSet dataSet = new NMessageSet(9728);
                        dataSet.Structure = GenerateDataMsg(i, DATA_PAYLOAD_SIZE, data);
                        NPacket dataPacket = NPacket.Create(target, NPacketType.Normal, NDataType.Write, dataSet);
                        dataPacket.SkipPreamble = true;
                        // Each segment is tried once and its transaction result is not examined,
                        // so a lost segment shows up only in the CRC check that follows.
                        dataPacket.Command.IsTryOnce = true;
                        dataPacket.TimeOut = tryCount;
                        Crp dataCrp = new Crp(dataPacket);   
                        _communicator.Send(dataCrp);
                        dataCrp.TransactionFinishWaitHandle.WaitOne();
                        // Integer division happens before scaling. With 100 segments, i = 50 gives
                        // 50 * 0.9 = 45, plus 10 is 55. i = 99 gives (int)89.1 = 89, plus 10 is
                        // 99, which is then capped to 95.
                        int tmpProgress = 10 + (int)((i * 100 / segmentCount) * 0.9);// per 90%
                        if(tmpProgress >= 95)
                        {
                            tmpProgress = 95;
                        }
                        _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("DlgUARTUpdate_Downloading"), SystemFeedbackContext.OnProcess, null, tmpProgress));
                    }
                    #endregion

                    // The device checks this CRC of the whole payload against the data it
                    // received. Only a reply value of 1 leads to REBOOT with value 2 and a
                    // Finished report at 100.
                    NPacket crcPacket = NPacket.Create(target, NPacketType.Normal, NDataType.Read, (ushort)ControlMessageBag.CHECK_CRC, (int)_crcCalculator.ComputeChecksum(data));
                    crcPacket.SkipPreamble = true;
                    Crp crcCrp = new Crp(crcPacket);
                    _communicator.Send(crcCrp);
                    crcCrp.TransactionFinishWaitHandle.WaitOne();
                    // A timeout or an empty reply reports that no CRC acknowledgement came. Every
                    // branch ends the run, because the loop breaks after this block.
                    if (crcCrp.Result.State == CrpState.TryTimeOut || crcCrp.Result.ResponsePacket.MessageSetList == null || crcCrp.Result.ResponsePacket.MessageSetList.Count == 0)
                    {
                        _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("DlgUARTUpdate_FailNoCRCAck"), SystemFeedbackContext.Failed));
                    }
                    else if (crcCrp.Result.ResponsePacket.MessageSetList[0].MsgValue != 1)
                    {
                        _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("DlgUARTUpdate_CRCError"), SystemFeedbackContext.Failed));
                    }
                    else
                    {
                        _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("Dlg_Update_ConfirmCRC"), SystemFeedbackContext.OnProcess, null, 95));
                        _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("DlgUARTUpdate_ResetDevice"), SystemFeedbackContext.OnProcess, null, 97));
                        NPacket resetPacket = NPacket.Create(target, NPacketType.Normal, NDataType.Write, (ushort)ControlMessageBag.REBOOT, 2);
                        resetPacket.Command.IsTryOnce = true;
                        resetPacket.SkipPreamble = true;
                        Crp resetCrp = new Crp(resetPacket);
                        _communicator.Send(resetCrp);
                        resetCrp.TransactionFinishWaitHandle.WaitOne();
                        _updateWorker.ReportProgress(0, new SystemFeedbackArgs(LocalText.GetInstance().GetAppText("Dlg_Update_SuccessDownload"), SystemFeedbackContext.Finished, null, 100));
                    }

                    break;
                }
            }
            #endregion
        }

        
        /// <summary>
        /// Reads message 8204 from the target with a 1000 timeout and casts its value to ResetType.
        /// Returns false, leaving resetType as Undefined, on timeout, when the reply does not hold
        /// exactly one message set, or when that set has a different message number.
        /// </summary>
        private bool TryReadDownloadMode(NAddress target, out ResetType resetType)
        {
            resetType = ResetType.Undefined;
            NPacket packet = NPacket.Create(target, NPacketType.Normal, NDataType.Read, (ushort)8204, 0);
            packet.TimeOut = 1000;
            packet.SkipPreamble = true;
            Crp crp = new Crp(packet);
            _communicator.Send(crp);
            crp.TransactionFinishWaitHandle.WaitOne();
            if (crp.Result.State == CrpState.TryTimeOut)
            {
                return false;
            }
            else if (crp.Result.ResponsePacket.MessageSetList == null || crp.Result.ResponsePacket.MessageSetList.Count != 1)
            {
                return false;
            }
            else if (crp.Result.ResponsePacket.MessageSetList[0].MessageNumber != 8204)
            {
                return false;
            }
            else
            {
                resetType = (ResetType)crp.Result.ResponsePacket.MessageSetList[0].MsgValue;
                return true;
            }
        }

        /// <summary>
        /// Maps the device's SELECT_BOOTLOADER_SIZE reply to a data offset: 32768 when the value is
        /// 1, 16384 otherwise. It makes up to three attempts; if none gives a valid reply, the
        /// offset stays 16384.
        /// </summary>
        private void GetAppDataOffset(NAddress target, out int offset)
        {
            offset = APP_DATA_OFFSET;
            int retry = 0;
            while (true)
            {
                NPacket packet = NPacket.Create(target, NPacketType.Normal, NDataType.Read, (ushort)ControlMessageBag.SELECT_BOOTLOADER_SIZE, 0);
                packet.TimeOut = 1000;
                packet.SkipPreamble = true;
                Crp crp = new Crp(packet);
                _communicator.Send(crp);
                crp.TransactionFinishWaitHandle.WaitOne();
                if (crp.Result.State == CrpState.TryTimeOut || crp.Result.ResponsePacket.MessageSetList == null || crp.Result.ResponsePacket.MessageSetList.Count != 1 || crp.Result.ResponsePacket.MessageSetList[0].MessageNumber != (ushort)ControlMessageBag.SELECT_BOOTLOADER_SIZE)
                {
                    retry++;
                    if (retry < 3)
                    {
                        continue;
                    }
                }
                else
                {
                    if (crp.Result.ResponsePacket.MessageSetList[0].MsgValue == 1)
                        offset = APP_DATA_OFFSET_32K;
                }
                break;
            }
        }

        /// <summary>
        /// Returns the file contents after the first offset bytes. Example: a 40000-byte file with
        /// offset 32768 yields 7232 bytes, copied from position 32768.
        /// </summary>
        private byte[] GetDataBuffer(string filePath, int offset)
        {
            byte[] fileBuffer = File.ReadAllBytes(filePath);
            byte[] buffer = new byte[fileBuffer.Length - offset];

            Buffer.BlockCopy(fileBuffer, offset, buffer, 0, buffer.Length);

            return buffer;
        }

        /// <summary>
        /// Cuts out the segment with index segment, starting at segment * defaultSegmentSize. It is
        /// full size unless fewer bytes remain: for 2500 bytes and size 1024, segment 2 starts at
        /// 2048 and holds 452 bytes.
        /// </summary>
        private byte[] GenerateDataMsg(int segment, int defaultSegmentSize, byte[] data)

        {
            int remains = segment * defaultSegmentSize;
            int size;

            if ((data.Length - remains) < defaultSegmentSize)
            {
                size = data.Length - remains;
            }
            else
            {
                size = defaultSegmentSize;
            }

            byte[] result = new byte[size];


            Buffer.BlockCopy(data, segment * defaultSegmentSize, result, 0, size);

            return result;
        }
    }
}
