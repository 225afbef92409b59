/*
 * Runs a firmware download to a set of networked devices on one background worker, reporting each
 * stage as progress. Update stores the targets, the hex file path and the expected bootloader size
 * in fields, then starts UpdateProc. UpdateProc runs a fixed order: broadcast reset, network halt,
 * role and erase-mode reset, bootloader size check, hex-to-binary conversion, segmented send, CRC
 * check, final reset and network restart. The helpers share the target array: they set each item's
 * Status and Message, and later steps act only on items still marked Processing. Negative progress
 * values carry status text or the updated array instead of a percentage.
 */
using System;
using System.ComponentModel;
using System.Threading;
using TalbeNia.Communicator.NASA;
using TalbeNia.Shared;
using TalbeNia.Shared.NASA;
using System.IO;
using TalbeNia.Shared.IO;

namespace TalbeNia.Service
{
    /// <summary>
    /// Sends a firmware image to the devices in the target list and reports each stage through
    /// ProgressChanged, which is raised with this service as the sender.
    /// </summary>
    public class DeviceUpdateService
    {
        /// <summary>
        /// Number of leading bytes skipped in the converted binary when the bootloader size is not
        /// 32; APP_DATA_OFFSET_32K is used when it is 32.
        /// </summary>
        private const int APP_DATA_OFFSET = 16384;
        private const int APP_DATA_OFFSET_32K = 32768;

        /// <summary>
        /// Largest data message sent per segment; the last segment carries whatever is left over.
        /// </summary>
        private const int DATA_PAYLOAD_SIZE = 1024;

        BackgroundWorker _updateWorker;
        /// <summary>
        /// Shared by every step; each entry's Status and Message are changed in place, and the
        /// whole array is sent as progress UserState so a listener can redraw it.
        /// </summary>
        DeviceUpdateItemInfo[] _targetAddressList;
        Crc16Ccitt _crcCalculator;
        private string _filePath;

        /// <summary>
        /// Bootloader size given by the caller; the code compares it only with 16 and 32.
        /// </summary>
        int _fileBootloaderSize;
        public event EventHandler updateAsyncSendStatus;
        private bool isDeviceUpdating = false;
        public bool IsDeviceUpdating
        {
            get { return this.isDeviceUpdating; }
            // Raises updateAsyncSendStatus with null event args on every set, even when the value
            // does not change; inside UpdateProc this runs on the worker thread.
            set
            {
                this.isDeviceUpdating = value;
                if (this.updateAsyncSendStatus != null)
                    this.updateAsyncSendStatus(this, null);
            }
        }

        public event ProgressChangedEventHandler ProgressChanged;

        public DeviceUpdateService()
        {
            // The same CRC instance later computes the single checksum that is written to every
            // device still marked Processing.
            _crcCalculator = new Crc16Ccitt(InitialCrcValue.Zeros);

            _updateWorker = new BackgroundWorker();
            _updateWorker.WorkerSupportsCancellation = true;
            _updateWorker.DoWork += UpdateProc;
            // Forwards the worker's progress events with this service as the sender, so listeners
            // see the service and not the worker.
            _updateWorker.ProgressChanged += (sender, e) =>
            {
                if (this.ProgressChanged != null)
                {
                    this.ProgressChanged(this, e);
                }
            };
            _updateWorker.WorkerReportsProgress = true;
        }

        /// <summary>
        /// RunWorkerAsync throws if the worker is already busy, so call this only when no update is
        /// running; the fields set here are read by UpdateProc and every helper.
        /// </summary>
        public void Update(DeviceUpdateItemInfo[] targetAddressList, string filePath, int bootloaderSize)
        {
            _targetAddressList = targetAddressList;
            _filePath = filePath;
            _fileBootloaderSize = bootloaderSize;

            _updateWorker.RunWorkerAsync();
        }

        private void UpdateProc(object sender, DoWorkEventArgs e)
        {
            if (Thread.CurrentThread.Name == null) Thread.CurrentThread.Name = "F/W update Proc";
            this.IsDeviceUpdating = true;

            string updateResult;

            // reset command
            for (int count = 0; count < 3; count++)
            {
                // Sends the normal-mode reset as a broadcast three times in a row; no reply is
                // read.
                ServiceManager.CommunicationService.ResetDevice(NAddress.SelfBroadCast, ResetType.SystemResetNormalMode);
            }

            // Waits 30 seconds after the resets before the network halt begins.
            Thread.Sleep(30 * 1000);
            // 역할배정전, 네트웍을 스탑시킨다.
            if (TryNetworkStop(out updateResult) == false)
            {
                // Progress -2 carries an abort message; -1 is used for status text, list refreshes
                // and the abort when no device remains Processing.
                _updateWorker.ReportProgress(-2, updateResult);
                this.IsDeviceUpdating = false;
                return;
            }

            // 리셋과많은 역할배정이 동시에 진행된다.
            if (TryResetWithRoleAssign(out updateResult) == false)
            {
                this.IsDeviceUpdating = false;
                _updateWorker.ReportProgress(-2, updateResult);
                return;
            }

            // Stays true only if no item is still Processing after the erase-mode step, which
            // means every device failed and the run stops.
            bool isTrue = true;

            foreach (DeviceUpdateItemInfo info in _targetAddressList)
            {
                if (info.Status == DeviceUpdateItemInfo.DownloadStatus.Processing)
                {
                    isTrue = false;
                    break;
                }
            }

            if (isTrue == true)
            {
                _updateWorker.ReportProgress(-1, LocalText.GetInstance().GetAppText("DlgSWUpdate_FailDownload"));                
                this.IsDeviceUpdating = false;
                return;
            }

            // Sends the before-download role value; the helper returns false on no path, so this
            // check never aborts.
            if (TryAssignDirection(false, out updateResult) == false)
            {
                _updateWorker.ReportProgress(-2, LocalText.GetInstance().GetAppText("DlgSWUpdate_FailDownload"));
                this.IsDeviceUpdating = false;
                return;
            }

            // GetBootloaderSize returns -1 when the device's bootloader size does not match
            // _fileBootloaderSize, and the run stops before any data is sent.
            if (this.GetBootloaderSize(_targetAddressList) == -1)
            {
                _updateWorker.ReportProgress(-2, "펌웨어파일의 부트로더 사이즈와 선택한 기기의 부트로더 사이즈가 다릅니다.");
                this.IsDeviceUpdating = false;
                return;
            }

            // hex to bin           
            _updateWorker.ReportProgress(5, LocalText.GetInstance().GetAppText("Dlg_Update_HexConvert"));            
            // HexToBin works through a static field: the path must be set before Hex2BinIntel
            // runs, and the converted file's path is read back from the same field afterward.
            HexToBin.downloadFile = _filePath;
            HexToBin.Hex2BinIntel();
            _filePath = HexToBin.downloadFile;

            _updateWorker.ReportProgress(10, string.Empty);

            byte[] data;
            NAddress target = NAddress.SelfBroadCast;            

            int offset;
            // A bootloader size of 32 skips 32768 bytes; any other value skips 16384. For example,
            // a 20000-byte binary with a size of 16 leaves 3616 bytes to send.
            if (_fileBootloaderSize == 32)
                offset = APP_DATA_OFFSET_32K;
            else
                offset = APP_DATA_OFFSET;
            
            try
            {
                // If the file is shorter than the offset, the negative array size throws, so the
                // catch restarts all four network layers and aborts.
                data = GetDataBuffer(_filePath, offset);
            }
            catch (Exception)
            {
                ServiceManager.CommunicationService.NetworkStart(NetworkLayer.LocalLayer);
                ServiceManager.CommunicationService.NetworkStart(NetworkLayer.ModuleLayer);
                ServiceManager.CommunicationService.NetworkStart(NetworkLayer.SetLayer);
                ServiceManager.CommunicationService.NetworkStart(NetworkLayer.ControlLayer);
                _updateWorker.ReportProgress(-2, LocalText.GetInstance().GetAppText("DlgSWUpdate_FailDownload"));
                this.IsDeviceUpdating = false;
                return;
            }
            // Example: 2500 bytes gives 2 full segments of 1024 and a remainder of 452, so
            // totalSegment becomes 3.
            int borderSegCount = data.Length % DATA_PAYLOAD_SIZE;
            int totalSegment = data.Length / DATA_PAYLOAD_SIZE;

            // Merged Division Check
            if (borderSegCount != 0)
                totalSegment = totalSegment + 1;

            for (int segment = 0; segment < totalSegment; segment++)
            {
                // Waits 2 seconds before the last segment only.
                if (segment == (totalSegment - 1))
                {
                    Thread.Sleep(2 * 1000);
                }

                // Every segment goes out as message 0x2600, and its payload is the slice from
                // GenerateDataMsg.
                NMessageSet nMsgSet = new NMessageSet(0x2600);
                
                nMsgSet.Structure = this.GenerateDataMsg(segment, DATA_PAYLOAD_SIZE, data);

                NPacket update;
                // The first entry decides the destination. An outdoor entry always gets a module
                // broadcast. Otherwise a single target is addressed directly and several targets
                // get a set broadcast.
                if (_targetAddressList[0].Address.Class == NAddress.AddressClass.Outdoor)
                {
                    update = NPacket.Create(NAddress.ModuleBroadCast, NPacketType.Normal, NDataType.Write, nMsgSet);
                }
                else
                {
                    if (_targetAddressList.Length == 1)
                        update = NPacket.Create(_targetAddressList[0].Address, NPacketType.Normal, NDataType.Write, nMsgSet);
                    else
                        update = NPacket.Create(NAddress.SetBoradCast, NPacketType.Normal, NDataType.Write, nMsgSet);
                }

                // Each segment is sent once and the result is not read, so a lost segment shows up
                // only as a CRC failure later.
                update.SkipPreamble = true;
                update.Command.IsTryOnce = true;
                ServiceManager.CommunicationService.NSend(update);

                // The cast applies to the whole scaled product after integer division. With 200
                // segments, segment 100 gives 100*100/200=50, times 0.9 is 45, so 55%. Segment 199
                // gives 99, times 0.9 is 89.1, so 99, which is then capped at 95.
                int percent = 10 + (int)(segment * 100 / totalSegment * 0.9);

                //95%까지만 보고, Reset하기까지 기다린다.
                if (percent >= 95 )
                    percent = 95;

                // Progress stops at 95 here; only the successful end reports 100.
                _updateWorker.ReportProgress(percent, string.Empty);
            }

            // Sends the after-download role value (0) to the outdoor address whose SetAddress is
            // 0; as before, this never returns false.
            if (TryAssignDirection(true, out updateResult) == false)
            {
                _updateWorker.ReportProgress(-2, LocalText.GetInstance().GetAppText("DlgSWUpdate_FailDownload"));
                this.IsDeviceUpdating = false;
                return;
            }

            // Writes the whole image's CRC (message 0x2200) to each device still Processing and
            // checks the one-value reply.
            foreach (DeviceUpdateItemInfo info in _targetAddressList)
            {
                if (info.Status != DeviceUpdateItemInfo.DownloadStatus.Processing)
                    continue;

                // write crc check
                NPacket crc = NPacket.Create(info.Address, NPacketType.Normal, NDataType.Write, 0x2200, (int)_crcCalculator.ComputeChecksum(data));
                // A one-second timeout per device; a Deposed result counts as no reply.
                crc.TimeOut = 1000;
                crc.SkipPreamble = true;
                // Only a reply whose first message value is 1 keeps the device Processing; a
                // missing reply or any other value marks it Failed with a CRC error.
                CrpResult result = ServiceManager.CommunicationService.NSend(crc);

                if (result.State == CrpState.Deposed || result.ResponsePacket.MessageSetList == null || result.ResponsePacket.MessageSetList.Count == 0)
                {
                    info.Message = LocalText.GetInstance().GetAppText("DlgSWUpdate_CRCError");
                    info.Status = DeviceUpdateItemInfo.DownloadStatus.Failed;
                    
                    _updateWorker.ReportProgress(95, _targetAddressList);
                }
                else if (result.ResponsePacket.MessageSetList[0].MsgValue != 1)
                {
                    info.Message = LocalText.GetInstance().GetAppText("DlgSWUpdate_CRCError");
                    info.Status = DeviceUpdateItemInfo.DownloadStatus.Failed;
                    _updateWorker.ReportProgress(95, _targetAddressList);
                }
                else
                {
                    // Keeps Processing, so TryResetDownloadEnd resets this device into silent mode
                    // instead of erasing it.
                    info.Message = LocalText.GetInstance().GetAppText("Dlg_Update_ConfirmCRC");
                    info.Status = DeviceUpdateItemInfo.DownloadStatus.Processing;

                    _updateWorker.ReportProgress(95, _targetAddressList);
                }
            }

            // The helper returns true on every path, so in practice this abort branch is never
            // taken.
            if (TryResetDownloadEnd(out updateResult) == false)
            {
                _updateWorker.ReportProgress(-2, LocalText.GetInstance().GetAppText("DlgSWUpdate_FailDownload"));
                this.IsDeviceUpdating = false;
                return;
            }

            // 3초후에 요청
            Thread.Sleep(3 * 1000);

            // network restart
            ServiceManager.CommunicationService.NetworkStart(NetworkLayer.LocalLayer);
            // Restarts the layers in the order local, module, set, control, which is the reverse
            // of the stop order in TryNetworkStop.
            ServiceManager.CommunicationService.NetworkStart(NetworkLayer.ModuleLayer);
            ServiceManager.CommunicationService.NetworkStart(NetworkLayer.SetLayer);
            ServiceManager.CommunicationService.NetworkStart(NetworkLayer.ControlLayer);

            // Clears the busy flag before the final 100% report.
            this.IsDeviceUpdating = false;
            _updateWorker.ReportProgress(100, LocalText.GetInstance().GetAppText("DlgSWUpdate_NetworkRestart"));

            
            return;
        }

        /// <summary>
        /// Stops the control, module, local and set layers in that order; the reply or lack of
        /// reply for each is reported only. Success depends on the packet-count check below, and
        /// errorMessage is always empty.
        /// </summary>
        private bool TryNetworkStop(out string errorMessage)
        {
            errorMessage = string.Empty;

            // Progress 1 is used for every message in the halt step.
            _updateWorker.ReportProgress(1, LocalText.GetInstance().GetAppText("DlgSWUpdate_NetworkHaltTrying"));

            // 상위 레이어 먼더 STOP!
            if (ServiceManager.CommunicationService.NNetworkStop(NetworkLayer.ControlLayer) == true)
            {
                _updateWorker.ReportProgress(1, LocalText.GetInstance().GetAppText("DlgSWUpdate_ReplyMsgControl"));
            }
            else
            {
                _updateWorker.ReportProgress(1, LocalText.GetInstance().GetAppText("DlgSWUpdate_NoReplyMsgControl"));
            }

            if (ServiceManager.CommunicationService.NNetworkStop(NetworkLayer.ModuleLayer) == true)
            {
                _updateWorker.ReportProgress(1, LocalText.GetInstance().GetAppText("DlgSWUpdate_ReplyMsgModule"));
            }
            else
            {
                _updateWorker.ReportProgress(1, LocalText.GetInstance().GetAppText("DlgSWUpdate_NoReplyMsgModule"));
            }

            if (ServiceManager.CommunicationService.NNetworkStop(NetworkLayer.LocalLayer) == true)
            {
                _updateWorker.ReportProgress(1, LocalText.GetInstance().GetAppText("DlgSWUpdate_ReplyMsgLocal"));
            }
            else
            {
                _updateWorker.ReportProgress(1, LocalText.GetInstance().GetAppText("DlgSWUpdate_NoReplyMsgLocal"));
            }

            if (ServiceManager.CommunicationService.NNetworkStop(NetworkLayer.SetLayer) == true)
            {
                _updateWorker.ReportProgress(1, LocalText.GetInstance().GetAppText("DlgSWUpdate_ReplyMsgSet"));
            }
            else
            {
                _updateWorker.ReportProgress(1, LocalText.GetInstance().GetAppText("DlgSWUpdate_NoReplyMsgSet"));
            }

            // 패킷 전송 대기...
            Thread.Sleep(1000);

            // Takes a snapshot of the received-packet counter one second after the stop commands,
            // and compares it with the counter again after 10 more seconds.
            uint networkPacketCount = ServiceManager.CommunicationService.NReceivedPacketCount;

            // 10초대기
            Thread.Sleep(10 * 1000);

            // Any change in the counter means traffic is still arriving. All targets are then
            // marked Failed and the updated list is reported before false is returned.
            if (networkPacketCount - ServiceManager.CommunicationService.NReceivedPacketCount != 0)
            {
                _updateWorker.ReportProgress(-1, LocalText.GetInstance().GetAppText("DlgSWUpdate_FailHalt"));
                
                foreach (DeviceUpdateItemInfo info in _targetAddressList)
                {
                    info.Message = LocalText.GetInstance().GetAppText("DlgSWUpdate_FailStop");
                    info.Status = DeviceUpdateItemInfo.DownloadStatus.Failed;
                }

                _updateWorker.ReportProgress(-1, _targetAddressList);
                return false;
            }

            _updateWorker.ReportProgress(-1, LocalText.GetInstance().GetAppText("DlgSWUpdate_SuccessHalt"));
            return true;
        }

        /// <summary>
        /// Resets devices that failed into erase mode and devices still Processing into normal
        /// silent mode, 500 ms apart. It then reads back each Processing device's mode. The method
        /// returns true on every path.
        /// </summary>
        private bool TryResetDownloadEnd(out string errorMessage)
        {
            // Only Processing devices wait 500 ms after their reset; erase resets go out back to
            // back.
            foreach (DeviceUpdateItemInfo info in _targetAddressList)
            {
                if (info.Status != DeviceUpdateItemInfo.DownloadStatus.Processing)
                {
                    ServiceManager.CommunicationService.ResetDevice(info.Address, ResetType.SystemResetEraseData);
                }
                else
                {
                    ServiceManager.CommunicationService.ResetDevice(info.Address, ResetType.SystemResetNormalSilentMode);
                    Thread.Sleep(500);
                }
            }

            // Waits 3 seconds for the devices to restart before their modes are read back.
            Thread.Sleep(3 * 1000);

            foreach (DeviceUpdateItemInfo info in _targetAddressList)
            {
                ResetType cmdCode;

                if (info.Status != DeviceUpdateItemInfo.DownloadStatus.Processing)
                    continue;

                // A device that confirms silent mode keeps Processing with a success message. A
                // different mode or no reply marks it Failed.
                if (TryReadDownloadMode(info.Address, out cmdCode))
                {
                    if (cmdCode != ResetType.SystemResetNormalSilentMode)
                    {
                        info.Status = DeviceUpdateItemInfo.DownloadStatus.Failed;
                        info.Message = LocalText.GetInstance().GetAppText("DlgSWUpdate_NoSilentMode");
                    }
                    else
                        info.Message = LocalText.GetInstance().GetAppText("Dlg_Update_SuccessDownload");
                }
                else
                {
                    info.Status = DeviceUpdateItemInfo.DownloadStatus.Failed;
                    info.Message = LocalText.GetInstance().GetAppText("DlgSWUpdate_NoAckCheckMode");                    
                }
            }

            // Sends the refreshed list so each device's final state is shown before the network
            // restarts.
            _updateWorker.ReportProgress(-1, _targetAddressList);
            errorMessage = string.Empty;

            NAddress targetAddr = null;

            // When the first entry is an outdoor unit with a nonzero SetAddress, the same address
            // with SetAddress 0 is also reset to silent mode, and the code waits one second.
            if (_targetAddressList[0].Address.Class == NAddress.AddressClass.Outdoor && _targetAddressList[0].Address.SetAddress != 0)
            {
                targetAddr = _targetAddressList[0].Address.Clone();
                targetAddr.SetAddress = 0;

                ServiceManager.CommunicationService.ResetDevice(targetAddr, ResetType.SystemResetNormalSilentMode);
                Thread.Sleep(1 * 1000);
            }

            return true;
        }

        /// <summary>
        /// For an outdoor first entry, writes message 0x200E to that address with SetAddress 0:
        /// value 2 before the download and 0 after it. The reply is not checked, and the method
        /// always returns true.
        /// </summary>
        private bool TryAssignDirection(bool isDirectReset, out string errorMessage)
        {
            errorMessage = string.Empty;

            NAddress targetAddr = null;
            NPacket assign = null;


            // A single target with SetAddress 0 needs no role message, so the method returns at
            // once.
            if (this._targetAddressList.Length == 1
                && this._targetAddressList[0].Address.SetAddress == 0)
            {
                // 실내기 단독업데이트
                return true;
            }

            if (_targetAddressList[0].Address.Class == NAddress.AddressClass.Outdoor)
            {
                targetAddr = _targetAddressList[0].Address.Clone();
                targetAddr.SetAddress = 0;

                // The return value of this call is not used here.
                ServiceManager.DeviceUnitService.GetOutdoorMain();

                if (isDirectReset == true)
                {
                    // The inline comment marks 0 as done with an immediate reset.
                    assign = NPacket.Create(targetAddr, NPacketType.Normal, NDataType.Write, 0x200E, 0 /*Done, 바로 리셋*/);
                }
                else
                {
                    assign = NPacket.Create(targetAddr, NPacketType.Normal, NDataType.Write, 0x200E, 2);
                }

                assign.TimeOut = 1000;
                assign.Command.IsTryOnce = true;
                CrpResult result = ServiceManager.CommunicationService.NSend(assign);
            }

            return true;
        }

        /// <summary>
        /// Puts the gateway into gateway mode when needed, then resets every Processing device into
        /// erase mode and confirms the mode. A gateway failure aborts the run; a failure on one
        /// device only marks that item Failed.
        /// </summary>
        private bool TryResetWithRoleAssign(out string errorMessage)
        {
            errorMessage = string.Empty;
            NAddress targetAddr = null; 
            
            // Gateway 롤배정하면 기기(Direct Reset)는 응답을 하지 않습니다.Gateway롤을 배정시 해당 기기를 Direct Reset 합니다.(롤배정 과정에서 상위기기는 롤배정 패킷만 발송하고 기기는 Direct Reset)
            bool isFindGateway = false;

            // An outdoor entry with SetAddress 0 in the list counts as the gateway, so no separate
            // gateway reset is sent.
            foreach (DeviceUpdateItemInfo info in _targetAddressList)
            {
                if (info.Address.Class == NAddress.AddressClass.Outdoor && info.Address.SetAddress == 0)
                {
                    isFindGateway = true;
                    break;
                }
            }

            // Otherwise, for an outdoor first entry, a copy of its address with SetAddress 0 is
            // used as the gateway.
            if (_targetAddressList[0].Address.Class == NAddress.AddressClass.Outdoor && isFindGateway == false)
            {
                targetAddr = _targetAddressList[0].Address.Clone();
                targetAddr.SetAddress = 0;

                // A missing unit only sets errorMessage here; the run does not stop. The gateway
                // reset below still happens, and a later failure replaces this text.
                if (ServiceManager.ControlLayerService.SelectedControlUnit.DeviceUnits.ContainsKey(targetAddr.Key) == false)
	                {
                        errorMessage = LocalText.GetInstance().GetAppText("DlgSWUpdate_NoGatewayDevice") + targetAddr.ToString();
	                }

                // gateway mode
                ServiceManager.CommunicationService.ResetDevice(targetAddr, ResetType.SystemResetGatewayMode);
                // Waits one second after the gateway reset before reading its mode; a wrong mode
                // or no reply returns false.
                Thread.Sleep(1 * 1000);
                ResetType gateway;
                if (TryReadDownloadMode(targetAddr, out gateway))
                {
                    if (gateway != ResetType.SystemResetGatewayMode)
                    {
                        errorMessage = LocalText.GetInstance().GetAppText("DlgSWUpdate_FailAssignRoll") + targetAddr.ToString();
                        return false;
                    }
                }
                else
                {
                    errorMessage = LocalText.GetInstance().GetAppText("DlgSWUpdate_NoAckGateway") + targetAddr.ToString();
                    return false;
                }
            }

            // Erase-mode resets go out 500 ms apart, with a further 500 ms wait before the first
            // read-back.
            foreach (DeviceUpdateItemInfo info in _targetAddressList)
            {
                if (info.Status != DeviceUpdateItemInfo.DownloadStatus.Processing)
                    continue;

                // Auto Update EarseData
                ServiceManager.CommunicationService.ResetDevice(info.Address, ResetType.SystemResetEraseData);
                Thread.Sleep(500);
            }
            Thread.Sleep(500);
            ResetType reset;
            // A device passes only if it reports SystemResetEraseData; anything else, or no reply,
            // marks it Failed. The method still returns true, and UpdateProc stops if no item is
            // left Processing.
            foreach (DeviceUpdateItemInfo info in _targetAddressList)
            {
                if (info.Status != DeviceUpdateItemInfo.DownloadStatus.Processing)
                    continue;

                if (TryReadDownloadMode(info.Address, out reset))
                {
                    if (reset != ResetType.SystemResetEraseData)
                    {
                        info.Status = DeviceUpdateItemInfo.DownloadStatus.Failed;
                        info.Message = LocalText.GetInstance().GetAppText("DlgSWUpdate_FailChangeDownloadMode");
                    }
                    else
                        info.Message = LocalText.GetInstance().GetAppText("DlgSWUpdate_SuccessChangeDownloadMode");
                }
                else
                {
                    info.Status = DeviceUpdateItemInfo.DownloadStatus.Failed;
                    info.Message = LocalText.GetInstance().GetAppText("DlgSWUpdate_NoAckDownloadMode");
                }
            }

            // Reports the list after every device has been checked.
            _updateWorker.ReportProgress(-1, _targetAddressList);

            return true;
        }

        /// <summary>
        /// Reads message 0x200C from one device with a one-second timeout. It returns false on a
        /// Deposed result, a reply without exactly one message set, or a different message number;
        /// otherwise the value is cast to ResetType.
        /// </summary>
        private bool TryReadDownloadMode(NAddress target, out ResetType resetType)
        {
            resetType = ResetType.Undefined;

            NPacket read = NPacket.Create(target, NPacketType.Normal, NDataType.Read, 0x200C, 0);
            read.TimeOut = 1000;
            read.SkipPreamble = true;
            CrpResult result = ServiceManager.CommunicationService.NSend(read);

            // resetType stays Undefined on every false return.
            if (result.State == CrpState.Deposed)
            {
                return false;
            }
            else if (result.ResponsePacket.MessageSetList == null || result.ResponsePacket.MessageSetList.Count != 1)
            {
                return false;
            }
            else if (result.ResponsePacket.MessageSetList[0].MessageNumber != 0x200c)
            {
                return false;
            }

            resetType = (ResetType)result.ResponsePacket.MessageSetList[0].MsgValue;
            return true;
        }
        /// <summary>
        /// Reads message 0x201A from the first target only; the loop returns during its first pass,
        /// and an empty array gives -1. A value of 1 means 32, and any other value means 16. The
        /// result is returned only if it equals _fileBootloaderSize; otherwise -1 is returned.
        /// </summary>
        public int GetBootloaderSize(DeviceUpdateItemInfo[] targetAddressList)
        {
            int segment = -1;
            int num = 0;
            foreach (DeviceUpdateItemInfo target in targetAddressList)
            {
                CrpResult result;
                // Retries the read up to 10 times with the default timeout. The counter is
                // declared outside the target loop.
                while (true)
                {
                    NAddress t = target.Address;
                    NPacket read = NPacket.Create(t, NPacketType.Normal, NDataType.Read, 0x201A, 0);
                    read.SkipPreamble = true;
                    result = ServiceManager.CommunicationService.NSend(read);

                    if (result.State == CrpState.Deposed || result.ResponsePacket.MessageSetList == null ||
                        result.ResponsePacket.MessageSetList.Count != 1 || result.ResponsePacket.MessageSetList[0].MessageNumber != 0x201a)
                    {
                        num += 1;
                        if (num < 10)
                            continue;
                        else
                        {
                            // After 10 failed reads, a file size of 16 is accepted without a
                            // reply, and any other size returns -1.
                            if (_fileBootloaderSize == 16)
                                return 16;
                            else
                                return -1;
                        }

                    }
                    else
                        break;
                }

                if (result.ResponsePacket.MessageSetList[0].MsgValue == 1)
                    segment = 32;
                else
                    segment = 16;

                // For example, a device value of 1 with a file size of 16 gives 32 against 16, so
                // -1 is returned.
                if (_fileBootloaderSize == segment)
                    return segment;
                else
                    return -1;
            }
            return -1;
        }

        /// <summary>
        /// Picks the skip offset from the device's 0x201A value: 1 gives the 32K offset, and
        /// anything else or no reply keeps 16K.
        /// </summary>
        private void GetAppDataOffset(NAddress target, out int offset)
        {
            offset = APP_DATA_OFFSET;
            int num = 0;
            // Tries up to three times: the first two failures retry, and the third falls through
            // to break with the default offset.
            while (true)
            {
                NPacket read = NPacket.Create(target, NPacketType.Normal, NDataType.Read, 0x201A, 0);
                read.TimeOut = 1000;
                read.SkipPreamble = true;
                CrpResult result = ServiceManager.CommunicationService.NSend(read);

                if (result.State == CrpState.Deposed || result.ResponsePacket.MessageSetList == null ||
                    result.ResponsePacket.MessageSetList.Count != 1 || result.ResponsePacket.MessageSetList[0].MessageNumber != 0x201a)
                {
                    num += 1;
                    if (num < 3)
                        continue;
                }
                else
                {
                    if (result.ResponsePacket.MessageSetList[0].MsgValue == 1)
                        offset = APP_DATA_OFFSET_32K;
                }
                break;
            }
        }

        /// <summary>
        /// Returns the converted file's bytes after the first offset bytes; the CRC and all
        /// segments are taken from this array.
        /// </summary>
        private byte[] GetDataBuffer(string filePath, int offset)
        {
            byte[] crcSource = File.ReadAllBytes(filePath);
            // A file shorter than the offset gives a negative size, which throws; UpdateProc
            // catches this.
            byte[] source = new byte[crcSource.Length - offset];
            System.Buffer.BlockCopy(crcSource, offset, source, 0, source.Length);

            return source;
        }

        /// <summary>
        /// Returns a copy of one segment: a full defaultSegmentSize block, or the shorter tail for
        /// the last one.
        /// </summary>
        byte[] GenerateDataMsg(int segment, int defaultSegmentSize, byte[] data)
        {
            int segCount = segment * defaultSegmentSize;
            int msgSize;

            // With 2500 bytes, segment 2 starts at 2048, so 452 bytes remain, which is less than
            // 1024, so msgSize is 452.
            if (!(data.Length - segCount < defaultSegmentSize))
                msgSize = defaultSegmentSize;
            else
                msgSize = (data.Length - segCount);

            byte[] structure = new byte[msgSize];
            // The copy starts at segment*defaultSegmentSize, which is the same value as segCount.
            System.Buffer.BlockCopy(data, segment * defaultSegmentSize, structure, 0, msgSize);

            return structure;
        }
    }
}
