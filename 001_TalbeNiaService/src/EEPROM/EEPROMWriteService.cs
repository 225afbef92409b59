/*
 * Queues EEPROM download tasks and device address-change tasks and runs them one at a time on a
 * background worker, sending each step as a packet through the shared communication service.
 * Pushing a task starts the worker lazily. The worker polls the shared queue and hands each task
 * to the matching RunWriteTask overload. A download runs a fixed sequence of steps and reports
 * through ReportProgress, which TaskQueueProcNotify turns into events. A task that finds the queue
 * empty sends the closing power-off packet and reports Finished; earlier tasks report OnProcess
 * instead. OpenDataFile separately turns a delimited text file into an index-ordered list of
 * EEPROM items.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;

using TalbeNia.Communicator.NASA;
using TalbeNia.Shared;
using TalbeNia.Shared.IO;
using TalbeNia.Shared.NASA;

namespace TalbeNia.Service.EEPROM
{
    public class EEPROMWriteService
    {
        /// <summary>
        /// Payload bytes per data packet for non-duct content. Each packet also carries a 3-byte
        /// header, so every packet is 35 bytes, even for a zero-padded last segment.
        /// </summary>
        private const int OPTION_SEGEMENT_SIZE = 32;

        /// <summary>
        /// CRC-16/CCITT with a zero start value, shared by all instances. Its checksum goes into
        /// the pre-check message and is later compared with the device's read-back.
        /// </summary>
        private static Crc16Ccitt _crcCalculator = new Crc16Ccitt(InitialCrcValue.Zeros);

        /// <summary>
        /// Created on the first PushTask. In its reports, code 0 carries SystemFeedbackArgs, code 1
        /// carries an address-change task waiting for the user, and code 2 ends an address-change
        /// run.
        /// </summary>
        private BackgroundWorker _queueWorkerThread;

        /// <summary>
        /// Holds EEPROMWriteTask and AddressChangeTask objects together, so both kinds run in push
        /// order. Enqueue and dequeue go through Queue.Synchronized wrappers, which lock the same
        /// queue's SyncRoot.
        /// </summary>
        private Queue _taskQueue;

        public event EventHandler<SystemFeedbackArgs> SystemFeedbackReceived;
        /// <summary>
        /// Checked before each pass of the worker loop; while it is false the worker keeps polling.
        /// </summary>
        private bool _isDisposing = false;
        int count = 0;

        public EEPROMWriteService ()
        {
        }

        /// <summary>
        /// Reads from the start of the stream, so the stream must be seekable. Lines are skipped
        /// until one whose first tab-separated field is 0; that line and every line after it become
        /// items. Gaps in the index are filled with placeholder items named Empty with data 0, so
        /// while indices rise, each item's position equals its index. A stream with no 0 line
        /// yields an empty collection.
        /// </summary>
        public ReadOnlyCollection<EEPROMDataItem> OpenDataFile (Stream stream)
        {
            List<EEPROMDataItem> items = new List<EEPROMDataItem> ();

            StreamReader r = new StreamReader (stream);
            items.Clear ();

            String delimStr = "\t;";
            char[] delimiter = delimStr.ToCharArray ();

            String[] words  = null;
            String[] cutData  = null;
            // The reader has not read anything yet, so after this seek its first line really is
            // the stream's first line.
            r.BaseStream.Seek (0, SeekOrigin.Begin);
            while (!r.EndOfStream)
            {
                String data = r.ReadLine ();
                words = data.Split ('\t');
                Int32 readData = -1;
                // A non-numeric first field, such as a header line, makes Convert.ToInt32 throw;
                // it becomes -1 here, so the line is skipped.
                try
                {
                    readData = System.Convert.ToInt32 (words[0]);
                }
                catch (Exception)
                {
                    readData = -1;
                }
                // After the 0 row, the inner loop consumes the rest of the stream, so the outer
                // loop then ends. From here on, a non-numeric index or a data value above 255
                // throws instead of being skipped.
                if (readData == 0)
                {
                    items.Add (EEPROMDataItem.Parse (words));
                    readData ++;
                    while (!r.EndOfStream)
                    {
                        data = r.ReadLine ();
                        // The limit of 4 keeps any trailing fourth field whole even if it holds
                        // tabs or semicolons; Parse reads only the first three.
                        cutData = data.Split (delimiter, 4);
                        Int32 index = System.Convert.ToInt32 (cutData[0]);
                        // Example: after index 3, readData is 4. A line with index 6 adds
                        // placeholders 4 and 5, then item 6, and readData becomes 7. An index
                        // lower than expected adds no placeholders and is appended as it stands.
                        if (readData != index)
                        {
                            for (Int32 i = readData; i < index; i ++)
                            {
                                items.Add (EEPROMDataItem.Parse (new string[] {i.ToString (), "Empty", "0", "Empty"}));

                            }
                        }
                        items.Add (EEPROMDataItem.Parse (cutData));

                        readData = index + 1;
                    }
                }
            }
            // The count includes placeholders. Debug calls are compiled only into DEBUG builds.
            Debug.WriteLine ("EEPROM Data Index: " + items.Count);

            return items.AsReadOnly ();
        }

        public event EventHandler AddressChangeFinished;

        /// <summary>
        /// The first push creates the queue and starts the worker; later pushes only enqueue. The
        /// worker may be in its 2-second sleep, so a new task can wait that long before it starts.
        /// </summary>
        public void PushTask (EEPROMWriteTask task)
        {
            if (_taskQueue == null)
            {
                Initialize ();
            }

            Queue.Synchronized (_taskQueue).Enqueue (task);
        }

        private void Initialize ()
        {
            // The queue must exist before RunWorkerAsync, since the worker reads its Count at
            // once.
            _taskQueue = new Queue ();

            _queueWorkerThread = new BackgroundWorker ();

            _queueWorkerThread.DoWork += new DoWorkEventHandler (TaskQueueProc);
            _queueWorkerThread.ProgressChanged += new ProgressChangedEventHandler (TaskQueueProcNotify);
            // Without this flag ReportProgress throws InvalidOperationException, and every status
            // report from the worker goes through ReportProgress.
            _queueWorkerThread.WorkerReportsProgress = true;

            _queueWorkerThread.RunWorkerAsync ();
        }

        /// <summary>
        /// Runs where BackgroundWorker raises ProgressChanged, on the context captured when the
        /// worker started. Every report goes to SystemFeedbackReceived. Address-change reports
        /// carry a task rather than SystemFeedbackArgs, so the as cast gives those handlers null
        /// args.
        /// </summary>
        private void TaskQueueProcNotify (object sender, ProgressChangedEventArgs e)
        {
            if (SystemFeedbackReceived != null)
            {
                SystemFeedbackReceived (this, e.UserState as SystemFeedbackArgs);
            }

            // Code 2 marks the end of address changes, either a user cancel or a drained queue. A
            // code-1 report with an AddressChangeTask goes to SendNotify, while RunWriteTask waits
            // for that task's UserChoice to change.
            if (e.ProgressPercentage == 2)
            {
                if (AddressChangeFinished != null)
                {
                    AddressChangeFinished (this, new EventArgs ());
                }
            }
            else if (e.UserState is AddressChangeTask)
            {
                AddressChangeTask task = e.UserState as AddressChangeTask;
                task.SendNotify ();
            }
        }

		/// <summary>
		/// Broadcasts EEPROM_PowerOFF with value 1 on the caller's thread, outside the task queue,
		/// and clears count.
		/// </summary>
		public void StartOutdoorDownload()
		{
            NPacket packet = NPacket.Create(NAddress.ModuleBroadCast, NPacketType.Download, NDataType.Request, NMessageCode.EEPROM_PowerOFF, 1);
            ServiceManager.CommunicationService.NSend(packet);
            count = 0;
        }

        /// <summary>
        /// Takes one task per pass and dispatches it by runtime type to a RunWriteTask overload;
        /// any other object dequeued is dropped. With an empty queue it sleeps 2 seconds before
        /// checking again.
        /// </summary>
        private void TaskQueueProc (object sender, DoWorkEventArgs e)
        {
            while (!_isDisposing)
            {
                if (_taskQueue.Count > 0)
                {
                    Object taskGet = Queue.Synchronized (_taskQueue).Dequeue ();

                    if (taskGet is EEPROMWriteTask)
                    {
                        RunWriteTask (taskGet as EEPROMWriteTask);
                    }
                    else if (taskGet is AddressChangeTask)
                    {
                        RunWriteTask (taskGet as AddressChangeTask);
                    }
                }
                else
                {
                    System.Threading.Thread.Sleep (2000);
                }
            }
        }

        /// <summary>
        /// Sends one request whose value is the new address added to 0xffff00. The message code
        /// depends on whether the task targets an RMC, an MCU or neither, checked in that order.
        /// </summary>
        private void RunWriteTask (AddressChangeTask thisTask)
        {
            NPacket packet;

            if (thisTask.IsRMCAddressChangeTask)
            {
                packet = NPacket.Create(thisTask.Destination, NPacketType.Download, NDataType.Request,
                    NMessageCode.EEPROM_AddressChangeRMC, 0xffff00 + thisTask.AddressToChange);
            }
            else if (thisTask.IsMCUAddressChangeTask)
            {
                packet = NPacket.Create(thisTask.Destination, NPacketType.Download, NDataType.Request,
                    NMessageCode.EEPROM_AddressChangeMCU, 0xffff00 + thisTask.AddressToChange);
            }
            else
            {
                packet = NPacket.Create(thisTask.Destination, NPacketType.Download, NDataType.Request,
                    NMessageCode.EEPROM_AddressChange, 0xffff00 + thisTask.AddressToChange);
            }

            CrpResult response = ServiceManager.CommunicationService.NSend(packet);
            // With no ACK, the worker reports code 1 and then blocks, checking every 100 ms until
            // the UI side moves UserChoice off Initial. Cancel reports code 2 and stops; any other
            // choice falls through to the queue check below.
            if (response.State != CrpState.ACK)
            {
                thisTask.NotifyMessage = new NotifyMessageEventArgs(TaskStatus.NoAckFailed, true,
                    LocalText.GetInstance().GetAppText("MenuAddOn_Tools_AddressChange_NACK"));
                _queueWorkerThread.ReportProgress(1, thisTask);
                while (thisTask.NotifyMessage.UserChoice == UserChoiceInException.Initial)
                {
                    System.Threading.Thread.Sleep(100);
                }
                if (thisTask.NotifyMessage.UserChoice == UserChoiceInException.Cancel)
                {
                    _queueWorkerThread.ReportProgress(2, thisTask);
                    return;
                }
            }

            // Code 2 is raised only when the queue is drained, so a batch of queued address
            // changes raises AddressChangeFinished after its last task.
            if (_taskQueue.Count == 0)
            {
                _queueWorkerThread.ReportProgress(2, thisTask);
            }
        }

        /// <summary>
        /// Runs one download as a fixed handshake: enter download mode, CRC pre-check, data
        /// segments, CRC read-back, status polling, then an optional reset. A missing ACK at any
        /// step ends the task. Reported percentages rise through 3, 6, up to 88, then 91, 94 and
        /// 100.
        /// </summary>
        private void RunWriteTask (EEPROMWriteTask thisTask)
        {
            double dRetry = 3;
            Debug.Assert (thisTask.Status == TaskStatus.Initial);

            // With IsDirectComm, every packet uses REQUEST_ACK_TO_SELF and the closing power-off
            // goes to SelfBroadCast instead of the module broadcast. The other packets still go to
            // Destination.
            NAddress SendPacketToWhat = NAddress.ModuleBroadCast;
            NPacketType packType = NPacketType.Download;
            if (thisTask.IsDirectComm)
            {
                SendPacketToWhat = NAddress.SelfBroadCast;
                packType = NPacketType.REQUEST_ACK_TO_SELF;
            }
            // Download Mode
            NPacket packet = NPacket.Create(thisTask.Destination, packType, NDataType.Request, NMessageCode.Download_Mode, NMessageCode.Download_Mode_Action_Download_Mode);

            packet.MessageSetList.Add(
                new NMessageSet(NMessageCode.Download_Action_Code,
                    NMessageCode.Download_Action_Code_Download));

            // An empty queue here means this is the last task, so its failures and its success
            // report Finished and send the closing power-off packet. While tasks remain queued,
            // results are reported as OnProcess and the power-off is left to the last task.
            if (_taskQueue.Count == 0)
            {
                dRetry = 0;
            }

            CrpResult response = ServiceManager.CommunicationService.NSend(packet);
            if (response.State != CrpState.ACK)
            {
                // Both branches end the task. With dRetry at 0, control leaves through the end of
                // the method because the success branch is skipped.
                if (dRetry == 0)
                {
                    _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Fail to change download mode", SystemFeedbackContext.Finished, thisTask.Destination, 0));
                    NPacket p = NPacket.Create(SendPacketToWhat, packType, NDataType.Request, NMessageCode.EEPROM_PowerOFF, 2);
                    ServiceManager.CommunicationService.NSend(p);
                }
                else
                {
                    _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Fail to change download mode", SystemFeedbackContext.OnProcess, thisTask.Destination, 0));
                    return;
                }
            }
            else
            {
                // request crc pre check
                _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Start to download", SystemFeedbackContext.OnProcess, thisTask.Destination, 3));
                // The 5-byte message is content type, data length high and low byte, then CRC high
                // and low byte. Example: 300 bytes gives length bytes 0x01 0x2C. The same array is
                // compared with the device's read-back later, so it must stay unchanged until
                // then.
                ushort crc = _crcCalculator.ComputeChecksum(thisTask.Data);
                byte[] crcMsg = new byte[5] { (byte)thisTask.ContentType,
                (byte)(thisTask.Data.Length >> 8), (byte)(thisTask.Data.Length & 0xff),
                (byte)(crc >> 8), (byte)(crc & 0xff) };
                NPacket crcPktPrecheck = NPacket.Create(thisTask.Destination, packType, NDataType.Request, NMessageCode.Download_Pre_Check, crcMsg);
                response = ServiceManager.CommunicationService.NSend(crcPktPrecheck);

                if (response.State != CrpState.ACK)
                {
                    if (dRetry == 0)
                    {
                        _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Fail to get CRC Pre-Check Ack", SystemFeedbackContext.Finished, thisTask.Destination, 0));
                        NPacket p = NPacket.Create(SendPacketToWhat, packType, NDataType.Request, NMessageCode.EEPROM_PowerOFF, 2);
                        ServiceManager.CommunicationService.NSend(p);
                    }
                    else
                    {
                        _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Fail to get CRC Pre-Check Ack", SystemFeedbackContext.OnProcess, thisTask.Destination, 0));
                    }
                    return;
                }

                _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Success to get CRC Pre-Check Ack", SystemFeedbackContext.OnProcess, thisTask.Destination, 6));
                // Duct option content always goes as four packets, 40 payload bytes and then three
                // of 24, at offsets 0, 40, 64 and 88, covering offsets 0 to 111. Progress uses
                // i/4, giving 6, 26, 47 and 67.
                if (thisTask.ContentType == EepromContentType.DuctATFOption)
                {
                    int segmentSize = 40;
                    int startIndex = 0;
                    for (int i = 0; i < 4; i++)
                    {
                        if (i != 0)
                        {
                            segmentSize = 24;
                        }

                        byte[] data = GenerateDataMsgForDuct(startIndex, i, segmentSize, thisTask.Data);
                        NPacket p = NPacket.Create(thisTask.Destination, packType, NDataType.Request, NMessageCode.Download_Data_Op300, data);
                        response = ServiceManager.CommunicationService.NSend(p);
                        if (response.State != CrpState.ACK)
                        {
                            if (dRetry == 0)
                            {
                                _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Fail to get Data ACK", SystemFeedbackContext.Finished, thisTask.Destination, 0));
                                NPacket pe = NPacket.Create(SendPacketToWhat, packType, NDataType.Request, NMessageCode.EEPROM_PowerOFF, 2);
                                ServiceManager.CommunicationService.NSend(pe);
                            }
                            else
                            {
                                _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Fail to get Data ACK", SystemFeedbackContext.OnProcess, thisTask.Destination, 0));
                            }
                            return;
                        }
                        else
                        {
                            _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("On Downloading...", SystemFeedbackContext.OnProcess, thisTask.Destination,
                                   (int)((6) + (double)i / (double)4 * 82)));
                        }

                        startIndex += segmentSize;
                    }
                }
                else
                {
                    // Example: 100 bytes gives ceil(100/32) = 4 segments, the last with 4 real
                    // bytes and 28 zeros. Progress after each ACK is 6 + i/4*82 truncated, so 6,
                    // 26, 47, 67.
                    int segmentCount = (int)Math.Ceiling((double)thisTask.Data.Length / (double)OPTION_SEGEMENT_SIZE);
                    for (int i = 0; i < segmentCount; i++)
                    {
                        byte[] data = GenerateDataMsg(i, OPTION_SEGEMENT_SIZE, thisTask.Data);
                        NPacket p = NPacket.Create(thisTask.Destination, packType, NDataType.Request, NMessageCode.Download_Data_Op300, data);
                        response = ServiceManager.CommunicationService.NSend(p);
                        if (response.State != CrpState.ACK)
                        {
                            if (dRetry == 0)
                            {
                                _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Fail to get Data ACK", SystemFeedbackContext.Finished, thisTask.Destination, 0));
                                NPacket pe = NPacket.Create(SendPacketToWhat, packType, NDataType.Request, NMessageCode.EEPROM_PowerOFF, 2);
                                ServiceManager.CommunicationService.NSend(pe);
                            }
                            else
                            {
                                _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Fail to get Data ACK", SystemFeedbackContext.OnProcess, thisTask.Destination, 0));
                            }
                            return;
                        }
                        else
                        {
                            _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("On Downloading...", SystemFeedbackContext.OnProcess, thisTask.Destination,
                                   (int)((6) + (double)i / (double)segmentCount * 82)));
                        }
                    }
                }

                // Sends the pre-check bytes again, this time as a Read. The device's first message
                // set must equal crcMsg byte for byte; an empty list or a null Structure counts as
                // a mismatch.
                NPacket crcPktWrite = NPacket.Create(thisTask.Destination, packType, NDataType.Read, NMessageCode.Download_Pre_Check, crcMsg);
                response = ServiceManager.CommunicationService.NSend(crcPktWrite);

                if (response.State != CrpState.ACK)
                {
                    if (dRetry == 0)
                    {
                        _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Fail to get CRC data", SystemFeedbackContext.Finished, thisTask.Destination, 0));
                        NPacket p = NPacket.Create(SendPacketToWhat, packType, NDataType.Request, NMessageCode.EEPROM_PowerOFF, 2);
                        ServiceManager.CommunicationService.NSend(p);
                    }
                    else
                    {
                        _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Fail to get CRC data", SystemFeedbackContext.OnProcess, thisTask.Destination, 0));
                    }
                    return;
                }
                else if ((response.ResponsePacket.MessageSetList.Count == 0)
                        || (response.ResponsePacket.MessageSetList[0].Structure == null)
                        || !ByteUtility.BytesCompare(crcMsg, response.ResponsePacket.MessageSetList[0].Structure))
                {
                    if (dRetry == 0)
                    {
                        _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("CRC is not matched", SystemFeedbackContext.Finished, thisTask.Destination, 0));
                        NPacket p = NPacket.Create(SendPacketToWhat, packType, NDataType.Request, NMessageCode.EEPROM_PowerOFF, 2);
                        ServiceManager.CommunicationService.NSend(p);
                    }
                    else
                    {
                        _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("CRC is not matched", SystemFeedbackContext.OnProcess, thisTask.Destination, 0));
                    }
                    return;
                }
                else
                {
                    _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("CRC is matched", SystemFeedbackContext.OnProcess, thisTask.Destination, 91));
                    // Polls the status up to four times with a second between polls. The loop
                    // exits as soon as the status is no longer the in-download code, or once three
                    // retries have been used.
                    int retry = 0;
                    while (true)
                    {
                        NPacket PktDonwloadStatus = NPacket.Create(thisTask.Destination, packType, NDataType.Request, NMessageCode.Download_Action_Code, NMessageCode.Download_Action_Status_Code);
                        response = ServiceManager.CommunicationService.NSend(PktDonwloadStatus);

                        if (response.State != CrpState.ACK)
                        {
                            if (dRetry == 0)
                            {
                                _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Fail to get Download end ack", SystemFeedbackContext.Finished, thisTask.Destination, 0));
                                NPacket p = NPacket.Create(SendPacketToWhat, packType, NDataType.Request, NMessageCode.EEPROM_PowerOFF, 2);
                                ServiceManager.CommunicationService.NSend(p);
                            }
                            else
                            {
                                _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Fail to get Download end ack", SystemFeedbackContext.OnProcess, thisTask.Destination, 0));
                            }
                            return;
                        }

                        if (response.ResponsePacket.MessageSetList[0].MsgValue != NMessageCode.Download_Action_Status_Code_Download || retry >= 3)
                        {
                            break;
                        }
                        retry++;
                        System.Threading.Thread.Sleep(1000);
                    }

                    // A device still in the download state after the last poll counts as a
                    // failure.
                    if (response.ResponsePacket.MessageSetList[0].MsgValue == NMessageCode.Download_Action_Status_Code_Download)
                    {
                        if (dRetry == 0)
                        {
                            _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Fail to change to download end", SystemFeedbackContext.Finished, thisTask.Destination, 0));
                            NPacket p = NPacket.Create(SendPacketToWhat, packType, NDataType.Request, NMessageCode.EEPROM_PowerOFF, 2);
                            ServiceManager.CommunicationService.NSend(p);
                        }
                        else
                        {
                            _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Fail to change to download end", SystemFeedbackContext.OnProcess, thisTask.Destination, 0));
                        }
                    }
                    else
                    {
                        _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Ready to download end", SystemFeedbackContext.OnProcess, thisTask.Destination, 94));
                        // The reset packet is tried once and its response is not read, so the
                        // success report below follows either way.
                        if (thisTask.ShouldReset)
                        {
                            NPacket resetPacket = NPacket.Create(thisTask.Destination, packType, NDataType.Request, NMessageCode.Download_Mode, NMessageCode.Download_Mode_Action_Reset);
                            resetPacket.Command.IsTryOnce = true;
                            ServiceManager.CommunicationService.NSend(resetPacket);
                            _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Device Reset", SystemFeedbackContext.OnProcess, thisTask.Destination, 94));
                        }
                        // Only the last task sends the power-off packet, and it does so before
                        // reporting Finished at 100.
                        if (dRetry == 0)
                        {
                            NPacket p = NPacket.Create(SendPacketToWhat, packType, NDataType.Request, NMessageCode.EEPROM_PowerOFF, 2);
                            ServiceManager.CommunicationService.NSend(p);
                            _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Download Success", SystemFeedbackContext.Finished, thisTask.Destination, 100));
                        }
                        else
                        {
                            _queueWorkerThread.ReportProgress(0, new SystemFeedbackArgs("Download Success", SystemFeedbackContext.OnProcess, thisTask.Destination, 100));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Builds one packet: the start offset as two big-endian bytes, the real byte count, then
        /// exactly segmentSize payload bytes with zeros after the data. Example: 70 bytes, segment
        /// 2, size 32 gives offset 64 as 0x00 0x40, count 6, six data bytes and 26 zeros, 35 bytes
        /// in all. The offset must fit in 16 bits.
        /// </summary>
        private static byte[] GenerateDataMsg(int segment, int segmentSize, byte[] data)
        {
            int startIndex = segment * segmentSize;

            int count;

            if ((data.Length - startIndex) >= segmentSize)
            {
                count = segmentSize;
            }
            else
            {
                count = data.Length - startIndex;
            }

            byte[] dataMsg = new byte[3 + (segmentSize)];
            dataMsg[0] = (byte)(startIndex >> 8);
            dataMsg[1] = (byte)(startIndex & 0xff);
            dataMsg[2] = (byte)count;

            for (int i = 0; i < (segmentSize); i++)
            {
                if (i < count)
                {
                    dataMsg[i + 3] = data[startIndex + i];
                }
                else
                {
                    dataMsg[i + 3] = 0;
                }
            }

            return dataMsg;
        }

        /// <summary>
        /// Uses the same layout as GenerateDataMsg, but the caller supplies the running start
        /// offset, so consecutive segments can differ in size.
        /// </summary>
        private static byte[] GenerateDataMsgForDuct(int startIndex, int segment, int segmentSize, byte[] data)
        {
            int count;

            if ((data.Length - startIndex) >= segmentSize)
            {
                count = segmentSize;
            }
            else
            {
                count = data.Length - startIndex;
            }

            byte[] dataMsg = new byte[3 + segmentSize];
            dataMsg[0] = (byte)(startIndex >> 8);
            dataMsg[1] = (byte)(startIndex & 0xff);
            dataMsg[2] = (byte)count;

            for (int i = 0; i < segmentSize; i++)
            {
                if (i < count)
                {
                    dataMsg[i + 3] = data[startIndex + i];
                }
                else
                {
                    dataMsg[i + 3] = 0;
                }
            }

            return dataMsg;
        }

        /// <summary>
        /// Shares the queue and the lazy start with the EEPROMWriteTask overload, so address
        /// changes and downloads run in the order they were pushed.
        /// </summary>
        public void PushTask (AddressChangeTask task)
        {
            if (_taskQueue == null)
            {
                Initialize ();
            }

            Queue.Synchronized (_taskQueue).Enqueue (task);
        }

        /// <summary>
        /// Sends EEPROM_StandbyControl with value 1 to the given address on the caller's thread,
        /// not through the queue. The result is kept in a local and not inspected.
        /// </summary>
        public void ResetUnit (NAddress nAddress)
        {
            NPacket resetPacket = NPacket.Create (nAddress,
                NPacketType.Download, NDataType.Request, NMessageCode.EEPROM_StandbyControl, 1);
            CrpResult response = ServiceManager.CommunicationService.NSend (resetPacket);
        }
    }
}
