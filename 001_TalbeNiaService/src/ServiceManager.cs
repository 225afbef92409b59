/*
 * ServiceManager is a static hub that builds one instance of each application service, exposes
 * them through read-only properties and drives the project lifecycle. Initialize must run before
 * anything else, because every other member dereferences the fields it fills. Assigning
 * CurrentProject loads a project's display rule file, StartProject opens the communication link
 * and prepares the per-run services, and EndProject or CloseService closes the link. When the
 * communication service raises Closed, display data is reset and the state goes back to Ready.
 * Every state change is broadcast through ServiceStateChanged with a null sender.
 */
using System;
using System.Diagnostics;

using TalbeNia.Shared;
using TalbeNia.Service.EEPROM;

namespace TalbeNia.Service
{
    public class ServiceManager
    {
        static DisplayService _displayService;
        static DeviceUnitService _deviceUnitService;
        static ControlLayerService _controlLayerService;
        static ReservedWordService _reservedWordService;
        static ConfigurationService _configService;
        static CommunicationService _communicationService;
        static ReplayService _replayService;

        static Project _currentProject;

        static OutdoorEepromHistoryService _outdoorEepomHistoryService;
        /// <summary>
        /// Initialize does not create this field, so it stays null until StartProject runs, and
        /// each StartProject replaces it with a new instance.
        /// </summary>
        static ReportDataService _reportDataService;
        static EEPROMWriteService _eepromWriteService;

        static ExcelRecordService _excelRecordService;
        static DeviceUpdateService _deviceUpdateService;

        /// <summary>
        /// Raised with Initial, Run, Ready, ProjectSelected or ProjectChanging; the sender is
        /// always null because every member is static.
        /// </summary>
        static public event EventHandler<ServiceStateEventArgs> ServiceStateChanged;
        static public event EventHandler<ProjectEventArgs> ProjectChanging;
        /// <summary>
        /// Raised only by ReInitialize, between ending the current run and starting the next one.
        /// </summary>
        static public event EventHandler DisplayReset;

        /// <summary>
        /// The private constructor blocks instantiation, so all access goes through the static
        /// members.
        /// </summary>
        private ServiceManager()
        {         
        }

        /// <summary>
        /// Clears the current project and creates a new instance of every service except the report
        /// data service. Handlers attached before this call receive the Initial state at the end.
        /// </summary>
        static public void Initialize()
        {
            _currentProject = null;

            _configService = new ConfigurationService();
            _communicationService = new CommunicationService();
            // Whenever the link closes, for any reason, this handler resets the display data
            // fields and reports Ready.
            _communicationService.Closed += new EventHandler(_communicationService_Closed);

            _controlLayerService = new ControlLayerService();
            _deviceUnitService = new DeviceUnitService();
            _excelRecordService = new ExcelRecordService();
            _displayService = new DisplayService();

            _deviceUpdateService = new DeviceUpdateService();

            // Update Async Send Status
            if (null != _communicationService && null != _deviceUpdateService)
            {
                // Forwards the device update service's send-status notifications to the
                // communication service's handler.
                _deviceUpdateService.updateAsyncSendStatus += new EventHandler(_communicationService.ToUpdateAsyncDataSendStatus);
            }

            _reservedWordService = new ReservedWordService();
            _replayService = new ReplayService();
            
            _outdoorEepomHistoryService = new OutdoorEepromHistoryService();
            _eepromWriteService = new EEPROMWriteService();

            if (ServiceStateChanged != null)
            {
                ServiceStateChanged(null, new ServiceStateEventArgs(ServiceState.Initial));
            }
        }

        static void _communicationService_Closed(object sender, EventArgs e)
        {
            DisplayService.ResetDataField(false);

            if (ServiceStateChanged != null)
            {
                ServiceStateChanged(null, new ServiceStateEventArgs(ServiceState.Ready));
            }
        }

        static public Project CurrentProject
        {
            get
            {
                return _currentProject;
            }
            set
            {
                // A first selection made while no project is set and the link is Disconnected
                // opens the project directly. This path raises no ProjectChanging or Ready state
                // and does not save the project to the recent list. Any other differing value goes
                // through ChangeProject, including null and a first selection made while
                // connected.
                if (CurrentProject == null && value != null && CommunicationService.Status == CommunicationStatus.Disconnected)
                {
                    _currentProject = value;
                    OpenProject();
                }
                else if (value != CurrentProject)
                {
                    ChangeProject(value);
                }

                // ProjectSelected is raised on every assignment, even when the value is unchanged
                // or the open failed and CurrentProject is now null again.
                if (ServiceStateChanged != null)
                {
                    ServiceStateChanged(null, new ServiceStateEventArgs(ServiceState.ProjectSelected));
                }   
            }
        }

        /// <summary>
        /// Raises ProjectChanging first. Assigning null, or a project whose open fails, ends in
        /// Initial, and OpenProject has already cleared the field. A successful open saves the
        /// project to the recent list and ends in Ready.
        /// </summary>
        static private void ChangeProject(Project newProject)
        {
            if (ServiceStateChanged != null)
            {
                ServiceStateChanged(null, new ServiceStateEventArgs(ServiceState.ProjectChanging));
            }

            _currentProject = newProject;
            if (_currentProject == null || !OpenProject())
            {
                if (ServiceStateChanged != null)
                {
                    ServiceStateChanged(null, new ServiceStateEventArgs(ServiceState.Initial));
                }
            }
            else
            {
                ConfigService.SaveRecentlyUsedProject(CurrentProject);

                if (ServiceStateChanged != null)
                {
                    ServiceStateChanged(null, new ServiceStateEventArgs(ServiceState.Ready));
                }
            }
        }
       
        static public DeviceUnitService DeviceUnitService
        {
            get 
            {
                return _deviceUnitService;
            }
        }

        static public ControlLayerService ControlLayerService
        {
            get
            {
                return _controlLayerService;
            }
        }

        static public DisplayService DisplayService
        {
            get
            {
                return _displayService;
            }
        }

        static public ReservedWordService ReservedWordService
        {
            get
            {
                return _reservedWordService;
            }
        }

        static public ConfigurationService ConfigService
        {
            get
            {
                return _configService;
            }
        }

        static public CommunicationService CommunicationService
        {
            get
            {
                return _communicationService;
            }
        }

        static public ReplayService ReplayService
        {
            get
            {
                return _replayService;
            }
        }

        static public ReportDataService ReportDataService 
        {
            get
            {
                return _reportDataService;
            }
        }

        static public ExcelRecordService ExcelRecordService
        {
            get
            {
                return _excelRecordService;
            }
        }

        static public EEPROMWriteService EEPROMWriteService
        {
            get
            {
                return _eepromWriteService;
            }
        }

        static public DeviceUpdateService DeviceUpdateService
        {
            get
            {
                return _deviceUpdateService;
            }
        }

        /// <summary>
        /// Closes only the link; unlike EndProject it does not stop backup data or Excel recording.
        /// </summary>
        static public void CloseService()
        {            
            _communicationService.Close();
        }

        /// <summary>
        /// Run is announced before the link is opened. The device unit, reserved word and report
        /// data services are initialized whether Open succeeds or not. On failure the state falls
        /// back to Ready; on success it stays Run.
        /// </summary>
        static public bool StartProject(CommunicationType commType, int portNum)
        {
            bool retVal = false;

            if (ServiceStateChanged != null)
            {
                ServiceStateChanged(null, new ServiceStateEventArgs(ServiceState.Run));
            }

            retVal = CommunicationService.Open(_currentProject, commType, portNum);

            DeviceUnitService.Initialize();
            ReservedWordService.Initialize();
            _reportDataService = new ReportDataService();
            ReportDataService.Initialize();
            
            if (!retVal && ServiceStateChanged != null)
            {
                ServiceStateChanged(null, new ServiceStateEventArgs(ServiceState.Ready));
            }

            return retVal;
        }

        /// <summary>
        /// Restarts the current run: ends it, lets DisplayReset listeners clear their views, pauses
        /// 100 ms, then reopens over RS485 on the configured port. The result of StartProject is
        /// discarded.
        /// </summary>
        static public void ReInitialize()
        {
            EndProject();
            
            if(null != DisplayReset)
                DisplayReset(null, new EventArgs());
            
            System.Threading.Thread.Sleep(100);
            StartProject(CommunicationType.RS485, ConfigService.SelectedPort);
        }

        /// <summary>
        /// Needs a current project; the assert checks this only in debug builds. Returns true only
        /// when the display rule file passes validation and DisplayService.Start accepts it.
        /// </summary>
        static public bool OpenProject()
        {
            Debug.Assert(_currentProject != null);

            bool retVal = false;

            if (FileControl.ValidDisplayFile(_currentProject.DisplayRulePath))
            {
                if (DisplayService.Start(_currentProject.DisplayRulePath))
                {
                    retVal = true;
                }
            }

            // A project whose display could not start is never left as the current project.
            if (!retVal)
            {
                _currentProject = null;
            }

            return retVal;
        }

        static public void EndProject()
        {
            // Backup and Excel recording are stopped only while the link is live (Connected) or in
            // the install-network state. Close runs in every state.
            if (CommunicationService.Status == CommunicationStatus.Connected || CommunicationService.IsStateInstallNetwork)
            {
                CommunicationService.StopBackupData();
                ExcelRecordService.Stop();
            }

            CommunicationService.Close();
        }
    }
}
