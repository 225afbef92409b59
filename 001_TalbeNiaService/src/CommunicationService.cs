using System;
using System.Windows.Forms;
using System.Xml.XPath;
using TalbeNia.Communicator;
using TalbeNia.Communicator.NASA;
using TalbeNia.Shared;
using TalbeNia.Shared.Gadget;
using TalbeNia.Shared.NASA;

namespace TalbeNia.Service
{
    /// <summary>
    /// The link to the units: a serial communicator on the RS485 bus, or the replay service's file
    /// communicator. Received readings pass through the reserved-word and report services before
    /// they are handed on.
    /// </summary>
    public class CommunicationService
    {
        private const int BaudRate = 9600;
        /// <summary>
        /// Message that holds a unit's reset mode; DeviceUpdateService reads it back.
        /// </summary>
        private const ushort ResetModeMessage = 0x200C;
        /// <summary>
        /// Message that halts (0) or restarts (1) the traffic of a network layer.
        /// </summary>
        private const ushort NetworkControlMessage = 0x2006;

        private CommunicatorBase _communicator;
        private CommunicationStatus _status = CommunicationStatus.Disconnected;
        private bool _isStateInstallNetwork;

        public event EventHandler Closed;
        public event EventHandler<DataEntityEventArgs> EntityReceived;
        public event EventHandler<NPacketReceivedEventArgs> NasaPacketReceived;
        public event EventHandler NasaPacketStatus;
        public event EventHandler<DateTimeEventArgs> RecordTimeStampReceived;
        public event EventHandler ReplayEndReached;

        public CommunicationStatus Status
        {
            get { return _status; }
            set { _status = value; }
        }

        public bool IsStateInstallNetwork
        {
            get { return _isStateInstallNetwork; }
            set { _isStateInstallNetwork = value; }
        }

        /// <summary>
        /// True while a serial link is open and its send loop takes requests.
        /// </summary>
        public bool CanSendCommand
        {
            get { return _communicator is SerialCommunicator && _communicator.Status == CommunicationStatus.Started; }
        }

        public uint NReceivedPacketCount
        {
            get { return _communicator == null ? 0 : _communicator.NReceivedPacketCount; }
        }

        /// <summary>
        /// The raw-data recorder of the serial link, or null when nothing is recorded.
        /// </summary>
        public SaveRawData getSavedDataInstance
        {
            get
            {
                SerialCommunicator serial = _communicator as SerialCommunicator;
                return serial == null ? null : serial.SaveRawDataInstance;
            }
        }

        /// <summary>
        /// Opens the bus on the given port, or the replay service's record file; false when the
        /// link cannot be opened.
        /// </summary>
        public bool Open(Project project, CommunicationType type, int port)
        {
            Close();
            if (type == CommunicationType.RS485)
            {
                _communicator = new SerialCommunicator(BaudRate, port);
            }
            else
            {
                FileCommunicator replay = ServiceManager.ReplayService.ReplayCommunicator;
                replay.RecordFileAdapter.ReplayEndReached += Replay_EndReached;
                _communicator = replay;
            }

            _communicator.EntityReceived += Communicator_EntityReceived;
            _communicator.NasaPacketReceived += Communicator_NasaPacketReceived;
            if (!_communicator.Open())
            {
                Close();
                return false;
            }

            _status = type == CommunicationType.RS485 ? CommunicationStatus.Connected : CommunicationStatus.OnReplay;
            return true;
        }

        public void Close()
        {
            if (_communicator == null)
            {
                return;
            }

            FileCommunicator replay = _communicator as FileCommunicator;
            if (replay != null)
            {
                replay.RecordFileAdapter.ReplayEndReached -= Replay_EndReached;
            }
            _communicator.EntityReceived -= Communicator_EntityReceived;
            _communicator.NasaPacketReceived -= Communicator_NasaPacketReceived;
            _communicator.Close();
            _communicator = null;
            _isStateInstallNetwork = false;

            // Raised while the status still tells what was closed: ControlLayerService drops the
            // units of a live bus or a replay only when the Ready that follows comes while one is open.
            if (Closed != null)
            {
                Closed(this, EventArgs.Empty);
            }
            _status = CommunicationStatus.Disconnected;
        }

        /// <summary>
        /// Plays the replayed record from where it stands.
        /// </summary>
        public void Start()
        {
            _communicator.Start();
            _status = CommunicationStatus.OnReplay;
        }

        public void Pause()
        {
            _communicator.Pause();
            _status = CommunicationStatus.ReplayPaused;
        }

        /// <summary>
        /// Sends the packet and waits for its answer or its last retry; fails at once when no
        /// serial link takes requests.
        /// </summary>
        public CrpResult NSend(NPacket packet)
        {
            if (!CanSendCommand)
            {
                return new CrpResult(CrpState.Failed);
            }

            Crp crp = new Crp(packet);
            _communicator.Send(crp);
            crp.TransactionFinishWaitHandle.WaitOne();
            return crp.Result;
        }

        public void NSendAsync(NPacket packet)
        {
            if (CanSendCommand)
            {
                Crp crp = new Crp(packet);
                crp.IsAsync = true;
                _communicator.Send(crp);
            }
        }

        /// <summary>
        /// Hands a reading made by the program on as if it had been received.
        /// </summary>
        public void FlowEntityStream(DataEntity entity)
        {
            HandOn(new DataEntityEventArgs(entity));
        }

        public void ResetDevice(NAddress address, ResetType type)
        {
            SendOnce(NPacket.Create(address, NPacketType.Normal, NDataType.Write, ResetModeMessage, (int)type));
        }

        public void NetworkStart(NetworkLayer layer)
        {
            SendOnce(NPacket.Create(GetLayerAddress(layer), NPacketType.Normal, NDataType.Write, NetworkControlMessage, 1));
        }

        /// <summary>
        /// True when the layer answered the halt request.
        /// </summary>
        public bool NNetworkStop(NetworkLayer layer)
        {
            return NSend(NPacket.Create(GetLayerAddress(layer), NPacketType.Normal, NDataType.Write, NetworkControlMessage, 0)).State == CrpState.Responded;
        }

        public XPathNavigator GetMsgInfo(ushort messageNumber)
        {
            return _communicator == null ? null : _communicator.GetMsgInfo(messageNumber);
        }

        /// <summary>
        /// Asks the user for a new value of a controllable cell and sends it to the unit, scaled
        /// as the rule file scales the target message.
        /// </summary>
        public void UserRequest(GadgetEntity entity)
        {
            UserCommandInfo info = entity.UserCommandInfo;
            XPathNavigator messageInfo = GetMsgInfo(info.TargetID);
            if (entity.HoldingDataEntity == null || messageInfo == null)
            {
                return;
            }

            info.EnumItems = NPacketParser.GetEnumItems(messageInfo);
            // A received value is shown in the chosen unit (Fahrenheit for a Celsius rule), so the
            // dialog steps within the rule's bounds in that unit and the value goes back in the rule's.
            MeasureType ruleUnit = NPacketParser.GetUnit(messageInfo), shownUnit = entity.HoldingDataEntity.Unit;
            UserCommandInfo shown = info;
            if (info.EnumItems == null && shownUnit != ruleUnit)
            {
                shown = new UserCommandInfo { TargetID = info.TargetID, Type = info.Type, Step = info.Step, Scale = info.Scale, defaultValue = info.defaultValue,
                    Min = Metric.Convert(ruleUnit, shownUnit, info.Min), Max = Metric.Convert(ruleUnit, shownUnit, info.Max) };
            }
            using (UserCommandDialog dialog = new UserCommandDialog(shown, entity.HoldingDataEntity))
            {
                dialog.Description = entity.FullName;
                dialog.OKClicked += delegate
                {
                    double current = shown == info ? dialog.CurrentValue : Metric.Convert(shownUnit, ruleUnit, dialog.CurrentValue);
                    int value = Convert.ToInt32(current * NPacketParser.GetScale(messageInfo));
                    NPacket packet = NPacket.Create(entity.HoldingDataEntity.NSenderAddress, NPacketType.Normal, NDataType.Request, info.TargetID, value);
                    if (NSend(packet).State == CrpState.Responded)
                    {
                        dialog.DialogResult = DialogResult.OK;
                    }
                    else
                    {
                        dialog.ErrorMessage = LocalText.GetInstance().GetAppText("Idiom_NotCompleted");
                    }
                };
                dialog.ShowDialog();
            }
        }

        public void StartBackupData(BackupInfo info)
        {
            SerialCommunicator serial = _communicator as SerialCommunicator;
            if (serial != null)
            {
                serial.StartBackup(info);
            }
        }

        public void StopBackupData()
        {
            SerialCommunicator serial = _communicator as SerialCommunicator;
            if (serial != null)
            {
                serial.StopBackup();
            }
        }

        /// <summary>
        /// Holds back the background requests while a firmware update runs on the bus.
        /// </summary>
        public void ToUpdateAsyncDataSendStatus(object sender, EventArgs e)
        {
            if (_communicator != null)
            {
                _communicator.CanSendAsyncCommad = !ServiceManager.DeviceUpdateService.IsDeviceUpdating;
            }
        }

        /// <summary>
        /// Sends the remote controller's packet as it is.
        /// </summary>
        public void Remocon_PacketSent(object sender, PacketSentEventArgs e)
        {
            if (CanSendCommand)
            {
                _communicator.Send(e.Packet);
            }
        }

        private void SendOnce(NPacket packet)
        {
            if (CanSendCommand)
            {
                _communicator.Send(packet.Encode());
            }
        }

        private static NAddress GetLayerAddress(NetworkLayer layer)
        {
            switch (layer)
            {
                case NetworkLayer.SetLayer:
                    return NAddress.SetBoradCast;
                case NetworkLayer.ControlLayer:
                    return NAddress.ControlBroadCast;
                case NetworkLayer.ModuleLayer:
                    return NAddress.ModuleBroadCast;
                default:
                    return NAddress.LocalBoradCast;
            }
        }

        private void Communicator_EntityReceived(object sender, DataEntityEventArgs e)
        {
            // A received value takes the units chosen in the options here, once; the readings the
            // program makes (FlowEntityStream) are built from converted ones.
            ServiceManager.ConfigService.CurrentMetric.UpdateValueByMetric(e.DataEntity);
            ServiceManager.ReservedWordService.UpdateSumOfEntity(e.DataEntity);
            ServiceManager.ReservedWordService.UpdateAndOperationOfEntity(e.DataEntity);
            ServiceManager.ReservedWordService.UpdateCombinationOperationOfEntity(e.DataEntity);
            ServiceManager.ReservedWordService.UpdateTwoWayValveEntity(e.DataEntity);

            HandOn(e);
            if (ServiceManager.ReportDataService != null)
            {
                ServiceManager.ReportDataService.CheckAllReportDataReceived();
            }
        }

        /// <summary>
        /// Tells the listeners (control layer, units, reports), then shows the reading in the
        /// gadgets of the selected control unit.
        /// </summary>
        private void HandOn(DataEntityEventArgs e)
        {
            if (EntityReceived != null)
            {
                EntityReceived(this, e);
            }
            ServiceManager.DisplayService.UpdateDataEntity(e.DataEntity);
        }

        private void Communicator_NasaPacketReceived(object sender, NPacketReceivedEventArgs e)
        {
            if (NasaPacketReceived != null)
            {
                NasaPacketReceived(this, e);
            }

            if (_communicator is FileCommunicator && RecordTimeStampReceived != null)
            {
                RecordTimeStampReceived(this, new DateTimeEventArgs(e.TimeStamp));
            }

            // The communicator marks a bus that sends only install packets; that is told once.
            if (_communicator != null && _communicator.Status == CommunicationStatus.AbnormalInstallStatus && !_isStateInstallNetwork && NasaPacketStatus != null)
            {
                NasaPacketStatus(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// The listeners see the replay still playing (ReplayController pauses it) before the
        /// status tells it finished.
        /// </summary>
        private void Replay_EndReached(object sender, EventArgs e)
        {
            if (ReplayEndReached != null)
            {
                ReplayEndReached(this, EventArgs.Empty);
            }
            _status = CommunicationStatus.ReplayFinished;
        }
    }
}
