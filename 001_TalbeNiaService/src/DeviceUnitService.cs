/*
 * Tracks the device units on the bus. Each data entity goes through
 * CommunicationService_EntityReceived, which creates a DeviceUnit for any sender address its
 * control unit does not hold yet, sends that unit a fixed burst of reads chosen by its address
 * class, and then stores the entity on the unit. Initialize reports discovery progress with a
 * background loop that watches _lastFound and _found, which CreateDeviceUnit updates under
 * DevicesLock. FindDeviceUnits, GetOutdoorMain and GetDeviceUnit read only the control unit
 * selected in ServiceManager.ControlLayerService, and the filtered FindDeviceUnits picks indoor
 * units by their stored model-information value. The UpdateAll methods, UpdateInstallationOption
 * and the error-history clearers build NPacket reads or requests and pass them to
 * ServiceManager.CommunicationService.NSendAsync without using any result. The constructor does
 * all the event wiring, so the control layer and communication services must exist before an
 * instance is created.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;

using TalbeNia.Shared;
using TalbeNia.Shared.NASA;
using System.Text.RegularExpressions;

namespace TalbeNia.Service
{
    /// <summary>
    /// Holds no device collection of its own. Device units live in each ControlUnit's DeviceUnits,
    /// keyed by NAddress.Key, and this class adds to and reads from those collections.
    /// </summary>
    public class DeviceUnitService
    {
        #region Private Fields
        /// <summary>
        /// Worker for the current discovery run. It is kept so that Initialize can refuse to start
        /// a second run while IsBusy is true.
        /// </summary>
        private BackgroundWorker _installInfoWorkThread;
        // When the discovery last found a unit, and how many it found.
        private DateTime _lastFound;
        /// <summary>
        /// Incremented by CreateDeviceUnit and reset to zero by Initialize. While it stays zero,
        /// the discovery loop keeps waiting for up to 15 seconds.
        /// </summary>
        private int _found;
        #endregion


        #region Public Constructors
        public DeviceUnitService()
        {
            ServiceManager.ServiceStateChanged += new EventHandler<ServiceStateEventArgs>(ServiceManager_ServiceStateChanged);
            // Each newly added control unit gets its own display entry, separate from the device
            // units discovered under it.
            ServiceManager.ControlLayerService.ControlUnitAdded += new EventHandler<ControlUnitAddedEventArgs>(ControlLayerService_ControlUnitAdded);
            // CreateDeviceUnit is called only from this EntityReceived handler, so this
            // subscription is how units get into a control unit's DeviceUnits.
            ServiceManager.ControlLayerService.EntityReceived += new EventHandler<DataEntityEventArgs1>(CommunicationService_EntityReceived);
        }
        #endregion

        #region Events
        /// <summary>
        /// Raised with ProgressPercentage 0 and an "N units found" string while discovery runs,
        /// then once with -1 and a null state when the worker completes.
        /// </summary>
        public event EventHandler<ProgressChangedEventArgs> InstallTreeProgressChanged;

        /// <summary>
        /// Raised from CreateDeviceUnit inside DevicesLock, and only when
        /// ServiceManager.CurrentProject is set, so handlers run while that lock is held.
        /// </summary>
        public event EventHandler<DeviceAddedEventArgs> DeviceAdded;
        #endregion

        #region Private and internal Methods
        private void ServiceManager_ServiceStateChanged(object sender, ServiceStateEventArgs e)
        {
            if (e.State == ServiceState.Ready)
            {
            }
        }
        #endregion

        #region Public Methods
        /// <summary>
        /// Runs the discovery of a live bus: InstallTreeProgressChanged reports 0 while units are
        /// found and -1 once none has come for a few seconds (or none came at all).
        /// </summary>
        public void Initialize()
        {
            // These are reset before the guard below. A call made while a run is in progress
            // therefore also restarts that run's three-second quiet window and zeroes the count it
            // is watching.
            _lastFound = DateTime.Now;
            _found = 0;
            // No run starts unless the bus is connected, and at most one worker runs at a time.
            if (ServiceManager.CommunicationService.Status != CommunicationStatus.Connected || (_installInfoWorkThread != null && _installInfoWorkThread.IsBusy))
            {
                return;
            }
            // WorkerReportsProgress must be true; otherwise ReportProgress inside DoWork throws
            // InvalidOperationException.
            _installInfoWorkThread = new BackgroundWorker { WorkerReportsProgress = true };
            // DoWork runs on a thread-pool thread and only sleeps and reports. It reads _lastFound
            // and _found, which CreateDeviceUnit changes as units arrive.
            _installInfoWorkThread.DoWork += (sender, e) =>
            {
                DateTime start = DateTime.Now;
                // Loops while a unit was found within the last 3 seconds, or while none has been
                // found and 15 seconds have not yet passed. Because _lastFound starts at the call
                // time, the first 3 seconds always loop. Example: units found at 1 s and 5 s end
                // the loop near 8 s; with no units at all it ends near 15 s.
                while (DateTime.Now - _lastFound < TimeSpan.FromSeconds(3) || (_found == 0 && DateTime.Now - start < TimeSpan.FromSeconds(15)))
                {
                    // Each tick, every 500 ms, is only a signal; the count text is built in the
                    // ProgressChanged handler.
                    _installInfoWorkThread.ReportProgress(0);
                    System.Threading.Thread.Sleep(500);
                }
            };
            // BackgroundWorker raises ProgressChanged and RunWorkerCompleted on the
            // synchronization context captured by RunWorkerAsync when one exists, such as a UI
            // thread.
            _installInfoWorkThread.ProgressChanged += (sender, e) =>
            {
                // The count sums DeviceUnits across every control unit, not just the selected one.
                // With 4 units under one control unit and 2 under another, the text reads "6 units
                // found".
                if (InstallTreeProgressChanged != null) InstallTreeProgressChanged(this, new ProgressChangedEventArgs(0, ServiceManager.ControlLayerService.ControlUnits.Values.Sum(c => c.DeviceUnits.Count) + " units found"));
            };
            // -1 tells listeners that discovery is over. RunWorkerCompleted fires whether DoWork
            // returned normally or threw.
            _installInfoWorkThread.RunWorkerCompleted += (sender, e) => { if (InstallTreeProgressChanged != null) InstallTreeProgressChanged(this, new ProgressChangedEventArgs(-1, null)); };
            _installInfoWorkThread.RunWorkerAsync();
        }

        /// <summary>
        /// Returns the SetAddress of the outdoor unit with the lowest Key in the selected control
        /// unit. It returns -1 when there is no such unit, which includes the case where no control
        /// unit is selected, because FindDeviceUnits then returns an empty list.
        /// </summary>
        public int GetSetLayerChannel()
        {
            List<DeviceUnit> DeviceUnits = FindDeviceUnits(NAddress.AddressClass.Outdoor) as List<DeviceUnit>;
            if (DeviceUnits.Count == 0)
            {
                return -1; // no outdoor
            }
            else
            {
                // Index 0 holds the lowest Key because FindDeviceUnits sorts in ascending Key
                // order.
                DeviceUnit DU = DeviceUnits[0];
                return DU.Address.SetAddress;
            }
        }
        /// <summary>
        /// Attaches newGadget_ValueChanged to the gadget's ValueChanged event. Calling this twice
        /// for one gadget attaches the handler twice.
        /// </summary>
        public void RegisterGadgetEntity(GadgetEntity newGadget)
        {
            newGadget.ValueChanged += new EventHandler<GagetEntityEventArgs>(newGadget_ValueChanged);
        }

        /// <summary>
        /// Looks only in the selected control unit and returns null for an address it does not
        /// hold. SelectedControlUnit must not be null here, since it is dereferenced without a
        /// check.
        /// </summary>
        public DeviceUnit GetDeviceUnit(NAddress address)
        {
            if (ServiceManager.ControlLayerService.SelectedControlUnit.DeviceUnits.ContainsKey(address.Key))
                return ServiceManager.ControlLayerService.SelectedControlUnit.DeviceUnits[address.Key];
            else
                return null;
        }
        #endregion


        #region Old Integrated
        /// <summary>
        /// Returns the first outdoor unit with SetAddress 0 in the selected control unit's
        /// DeviceUnits enumeration order. It returns null when nothing is selected or no such unit
        /// exists. FindDeviceUnits with the "Main" filter picks the same units.
        /// </summary>
        public DeviceUnit GetOutdoorMain()
        {
            if (ServiceManager.ControlLayerService.SelectedControlUnit != null)
            {
                foreach (DeviceUnit DU in ServiceManager.ControlLayerService.SelectedControlUnit.DeviceUnits.Values)
                {
                    if (DU.Address.Class == NAddress.AddressClass.Outdoor)
                    {
                        if (DU.Address.SetAddress == 0)
                        {
                            return DU;
                        }
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Matches on NAddress.Key alone, so two addresses with the same Key count as the same
        /// device.
        /// </summary>
        public bool HasDevice(NAddress address, ControlUnit _controlUnit)
        {
            return _controlUnit.DeviceUnits.ContainsKey(address.Key);
        }

        #region UpdateAll
        /// <summary>
        /// Sends five read packets to every indoor unit that the "EhsHT" filter accepts (stored
        /// model information 120 to 129). Nothing is sent for a unit whose model information has
        /// not been stored yet, because the filter skips it.
        /// </summary>
        internal void UpdateAllHtFsv()
        {
            List<DeviceUnit> devices = FindDeviceUnits(NAddress.AddressClass.Indoor, "EhsHT") as List<DeviceUnit>;
            NPacket nPacket;
            foreach (DeviceUnit device in devices)
            {
                // The message number passed to Create is the packet's first entry. The NMessageSet
                // lines that follow add the other message numbers to the same read, so one packet
                // asks for several values.
                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x424E);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x424F));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4250));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4251));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4252));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4253));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4254));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4255));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4256));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4257));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4258));
                // NSendAsync is called once per packet and its result is not used, so the packets
                // for one device go out back to back, followed by those for the next device.
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x4259);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4093));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4095));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4096));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4097));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4260));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4261));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4262));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4263));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4264));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4265));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4098));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x4266);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4267));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4099));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x409A));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4269));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x426A));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x426B));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x409C));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x409E);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x426D));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x426E));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4275));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4276));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4279));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x427A));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x427B));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x427C);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A4));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A5));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A6));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40B4));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x42CE));
                ServiceManager.CommunicationService.NSendAsync(nPacket);
            }
        }
        /// <summary>
        /// Same scheme as UpdateAllHtFsv, applied to indoor units with model information 110 to
        /// 119, with its own split of message numbers across five packets. Units with 115 to 117
        /// fall inside this range too, so UpdateAllMonoFsv or UpdateAllTdmFsv also cover them.
        /// </summary>
        internal void UpdateAllHLtFsv()
        {
            List<DeviceUnit> devices = FindDeviceUnits(NAddress.AddressClass.Indoor, "EhsLT") as List<DeviceUnit>;
            NPacket nPacket;
            foreach (DeviceUnit device in devices)
            {
                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)(0x424A));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x424B));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x424C));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x424D));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x424E));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x424F));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4250));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4251));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4252));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4253));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4254));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x4255);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4256));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4257));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4258));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4259));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4093));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4095));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4096));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4097));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4260));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4261));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4262));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4263));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x4264);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4265));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4098));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4266));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4267));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4099));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x409A));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4269));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x426A));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x426B));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x409C));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x409E);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x426D));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x426E));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4273));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4274));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4275));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4276));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4279));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x427A);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x427B));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x427C));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A4));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A5));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A6));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40B4));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x42CE));
                ServiceManager.CommunicationService.NSendAsync(nPacket);
            }
        }
        /// <summary>
        /// Sends nine read packets, each built as a first message number plus appended message
        /// sets, to every indoor unit whose stored model information is 115 or 116.
        /// </summary>
        internal void UpdateAllMonoFsv()
        {
            List<DeviceUnit> devices = FindDeviceUnits(NAddress.AddressClass.Indoor, "EhsMono") as List<DeviceUnit>;
            NPacket nPacket;
            foreach (DeviceUnit device in devices)
            {
                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x424A);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x424B));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x424C));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x424D));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x424E));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x424F));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4250));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4251));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4252));
                ServiceManager.CommunicationService.NSendAsync(nPacket);
                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x4253);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4254));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4255));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4256));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4257));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4258));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4259));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4093));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x425A));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x425B));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x425C));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x425D);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x425E));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x425F));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4094));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4095));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4096));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4097));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4260));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4261));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4262));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4263));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x4264);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4265));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4098));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4266));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4267));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4099));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x409A));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4269));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x426A));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x426B));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x42CE));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x409B);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x426C));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x409C));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x409D));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x409E));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x426D));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x426E));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x409F));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A0));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A1));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x4270);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4271));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A2));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A3));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4272));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40C0));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4286));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4287));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40C1));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4288));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4289));
                ServiceManager.CommunicationService.NSendAsync(nPacket);


                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x40C2);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x428A));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40C3));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4273));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4274));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4275));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4276));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4277));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4278));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4279));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x427A));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x427B);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x427C));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A4));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A5));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A6));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A7));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x42CE));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4127));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x412A));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4128));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x411A));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x42ED);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x42EE));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x42EF));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x42F0));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x411B));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x42DB));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x42DC));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x411C));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x42DD));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x42DE));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x411D));
                ServiceManager.CommunicationService.NSendAsync(nPacket);
            }
        }
        /// <summary>
        /// Sends ten read packets, built the same way, to every indoor unit whose stored model
        /// information is exactly 117.
        /// </summary>
        internal void UpdateAllTdmFsv()
        {
            List<DeviceUnit> devices = FindDeviceUnits(NAddress.AddressClass.Indoor, "EhsTDM") as List<DeviceUnit>;
            NPacket nPacket;
            foreach (DeviceUnit device in devices)
            {
                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x424A);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x424B));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x424C));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x424D));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x424E));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x424F));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4250));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4251));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4252));
                ServiceManager.CommunicationService.NSendAsync(nPacket);
                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x4253);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4254));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4255));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4256));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4257));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4258));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4259));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4093));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x425A));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x425B));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x425C));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x425D);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x425E));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x425F));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4094));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4095));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4096));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4097));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4260));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4261));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4262));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4263));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x4264);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4265));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4098));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4266));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4267));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4099));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x409A));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4269));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x426A));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x426B));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x409B);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x426C));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x409C));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x409D));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x409E));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x426D));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x426E));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x409F));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A0));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A1));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x4270);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4271));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A2));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A3));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4272));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40C0));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4286));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4287));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40C1));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4288));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4289));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x40C2);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x428A));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40C3));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4273));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4274));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4275));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4276));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4277));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4278));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4279));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x427A));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x427B);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x427C));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x427D));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x427E));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A4));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A5));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A6));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x40A7));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x42CE);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4107));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x411B));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x42DB));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x42DC));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x411C));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x42DD));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x42DE));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x411D));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4127));
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x42ED);
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x42EE));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x42EF));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x411A));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4128));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x42F0));
                nPacket.MessageSetList.Add(new NMessageSet((ushort)0x412A));
                ServiceManager.CommunicationService.NSendAsync(nPacket);
            }
        }
        #endregion

        /// <summary>
        /// Sends five reads to every indoor and diffuser unit of the selected control unit. Nothing
        /// is sent when no control unit is selected.
        /// </summary>
        internal void UpdateInstallationOption()
        {
            List<DeviceUnit> devices = FindDeviceUnits(NAddress.AddressClass.Indoor) as List<DeviceUnit>;
            // Appending to the first result changes no control unit's collection, because
            // FindDeviceUnits builds a new list on every call. Indoor units come first, then
            // diffusers, each group in ascending Key order.
            devices.AddRange(FindDeviceUnits(NAddress.AddressClass.Diffuser));

            foreach (DeviceUnit device in devices)
            {
                NPacket nPacket;
                // Each of these reads carries a new byte array: 10 bytes for 0x600, 0x601, 0x602
                // and 0x608, and 5 bytes for 0x461E. CommunicationService_EntityReceived uses the
                // same sizes for these numbers.
                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x600, new byte[10]);
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x601, new byte[10]);
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x602, new byte[10]);
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x608, new byte[10]);
                ServiceManager.CommunicationService.NSendAsync(nPacket);

                nPacket = NPacket.Create(device.Address, NPacketType.Normal, NDataType.Read, (ushort)0x461E, new byte[5]);
                ServiceManager.CommunicationService.NSendAsync(nPacket);
            }
        }
        /// <summary>
        /// Sends a single Request packet with value 0x01 to the indoor broadcast address rather
        /// than to each unit. It does not depend on which units have been discovered.
        /// </summary>
        internal void ClearErrorHistory()
        {
            NPacket nPacket = NPacket.Create(NAddress.SetBoradCastIndoor, NPacketType.Normal, NDataType.Request, (ushort)0x40D6, 0x01);
            ServiceManager.CommunicationService.NSendAsync(nPacket);
        }
        /// <summary>
        /// Same request as ClearErrorHistory, sent to the diffuser broadcast address instead.
        /// </summary>
        internal void ClearErrorHistoryForDiffuser()
        {
            NPacket nPacket = NPacket.Create(NAddress.SelfLayerBoradCastDiffuser, NPacketType.Normal, NDataType.Request, (ushort)0x40D6, 0x01);
            ServiceManager.CommunicationService.NSendAsync(nPacket);
        }
        #endregion

        #region Display No Device Mapping DB
        /// <summary>
        /// Sends every device unit under one control unit, and their data entities, to the display
        /// again. The argument is typed object and cast to NAddress, so passing anything else
        /// throws InvalidCastException.
        /// </summary>
        public void ParseDeviceUnits(object ChangedNAddress)
        {
            foreach (KeyValuePair<byte,ControlUnit> Device in ServiceManager.ControlLayerService.ControlUnits)
            {
                // A control unit matches when its ToString() equals the address's ToString(); keys
                // are not compared. If none matches, nothing is displayed.
                if (Device.Value.ToString() == ((NAddress)ChangedNAddress).ToString())
                {
                    foreach (KeyValuePair<int, DeviceUnit> Device2 in Device.Value.DeviceUnits)
                    {
                        ServiceManager.DisplayService.AddContent(Device2.Value);
                        foreach (KeyValuePair<string, DataEntity> dataEntity in Device2.Value.DataEntities)
                        {
                            // These two marker entities are not passed to the display; a line of
                            // asterisks is written to the console instead.
                            if (dataEntity.Key == "#IndoorUnit" || dataEntity.Key == "#OutdoorUnit")
                            {
                                Console.WriteLine("*************");
                            }
                            else
                            {
                                // Each remaining entity is sent to the display on its own, in the
                                // device's DataEntities enumeration order, after its device was
                                // added above.
                                ServiceManager.DisplayService.UpdateDataEntity(dataEntity.Value);
                            }
                        }
                    }
                }
            }
        }
        #endregion

        #region Private Methods
        /// <summary>
        /// Builds a DeviceUnit for the entity's sender, counts it for discovery progress, shows it
        /// when its control unit is selected, stores it under the sender's Key and raises
        /// DeviceAdded. Every step runs inside DevicesLock, so two threads creating units do not
        /// interleave these steps.
        /// </summary>
        private DeviceUnit CreateDeviceUnit(DataEntity dataEntity, ControlUnit _controlUnit)
        {
            DeviceUnit _deviceUnit;

            lock (DevicesLock)
            {
                _deviceUnit = new DeviceUnit(dataEntity.NSenderAddress);
                // These two fields keep the Initialize loop running: each new unit pushes the
                // three-second quiet window forward and makes _found non-zero.
                _lastFound = DateTime.Now;
                _found++;
                // The unit goes to the display only when its control unit is the selected one and
                // the sender's Channel equals that control unit's Channel. Otherwise it is still
                // stored but gets no gadget entities here.
                if (_controlUnit == ServiceManager.ControlLayerService.SelectedControlUnit && ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel == dataEntity.NSenderAddress.Channel)
                {
                    ServiceManager.DisplayService.AddContent(_deviceUnit);
                    _deviceUnit.GadgetEntities = ServiceManager.DisplayService.GetGadgetEntities(_deviceUnit.Address.Key);
                }
                // Keyed by NSenderAddress.Key, the same key that HasDevice, GetDeviceUnit and the
                // lookup in CommunicationService_EntityReceived use.
                _controlUnit.DeviceUnits.Add(dataEntity.NSenderAddress.Key, _deviceUnit);

                // With no current project the unit is still stored, but DeviceAdded is not raised.
                // The event carries the entity's TimeStamp along with the unit.
                if (ServiceManager.CurrentProject != null)
                {
                    if (DeviceAdded != null)
                    {
                        DeviceAdded(this, new DeviceAddedEventArgs(_deviceUnit, dataEntity.TimeStamp));
                    }
                }
            }
            return _deviceUnit;
        }



        /// <summary>
        /// Creates a DeviceUnit for the control unit's own address only for the display, passing
        /// true to AddContent. This unit is not put into any DeviceUnits collection, so
        /// FindDeviceUnits never returns it.
        /// </summary>
        private void ControlLayerService_ControlUnitAdded(object sender, ControlUnitAddedEventArgs e)
        {
            DeviceUnit _deviceUnit;
            _deviceUnit = new DeviceUnit(e.ControlUnit.Address);
            ServiceManager.DisplayService.AddContent(_deviceUnit, true);
        }

        private void newGadget_ValueChanged(object sender, GagetEntityEventArgs e)
        {
        }

        /// <summary>
        /// Guards CreateDeviceUnit. It is internal, so code elsewhere in the assembly can take the
        /// same lock.
        /// </summary>
        internal object DevicesLock = new object();
        /// <summary>
        /// Handles each entity from the bus in a fixed order: filters first, then device creation
        /// with its initial reads, then storing the entity on the device. Creation and storing are
        /// both skipped while DeviceUpdateService.IsDeviceUpdating is true, so entities arriving
        /// then are not kept.
        /// </summary>
        private void CommunicationService_EntityReceived(object sender, DataEntityEventArgs1 e)
        {
            // An entity with no control unit has no DeviceUnits collection to go into, so it is
            // ignored.
            if (e.ControlUnit == null)
                return;

            // IDs containing "#" neither create a device nor get stored. This includes the
            // "#IndoorUnit" and "#OutdoorUnit" keys that ParseDeviceUnits also skips.
            if (e.DataEntity.ID.Contains("#"))
            {
                return;
            }

            // Entities whose ID contains either of these names are likewise neither stored nor
            // used to create a device.
            if (e.DataEntity.ID.Contains("VAR_DMS_Address")
                || e.DataEntity.ID.Contains("VAR_No_Indoor_Unit")
                )
            {
                return;
            }

            // A unit is created only the first time its Key appears on this control unit. Later
            // entities from it go straight to the storing step below.
            if (!HasDevice(e.DataEntity.NSenderAddress, e.ControlUnit) && !ServiceManager.DeviceUpdateService.IsDeviceUpdating)
            {
                // CreateDeviceUnit stores the unit under the sender's Key before the lookup
                // further down uses that Key.
                CreateDeviceUnit(e.DataEntity, e.ControlUnit);

                // Indoor and diffuser units get the same eleven initial reads: two without a
                // payload, one of which carries an extra message set, and nine with new byte
                // arrays of 10 or 5 bytes.
                if (e.DataEntity.NSenderAddress.Class == NAddress.AddressClass.Indoor
                    || e.DataEntity.NSenderAddress.Class == NAddress.AddressClass.Diffuser
                    )
                {
                    NPacket nPacket;
                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x408);
                    ServiceManager.CommunicationService.NSendAsync(nPacket);
                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x402);
                    nPacket.MessageSetList.Add(new NMessageSet((ushort)0x4229));
                    ServiceManager.CommunicationService.NSendAsync(nPacket);

                    // Several of these reads use the same message numbers as
                    // UpdateInstallationOption (0x600, 0x601, 0x602, 0x608, 0x461E), so a new unit
                    // is sent those reads without that method being called.
                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x605, new byte[10]);
                    ServiceManager.CommunicationService.NSendAsync(nPacket);

                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x607, new byte[10]);
                    ServiceManager.CommunicationService.NSendAsync(nPacket);

                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x608, new byte[10]);
                    ServiceManager.CommunicationService.NSendAsync(nPacket);

                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x600, new byte[10]);
                    ServiceManager.CommunicationService.NSendAsync(nPacket);

                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x601, new byte[10]);
                    ServiceManager.CommunicationService.NSendAsync(nPacket);

                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x602, new byte[10]);
                    ServiceManager.CommunicationService.NSendAsync(nPacket);

                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x603, new byte[10]);
                    ServiceManager.CommunicationService.NSendAsync(nPacket);

                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x461E, new byte[5]);
                    ServiceManager.CommunicationService.NSendAsync(nPacket);

                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x61F, new byte[10]);
                    ServiceManager.CommunicationService.NSendAsync(nPacket);
                }
                else if (e.DataEntity.NSenderAddress.Class == NAddress.AddressClass.Outdoor)
                {
                    // In a project whose key equals this string, only the main outdoor unit
                    // (SetAddress 0) gets initial reads. The return also leaves the method, so
                    // this first entity from any other outdoor unit in that project is not stored,
                    // although its unit was created above.
                    if (ServiceManager.CurrentProject != null && ServiceManager.CurrentProject.Key == "DVM Chiller" && e.DataEntity.NSenderAddress.SetAddress != 0)
                        return;

                    NPacket nPacket;

                    // Outdoor units get their own set of initial reads: reads with 10-, 5- or
                    // 1-byte buffers, one multi-message read, and a request that only the main
                    // unit is sent.
                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x605, new byte[10]);
                    ServiceManager.CommunicationService.NSendAsync(nPacket);

                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x607, new byte[10]);
                    ServiceManager.CommunicationService.NSendAsync(nPacket);

                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x608, new byte[10]);
                    ServiceManager.CommunicationService.NSendAsync(nPacket);

                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x60C, new byte[10]);
                    ServiceManager.CommunicationService.NSendAsync(nPacket);

                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x8601, new byte[1]);
                    ServiceManager.CommunicationService.NSendAsync(nPacket);

                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x860A, new byte[1]);
                    ServiceManager.CommunicationService.NSendAsync(nPacket);

                    // Only the main outdoor unit, SetAddress 0, is sent this Request packet; the
                    // value 1 is passed to Create as an int.
                    if (e.DataEntity.NSenderAddress.SetAddress == 0)
                    {
                        nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Request, (ushort)0x8092, Convert.ToInt32(1));
                        ServiceManager.CommunicationService.NSendAsync(nPacket);
                    }

                    // The read opens with 0x8202 and appends three more message numbers, so one
                    // packet asks for four values.
                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x8202);
                    nPacket.MessageSetList.Add(new NMessageSet((ushort)0x8099));
                    nPacket.MessageSetList.Add(new NMessageSet((ushort)0x840B));
                    nPacket.MessageSetList.Add(new NMessageSet((ushort)0x840C));
                    ServiceManager.CommunicationService.NSendAsync(nPacket);

                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x860F, new byte[10]);
                    ServiceManager.CommunicationService.NSendAsync(nPacket);

                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x860D, new byte[5]);
                    ServiceManager.CommunicationService.NSendAsync(nPacket);

                    nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x61F, new byte[10]);
                    ServiceManager.CommunicationService.NSendAsync(nPacket);
                }
            }
            // Creation above runs under the same condition, so whenever this block runs, the
            // sender's Key has already been stored, either earlier or just now.
            if (!ServiceManager.DeviceUpdateService.IsDeviceUpdating)
            {
                // The lookup uses the entity's own control unit, not the selected one.
                DeviceUnit deviceUnit = e.ControlUnit.DeviceUnits[e.DataEntity.NSenderAddress.Key];
                // The check runs before UpdateDataEntity below, so the extra request goes out only
                // when the device does not already hold a model-information value. Values from 110
                // to 130 trigger it: 117 does, 131 does not.
                if (e.DataEntity.ID == "VAR_in_model_information")
                {
                    if (!deviceUnit.DataEntities.ContainsKey("VAR_in_model_information"))
                    {
                        if (e.DataEntity.NumericValue >= 110 && e.DataEntity.NumericValue <= 130)
                        {
                            // A bare read with no payload and no extra message sets.
                            NPacket nPacket = NPacket.Create(e.DataEntity.NSenderAddress, NPacketType.Normal, NDataType.Read, (ushort)0x406F);
                            ServiceManager.CommunicationService.NSendAsync(nPacket);
                        }
                    }
                }

                // Check SerialNumber    (Check 1st, Outdoor)
                if (ServiceManager.ExcelRecordService != null
                    && ServiceManager.CommunicationService.getSavedDataInstance != null
                    && e.DataEntity.NSenderAddress.Class == NAddress.AddressClass.Outdoor 
                    && e.DataEntity.NSenderAddress.SetAddress == 0) 
                {
                    // Applies only to the main outdoor unit, and only when both the record and
                    // saved-data services exist. Null characters are stripped before the
                    // comparison, so a serial "AB12\0\0" is compared as "AB12". If the current
                    // raw-data file name already contains it, nothing changes.
                    if ((e.DataEntity.ID == "STR_ad_id_serial_number") && !ServiceManager.CommunicationService.getSavedDataInstance.RawDataFileName.Contains(e.DataEntity.TextValue.ToString().Replace("\0", string.Empty)))
                    {
                        // The pattern only checks that the first character is a letter or a digit;
                        // the rest of the text is not checked.
                        Regex rgx = new Regex(@"^[A-Za-z0-9]");

                        // Add to check Serial Number
                        if (rgx.IsMatch(e.DataEntity.TextValue) && e.DataEntity.TextValue.ToString() != null)
                        {
                            // The raw-data and the trend-data file names both take the same
                            // stripped serial.
                            ServiceManager.CommunicationService.getSavedDataInstance.RawDataFileName = e.DataEntity.TextValue.ToString().Replace("\0", string.Empty);
                            ServiceManager.ExcelRecordService.TrendDataFileName = e.DataEntity.TextValue.ToString().Replace("\0", string.Empty);
                        }
                    }
                }
                // Runs for every entity that passed the filters, after the creation and request
                // steps above.
                deviceUnit.UpdateDataEntity(e.DataEntity);
            }
        }
        #endregion

        #region Public Methods
        /// <summary>
        /// Returns a new list of the selected control unit's devices of one address class, sorted
        /// by ascending Key. The list is empty when nothing is selected or nothing matches.
        /// </summary>
        public List<DeviceUnit> FindDeviceUnits(NAddress.AddressClass addressClass)
        {
            List<DeviceUnit> findList = new List<DeviceUnit>();

            // With no selected control unit, the empty list is returned without sorting.
            if (ServiceManager.ControlLayerService.SelectedControlUnit != null)
            {
                foreach (DeviceUnit device in ServiceManager.ControlLayerService.SelectedControlUnit.DeviceUnits.Values)
                {
                    if (device.Address.Class == addressClass)
                    {
                        findList.Add(device);
                    }
                }

                // Keys are compared numerically, so units with keys 5, 2 and 9 come out as 2, 5,
                // 9. GetSetLayerChannel relies on this order.
                findList.Sort((A, B) =>
                {
                    if (A.Address.Key > B.Address.Key)
                        return 1;
                    else if (A.Address.Key < B.Address.Key)
                        return -1;
                    else
                        return 0;
                });
            }
            return findList;
        }

        /// <summary>
        /// Narrows FindDeviceUnits(addressClass) by a named filter. "Main" works only with Outdoor,
        /// and the four Ehs filters work only with Indoor. Any other filter string, or a filter
        /// used with the wrong class, returns an empty list. Results keep the ascending Key order.
        /// </summary>
        public List<DeviceUnit> FindDeviceUnits(NAddress.AddressClass addressClass, string filter)
        {
            List<DeviceUnit> tDeviceUnit = FindDeviceUnits(addressClass) as List<DeviceUnit>;
            List<DeviceUnit> returnList = new List<DeviceUnit>();
            switch (filter)
            {
                case "Main":
                    if (addressClass == NAddress.AddressClass.Outdoor)
                    {
                        foreach (DeviceUnit device in tDeviceUnit)
                        {
                            if (device.Address.SetAddress == 0)
                            {
                                returnList.Add(device);
                            }
                        }
                    }
                    break;
                // Indoor units with no stored model-information entity are left out, so a unit
                // whose value has not arrived yet matches no Ehs filter.
                case "EhsHT":
                    if (addressClass == NAddress.AddressClass.Indoor)
                    {
                        foreach (DeviceUnit device in tDeviceUnit)
                        {
                            if (device.DataEntities.ContainsKey("VAR_in_model_information"))
                            {
                                double valueInModelInfo = device.DataEntities["VAR_in_model_information"].NumericValue;
                                // The range is inclusive: 120 and 129 match, 119 and 130 do not.
                                if (valueInModelInfo >= 120 && valueInModelInfo <= 129)
                                {
                                    returnList.Add(device);
                                }
                            }
                        }
                    }
                    break;
                case "EhsLT":
                    if (addressClass == NAddress.AddressClass.Indoor)
                    {
                        foreach (DeviceUnit device in tDeviceUnit)
                        {
                            DeviceUnit tDevice = device as DeviceUnit;
                            if (tDevice.DataEntities.ContainsKey("VAR_in_model_information"))
                            {
                                double valueInModelInfo = tDevice.DataEntities["VAR_in_model_information"].NumericValue;
                                // The range 110 to 119 also contains the EhsMono values 115 and
                                // 116 and the EhsTDM value 117, so those units appear in both
                                // results.
                                if (valueInModelInfo >= 110 && valueInModelInfo <= 119)
                                {
                                    returnList.Add(device);
                                }
                            }
                        }
                    }
                    break;
                case "EhsMono":
                    if (addressClass == NAddress.AddressClass.Indoor)
                    {
                        foreach (DeviceUnit device in tDeviceUnit)
                        {
                            DeviceUnit tDevice = device as DeviceUnit;
                            if (tDevice.DataEntities.ContainsKey("VAR_in_model_information"))
                            {
                                double valueInModelInfo = tDevice.DataEntities["VAR_in_model_information"].NumericValue;
                                // Only the stored values 115 and 116 match.
                                if (valueInModelInfo >= 115 && valueInModelInfo <= 116)
                                {
                                    returnList.Add(device);
                                }
                            }
                        }
                    }
                    break;
                case "EhsTDM":
                    if (addressClass == NAddress.AddressClass.Indoor)
                    {
                        foreach (DeviceUnit device in tDeviceUnit)
                        {
                            DeviceUnit tDevice = device as DeviceUnit;
                            if (tDevice.DataEntities.ContainsKey("VAR_in_model_information"))
                            {
                                double valueInModelInfo = tDevice.DataEntities["VAR_in_model_information"].NumericValue;
                                // An exact comparison on the double value; only a stored value of
                                // exactly 117 matches.
                                if (valueInModelInfo == 117)
                                {
                                    returnList.Add(device);
                                }
                            }
                        }
                    }
                    break;
            }
            // Filtering keeps the Key order of tDeviceUnit.
            return returnList;
        }
        #endregion

        /// <summary>
        /// Compares NAddress values the same way DeviceUnits are keyed: by Key alone.
        /// </summary>
        private class NAddressComparer : IEqualityComparer<NAddress>
        {
            /// <summary>
            /// Two addresses are equal exactly when their Keys are equal; every other NAddress
            /// field is ignored.
            /// </summary>
            public bool Equals(NAddress x, NAddress y)
            {
                return (x.Key == y.Key) ? true : false;
            }

            /// <summary>
            /// The Key itself is the hash, so addresses that Equals calls equal always hash alike.
            /// </summary>
            public int GetHashCode(NAddress address)
            {
                return address.Key;
            }
      }
    }
}
