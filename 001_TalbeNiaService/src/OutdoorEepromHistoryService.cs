/*
 * Requests EEPROM history from the main outdoor unit with message 0x864B and gathers the reply
 * packets into 488-byte pages, each prefilled with 0xFF. It reports progress through
 * ProgressChanged and acts once the final packet arrives: it builds tables, writes a spreadsheet
 * or chains the next request. RequestOutdoorBackupData resets the shared state (operation,
 * counters, page list, receiving flag) and sends the request. The packet handler, subscribed in
 * the constructor, fills the pages and advances that state. A finished TestRunCycle chains
 * KeyInput, KeyInput chains ErrorCode, and ErrorCode returns the operation to Initial.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Diagnostics;
using System.Globalization;
using System.Collections;
using TalbeNia.Communicator.NASA;
using TalbeNia.Shared;
using TalbeNia.Shared.NASA;
using static TalbeNia.Shared.EepromHistoryDataSet;
using TalbeNia.Communicator;

namespace TalbeNia.Service
{
    public class OutdoorEepromHistoryService
    {
        public string latestkey;
        public string secondkey;
        public string thirdkey;

        private BackgroundWorker _workThread;
        /// <summary>
        /// Turns the collected pages into outdoor and indoor tables, a refrigerant average, or a
        /// spreadsheet whose path fullPath is then opened.
        /// </summary>
        private ErrorHistoryBackup _errorHistoryFileBackup;

        public event EventHandler<DeviceErrorHistoryStateEventArgs> StateChanged;
        public event EventHandler<ProgressChangedEventArgs> ProgressChanged;

        /// <summary>
        /// Gates the packet handler. It is set just before a request is sent and cleared on the
        /// final packet or a failed send, so 0x864B packets outside a request are ignored.
        /// </summary>
        private bool _isOnEepromReceiving = false;
        private EepromHistoryOperation _currentOperation = EepromHistoryOperation.Initial;
        /// <summary>
        /// One 488-byte page per entry, filled with 0xFF before data arrives, so bytes that are
        /// never received stay 0xFF.
        /// </summary>
        private List<byte[]> _eepromData = new List<byte[]>();
        private int _eepromDataOffset = 0;
        private int _prevFragCount = 0;
        private int _thisFrag = 0;
        /// <summary>
        /// Counts packets stored in the current run. For KeyInput and ErrorCode it is also the
        /// index of the next page to fill, one packet per page.
        /// </summary>
        int loopCnt = 0;
        /// <summary>
        /// Running payload byte total. KeyInput is complete at 200 bytes and ErrorCode at 600; each
        /// request and each completion reset it.
        /// </summary>
        int dataByteCount = 0;
        int curpktlength = 0;
        /// <summary>
        /// Payload length of each ErrorCode packet, by packet index; 17 slots, matching the 17
        /// pages that operation allocates.
        /// </summary>
        int[] loopCntArray = new int[17];
        string error;
        /// <summary>
        /// Decimal error codes decoded from the ErrorCode reply; at most 30 of the 40 slots are
        /// written.
        /// </summary>
        public string[] errorArray = new string[40];
        /// <summary>
        /// Two-digit hex strings taken from the KeyInput packet that brings the total to 200 bytes,
        /// filled from its last byte backwards.
        /// </summary>
        public string[] keyModeArray = new string[40];


        public EepromHistoryOperation CurrentOperation
        {
            get { return _currentOperation; }
        }

        public OutdoorEepromHistoryService()
        {
            _workThread = new BackgroundWorker();
            _workThread.WorkerSupportsCancellation = true;
            _workThread.WorkerReportsProgress = true;
            _errorHistoryFileBackup = new ErrorHistoryBackup();

            // Every NASA packet from the communication service reaches the handler for this
            // object's lifetime; all filtering happens inside it.
            ServiceManager.CommunicationService.NasaPacketReceived += new EventHandler<NPacketReceivedEventArgs>(CommunicationService_NasaPacketReceived);
        }

        void CommunicationService_NasaPacketReceived(object sender, NPacketReceivedEventArgs e)
        {
            // Only the first message set of each packet is inspected.
            if (e.Packet.MessageSetList.Count == 0)
                return;

            if (!_isOnEepromReceiving || e.Packet.MessageSetList[0].MessageNumber != 0x864B)
                return;

            // As the code uses them, byte 1 is checked against the operation, bytes 2 and 3 are
            // the page index and last page index, bytes 4 and 5 are the fragment index and last
            // fragment index, and the payload starts at byte 6.
            byte[] data = (byte[])e.Packet.MessageSetList[0].Structure;

            // Rejecting anything shorter than the 6-byte header ensures every index up to data[5]
            // read below exists.
            if (data.GetLength(0) < 6)
            {
                // ack / nak
                return;
            }
            int dtlen, j;
            // KeyInput packets are stored in arrival order, one per page, and their page and
            // fragment bytes are not used for placement. A packet is dropped once the 6 allocated
            // pages are used up or when its payload exceeds 488 bytes.
            if (_currentOperation == EepromHistoryOperation.KeyInput && data[1] == 0x04)
            {
                if (loopCnt >= _eepromData.Count || data.GetLength(0) - 6 > _eepromData[loopCnt].Length)
                    return;
                Buffer.BlockCopy((byte[])data, 6, (byte[])_eepromData[loopCnt], 0, data.GetLength(0) - 6);
                loopCnt++;
                dataByteCount += data.GetLength(0) - 6;
                // The total must hit exactly 200. An overshoot such as 150 then 100 (250) never
                // matches, because dataByteCount only grows.
                if (dataByteCount == 200)
                {
                    dtlen = data.GetLength(0);
                    // j walks the payload from its end. With a 56-byte payload (dtlen 62),
                    // keyModeArray[0] is data[61], and the 40-slot limit stops at keyModeArray[39]
                    // = data[22].
                    for (j = 0; j < dtlen - 6 && j < keyModeArray.Length; j++)
                    {
                        // X2 followed by removing the space leaves exactly two uppercase hex
                        // digits per byte.
                        keyModeArray[j] = String.Format("{0:X2} ", data[dtlen - j - 1]).Replace(" ", string.Empty);
                    }
                }
            }
            else if (_currentOperation == EepromHistoryOperation.ErrorCode && data[1] == 0x03)
            {
                if (loopCnt == 0)
                {
                    // The byte total restarts on the first packet of an ErrorCode run.
                    dataByteCount = 0;
                }
                if (loopCnt >= _eepromData.Count || loopCnt >= loopCntArray.Length || data.GetLength(0) - 6 > _eepromData[loopCnt].Length)
                    return;
                Buffer.BlockCopy((byte[])data, 6, (byte[])_eepromData[loopCnt], 0, data.GetLength(0) - 6);
                loopCnt++;
                dataByteCount += data.GetLength(0) - 6;
                curpktlength = data.GetLength(0) - 6;
                // Records where this packet's payload ends in its page, so the decode below reads
                // only received bytes.
                loopCntArray[loopCnt - 1] = curpktlength;
                if (dataByteCount == 600)
                {
                    int cnt = 0;
                    // Walks back over up to the five newest packets (num 1 is the newest). Within
                    // each, it reads 2-byte codes from the payload end in 3-byte steps, and
                    // reaching 30 codes stops both loops.
                    for (int num = 1; num < 6 && num <= loopCnt; num++)
                    {
                        // The condition 3i+1 < length keeps the second read index, length-(3i+2),
                        // at 0 or above.
                        for (int i = 0; 3 * i + 1 < loopCntArray[loopCnt - num] ; i++)
                        {
                            // The byte at length-(3i+1) becomes the high hex pair and the one at
                            // length-(3i+2) the low pair. For length 120 and i 0, bytes [119]=0x01
                            // and [118]=0x2C give "012C".
                            error = String.Format("{0:X2} ", _eepromData[loopCnt - num][loopCntArray[loopCnt - num] - (3 * i + 1)]) + String.Format("{0:X2} ", _eepromData[loopCnt - num][loopCntArray[loopCnt - num] - (3 * i + 2)]);
                            error = error.Replace(" ", string.Empty);
                            // FFFF is stored as 0. Any other four hex digits are parsed and kept
                            // in decimal, so "012C" becomes "300".
                            if (error == "FFFF")
                                error = "0";

                            long val;
                            long.TryParse(error, System.Globalization.NumberStyles.HexNumber, null, out val);

                            error = val.ToString();

                            errorArray[cnt] = error;

                            cnt++;
                            if (cnt == 30) { break; }
                        }
                        if (cnt == 30) { break; }
                    }

                }

            }
            else if (_currentOperation != EepromHistoryOperation.Initial)
            {
                // This is the paged path. If the list is not already the 60-page test-run layout
                // or the 6-page refrigerant layout, it is rebuilt as 30 pages of 0xFF. Pages that
                // are never received keep their 0xFF filler.
                if (loopCnt == 0 && _eepromData.Count != 60 && _currentOperation != EepromHistoryOperation.RefrigerantCycle)
                {
                    _eepromData.Clear();
                    for (int i = 0; i < 30; i++)
                    {
                        byte[] ff = new byte[488];
                        for (int k = 0; k < ff.Length; k++)
                        {
                            ff[k] = 0x00ff;
                        }
                        _eepromData.Add(ff);
                    }
                }

                // Drops a packet whose page index is past the list or whose fragment would overrun
                // its page. Fragments are placed in 40-byte steps, so fragment 3 starts at offset
                // 120.
                if ((int)data[2] >= _eepromData.Count || data[4] * 40 + data.GetLength(0) - 6 > _eepromData[(int)data[2]].Length)
                    return;

                Buffer.BlockCopy((byte[])data, 6, (byte[])_eepromData[(int)data[2]], data[4] * 40, data.GetLength(0) - 6);

                // After the first paged packet loopCnt is nonzero, which stops the rebuild above
                // from wiping pages already filled.
                loopCnt++;
            }

            // final packet
            if (data[2] == data[3] && data[4] == data[5])
            {
                _isOnEepromReceiving = false;

                if (_currentOperation == EepromHistoryOperation.TestRunCycle)
                {
                    // When a refrigerant result is available, the first page is dropped and the
                    // stored refrigerant average appended, so the page count stays the same.
                    if (ServiceManager.ReportDataService.getRefrigerantResult() != "N/A" && ServiceManager.ReportDataService.RefAvgResult != null)
                    {
                        _eepromData.RemoveAt(0);
                        _eepromData.Add(ServiceManager.ReportDataService.RefAvgResult);
                    }

                    List<EepromOutdoorDataTable> outptables = _errorHistoryFileBackup.ExtractOutdoorTables(_eepromData);
                    List<DeviceUnit> outdoors = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Outdoor);
                    // Tables beyond the number of known outdoor units are trimmed from the end;
                    // for example, 4 tables with 2 outdoor units keep the first 2.
                    int mismatchCount = outptables.Count - outdoors.Count;
                    if (mismatchCount > 0)
                    {
                        outptables.RemoveRange(outptables.Count - mismatchCount, mismatchCount);
                    }

                    if (ProgressChanged != null)
                    {
                        // A ProgressPercentage of -1 marks a finished result carried in UserState.
                        // The RefrigerantCycle branch uses the same convention with an ArrayList
                        // holding the outdoor tables, then the indoor tables.
                        ProgressChanged(this, new ProgressChangedEventArgs(-1, outptables));
                    }

                    if (_currentOperation == EepromHistoryOperation.TestRunCycle)
                    {
                        loopCnt = 0;
                        dataByteCount = 0;
                        RequestOutdoorBackupData(EepromHistoryOperation.KeyInput);
                    }
                }
                else if (_currentOperation == EepromHistoryOperation.RefrigerantCycle)
                {
                    List<EepromOutdoorDataTable> outptables = _errorHistoryFileBackup.ExtractOutdoorTables(_eepromData);
                    List<EepromIndoorDataTable> inptables = _errorHistoryFileBackup.ExtractIndoorTables(_eepromData);

                    // The refrigerant average is kept on the report service, where a later
                    // TestRunCycle completion reads it back.
                    ServiceManager.ReportDataService.RefAvgResult = _errorHistoryFileBackup.CalculateRefAvgEepromData(_eepromData);
                    ArrayList currentState = new ArrayList();
                    currentState.Add(outptables);
                    currentState.Add(inptables);

                    if (ProgressChanged != null)
                    {
                        ProgressChanged(this, new ProgressChangedEventArgs(-1, currentState));
                    }
                }
                else if (_currentOperation == EepromHistoryOperation.ErrorCycle)
                {
                    // Writes the pages to a spreadsheet, opens the resulting file with its
                    // associated application, then reports 100.
                    _errorHistoryFileBackup.SaveEEPROMToExcel(_eepromData);
                    Process.Start(_errorHistoryFileBackup.fullPath);
                    if (ProgressChanged != null)
                    {
                        ProgressChanged(this, new ProgressChangedEventArgs(100, null));
                    }
                }
                else if (_currentOperation == EepromHistoryOperation.KeyInput)
                {
                    loopCnt = 0;
                    dataByteCount = 0;
                    RequestOutdoorBackupData(EepromHistoryOperation.ErrorCode);
                }
                else if (_currentOperation == EepromHistoryOperation.ErrorCode)
                {
                    loopCnt = 0;
                    dataByteCount = 0;
                    _currentOperation = EepromHistoryOperation.Initial;
                }
            }
            else
            {
                if (_currentOperation == EepromHistoryOperation.KeyInput)
                {
                    // For KeyInput and ErrorCode, progress is payload bytes over the expected
                    // total; 150 of 200 gives 75%. Reaching exactly 100% also advances the chain,
                    // so the next step can start here or from the final-packet test.
                    double percentComplete = (double)(dataByteCount) / 200 * 100;
                    if (ProgressChanged != null)
                    {
                        ProgressChanged(this, new ProgressChangedEventArgs(Convert.ToInt32(percentComplete), null));
                    }
                    if (percentComplete == 100.0)
                    {
                        loopCnt = 0;
                        dataByteCount = 0;
                        RequestOutdoorBackupData(EepromHistoryOperation.ErrorCode);
                    }
                }
                else if (_currentOperation == EepromHistoryOperation.ErrorCode)
                {
                    double percentComplete = (double)(dataByteCount) / 600 * 100;
                    if (ProgressChanged != null)
                    {
                        ProgressChanged(this, new ProgressChangedEventArgs(Convert.ToInt32(percentComplete), null));
                    }
                    if (percentComplete == 100.0)
                    {
                        loopCnt = 0;
                        dataByteCount = 0;
                        _currentOperation = EepromHistoryOperation.Initial;
                    }
                }
                else
                {
                    Debug.WriteLine("Page " + data[2].ToString() + "/" + data[3].ToString() + "  , Frag " + data[4].ToString() + "/" + data[5].ToString());
                    // Counts fragments received up to and including this one. Page 2 of last page
                    // 4, with last fragment 9 and fragment 4, gives (2*10+4+1)/(5*10) = 50%.
                    double percentComplete = (double)((data[2] * (data[5] + 1)) + data[4] + 1) / ((data[3] + 1) * (data[5] + 1)) * 100;
                    if (ProgressChanged != null)
                    {
                        ProgressChanged(this, new ProgressChangedEventArgs(Convert.ToInt32(percentComplete), null));
                    }
                }
            }
        }

        /// <summary>
        /// Resets the per-run state, allocates 0xFF pages for the operation, then sends one 0x864B
        /// write to the main outdoor unit. Replies arrive later through the packet handler.
        /// </summary>
        public void RequestOutdoorBackupData(EepromHistoryOperation operation)
        {
            _currentOperation = operation;
            loopCnt = 0;
            dataByteCount = 0;
            _eepromData.Clear();

            DeviceUnit backupDevice = ServiceManager.DeviceUnitService.GetOutdoorMain();
            Debug.Assert(!(backupDevice == null));

            if (_currentOperation == EepromHistoryOperation.ErrorCycle)
            {
                // Only the error-cycle run prepares the backup file before data arrives.
                _errorHistoryFileBackup.Initialize();
            }

            // The 6-byte body carries the operation code in byte 1; the other bytes stay zero.
            byte[] body = new byte[6];
            body[1] = (byte)operation;
            // Page counts per operation are 30 for the error cycle, 60 for the test run, 6 for
            // refrigerant, 6 for key input and 17 for error code, each page 488 bytes of 0xFF.
            switch (operation)
            {
                case EepromHistoryOperation.ErrorCycle:
                    {
                        for (int i = 0; i < 30; i++)
                        {
                            byte[] ff = new byte[488];
                            for (int j = 0; j < ff.Length; j++)
                            {
                                ff[j] = 0x00ff;
                            }
                            _eepromData.Add(ff);
                        }
                    }
                    break;
                case EepromHistoryOperation.TestRunCycle:
                    {
                        for (int i = 0; i < 60; i++)
                        {
                            byte[] ff = new byte[488];
                            for (int j = 0; j < ff.Length; j++)
                            {
                                ff[j] = 0x00ff;
                            }
                            _eepromData.Add(ff);
                        }
                    }
                    break;
                case EepromHistoryOperation.RefrigerantCycle:
                    {
                        for (int i = 0; i < 6; i++)
                        {
                            byte[] ff = new byte[488];
                            for (int j = 0; j < ff.Length; j++)
                            {
                                ff[j] = 0x00ff;
                            }
                            _eepromData.Add(ff);
                        }
                    }
                    break;
                case EepromHistoryOperation.KeyInput:
                    {
                        for (int i = 0; i < 6; i++)
                        {
                            byte[] ff = new byte[488];
                            for (int j = 0; j < ff.Length; j++)
                            {
                                ff[j] = 0x00ff;
                            }
                            _eepromData.Add(ff);
                        }
                    }
                    break;
                case EepromHistoryOperation.ErrorCode:
                    {
                        for (int i = 0; i < 17; i++)
                        {
                            byte[] ff = new byte[488];
                            for (int j = 0; j < ff.Length; j++)
                            {
                                ff[j] = 0x00ff;
                            }
                            _eepromData.Add(ff);
                        }
                    }
                    break;
                default:
                    Debug.Assert(false, "Should not occur");
                    break;
            }
            // request eeprom at once
            NPacket packet = NPacket.Create(backupDevice.Address, NPacketType.Normal, NDataType.Write, 0x864B, body);

            // The flag is raised before sending, so replies that arrive while the send is still in
            // progress are accepted.
            _isOnEepromReceiving = true;
            CrpResult result = ServiceManager.CommunicationService.NSend(packet);

            // A failed send clears the flag, so later 0x864B packets are ignored, while
            // _currentOperation keeps the requested value.
            if (result.State == CrpState.Failed)
            {
                _isOnEepromReceiving = false;
                Debug.WriteLine("failed");
            }
        }
    }
}
