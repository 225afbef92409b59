/*
 * Drives the application ribbon: it wires every ribbon tool to one click dispatcher, turns each
 * click into a UIStateChanged request, and takes back "FeedBack…" calls that re-enable, disable,
 * hide or re-caption tools to match the connection, replay and recording state. Enable rules live
 * on the tools themselves as an int flag mask in SharedProps.Tag, and ApplyToolEnableCondition
 * sweeps all tools against one flag at a time. The project menu and recent-file list are built
 * lazily on the first application-menu drop. Project selection updates
 * ServiceManager.CurrentProject and the check marks in the project menu. Service events for added
 * control units, packet status and EHS buttons feed the control-unit combo, a disconnect prompt
 * and modal EHS dialogs.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using System.Diagnostics;

using Infragistics.Win;
using Infragistics.Win.UltraWinToolbars;

using TalbeNia.Shared;
using TalbeNia.View;
using TalbeNia.Shared.IO;
using TalbeNia.Service;

namespace TalbeNia.Controller
{
    /// <summary>
    /// Holds no state of its own beyond tool references and a few flags; almost every visible state
    /// lives in the Infragistics tools, looked up by key on each call, so every key used here must
    /// exist in the toolbar manager.
    /// </summary>
    public class RibbonController
    {
        /// <summary>
        /// Tool Enable Condition
        /// </summary>
        [Flags]
        private enum ToolEnableCondition
        {
            /// <summary>
            /// 무조건 Enable
            /// </summary>
            Enable = 0,
            /// <summary>
            /// 프로그램 기동시 Disable
            /// </summary>
            DisableWhenLaunch = (1 << 0),
            /// <summary>
            /// 리플레이시 Enable
            /// </summary>
            EnableWhenReplay = (1 << 1),
            /// <summary>
            /// 485 통신시 Enable
            /// </summary>
            EnableWhen485Comm = (1 << 2),
            /// <summary>
            /// 통신 종료시 Disable
            /// </summary>
            DisableWhenCommClosed = (1 << 3),
            /// <summary>
            /// 리플레이시 Disable
            /// </summary>
            DisableWhenReplay = (1 << 4),
            /// <summary>
            /// 485 통신 Disable
            /// </summary>
            DisableWhen485Comm = (1 << 5),
            /// <summary>
            /// 권한이 General 사용자일 경우
            /// </summary>
            InvisibleWhenGeneralPermission = (1 << 6)
        }

        /// <summary>
        /// Used both as key and caption of the placeholder "no project" menu entry and as key of
        /// the placeholder port item. MenuButtonToolClicked compares the selected port key against
        /// it to spot the placeholder.
        /// </summary>
        private static string NO_PROJECT_EXIST_STRING = "Not exist";

        private TalbeNia.View.MainFrame _myMainFrame;
        private UltraToolbarsManager _toolbarManager;
        /// <summary>
        /// Popup whose Checked mark was last set by a project selection; it is unchecked before
        /// another project is marked, so at most one popup shows as checked.
        /// </summary>
        private PopupMenuTool _lastCheckedCategory = null;
        private Project _selectedProject;
        /// <summary>
        /// Set by the first ApplicationMenuDropping, so the recent list and project menu are built
        /// once and not on every drop.
        /// </summary>
        private bool _isApplicationMenuInitialized = false;
        /// <summary>
        /// Combo index last seen or set by this class. RibbonController_ToolValueChanged acts only
        /// when the combo index differs from it, so resyncing it after programmatic changes keeps
        /// those from counting as user selections.
        /// </summary>
        private int CurrentselectedIndex = 0;
        /// <summary>
        /// Set to true only by the packet-status handler just before it may request a disconnect;
        /// nothing in this class resets it.
        /// </summary>
        public bool isAbnormaldisconnect = false;
        /// <summary>
        /// One-shot switch for projectSelectMenuButton_ToolClick: when false, the next call does
        /// nothing but set it back to true.
        /// </summary>
        private bool boolChange = true;
        
        public UltraToolbarsManager _thisToolbarManager
        {
            get { return this._toolbarManager; }
            set { this._toolbarManager = value; }
        }

        /// <summary>
        /// Recording state is kept in the "Start Backup" tool's own Tag as a bool, not in a field.
        /// A first read stores false, so an untouched button reads as not recording.
        /// </summary>
        private bool IsButtonRecordOnRecording
        {
            get
            {
                // This is the tool's Tag, separate from SharedProps.Tag, which holds the
                // enable-condition mask read by ApplyToolEnableCondition.
                ButtonTool buttonTool = _thisToolbarManager.Tools["Start Backup"] as ButtonTool; 
                if (buttonTool.Tag == null)
                {
                    buttonTool.Tag = false;
                }

                return (bool)buttonTool.Tag;
            }
            // Each set builds a fresh Appearance before assigning the image, so the large image
            // swaps between stop and play, and the caption between the localized end and start
            // texts.
            set
            {
                ButtonTool buttonTool = _thisToolbarManager.Tools["Start Backup"] as ButtonTool;

                if (value == true)
                {
                    buttonTool.SharedProps.AppearancesLarge.Appearance = new Infragistics.Win.Appearance();
                    buttonTool.SharedProps.AppearancesLarge.Appearance.Image = TalbeNia.View.Properties.Resources.Stop_Backup;
                    buttonTool.SharedProps.Caption = LocalText.GetInstance().GetAppText("MenuBackup_Network_Start_End");
                }
                else
                {
                    buttonTool.SharedProps.AppearancesLarge.Appearance = new Infragistics.Win.Appearance();
                    buttonTool.SharedProps.AppearancesLarge.Appearance.Image = TalbeNia.View.Properties.Resources.Play_Backup;
                    buttonTool.SharedProps.Caption = LocalText.GetInstance().GetAppText("MenuBackup_Network_Start");
                }
                _thisToolbarManager.Tools["Start Backup"].Tag = value;
            }
        }

        /// <summary>
        /// Connection state is stored as a bool in the "Connect" tool's Tag; the first read stores
        /// false. The setter also re-captions the serial-port menu button, so both buttons read
        /// "Disconnect" while connected.
        /// </summary>
        public bool IsButtonConnectOnConnecting
        {
            get
            {
                ButtonTool buttonTool = _thisToolbarManager.Tools["Connect"] as ButtonTool; 
                if (buttonTool.Tag == null)
                {
                    buttonTool.Tag = false;
                }
                return (bool)buttonTool.Tag;
            }
            set
            {
                ButtonTool buttonTool = _thisToolbarManager.Tools["Connect"] as ButtonTool;
                ButtonTool MenuButtonTool = _thisToolbarManager.Tools["MenuHome_SerialPort_Connect"] as ButtonTool;
                if (value == true)
                {
                    buttonTool.SharedProps.Caption = LocalText.GetInstance().GetAppText("Idiom_Disconnect");
                    MenuButtonTool.SharedProps.Caption = LocalText.GetInstance().GetAppText("Idiom_Disconnect");
                    // Only the menu button gets the connect/disconnect image; the "Connect" tool
                    // changes caption only.
                    MenuButtonTool.SharedProps.AppearancesLarge.Appearance.Image = TalbeNia.View.Properties.Resources.Disconnect_Serial;
                }
                else
                {
                    buttonTool.SharedProps.Caption = LocalText.GetInstance().GetAppText("Idiom_Connect");
                    MenuButtonTool.SharedProps.Caption = LocalText.GetInstance().GetAppText("Idiom_Connect");
                    MenuButtonTool.SharedProps.AppearancesLarge.Appearance.Image = TalbeNia.View.Properties.Resources.Connect_Serial;
                }
                buttonTool.Tag = value;
            }
        }

        /// <summary>
        /// Assigning the project already held is a no-op; a different one, null included, is pushed
        /// to ServiceManager.CurrentProject as well.
        /// </summary>
        public Project SelectedProject
        {
            get
            {
                return _selectedProject;
            }
            set
            {
                if (_selectedProject != value)
                {
                    _selectedProject = value;
                    ServiceManager.CurrentProject = SelectedProject;
                }
            }
        }

        public event EventHandler<ProjectEventArgs> ProjectOpen;
        public event EventHandler DefaultDisplayChanged;
        public event EventHandler SerialDisconneted;
        /// <summary>
        /// The single outward channel for user requests. Each raise carries a UserInterationState
        /// and an optional payload: a port number, a file path, or the selected control unit's
        /// value.
        /// </summary>
        public event EventHandler<UserInteractionEventArgs> UIStateChanged;

        /// <summary>
        /// Order matters: the control-unit combo is disabled before Initialize, and it is
        /// re-enabled only when ControlLayerService_ControlUnitAdded adds the first combo item.
        /// Initialize attaches tool handlers and applies the launch-time conditions; the service
        /// subscriptions then route control-unit, packet-status and EHS events into this object.
        /// </summary>
        public RibbonController(UltraToolbarsManager ribbonToolbarManager, MainFrame mainFrame)
        {
            _thisToolbarManager = ribbonToolbarManager;
            _myMainFrame = mainFrame;
            DisableEnableControlUnit(false);

            // 초기화 -S
            _myMainFrame.ApplicationMenuDropping += (sender, e) =>
            {
                // Deferred to the first drop, so the recent list and project menu read
                // ConfigService when the user first opens the menu rather than at construction.
                if (!_isApplicationMenuInitialized)
                {
                    this.UpdateRecentlyUsedListFromArchive();
                    this.UpdateProjectMenu();

                    _isApplicationMenuInitialized = true;
                }
            };

            this.Initialize();

            // 초기화 -E

            // NASA Controller의 이벤트 핸들러 등록 -S
            ServiceManager.ControlLayerService.ControlUnitAdded += new EventHandler<ControlUnitAddedEventArgs>(ControlLayerService_ControlUnitAdded);

            
            ServiceManager.CommunicationService.NasaPacketStatus += new EventHandler(CommunicationService_NasaPacketStatusUpdate);
            // NASA Controller의 이벤트 핸들러 등록 -E

            // EHS 시 List cm 저장 및 Load 이벤트핸들러 등록
            ServiceManager.DisplayService.EHSButtonClick += new EventHandler<ButtonEventArgs>(DisplayService_EHSButtonClick);
        }

        /// <summary>
        /// DisplayService_EHSButtonClick
        /// EHS 사용시 T - List 파일, K - list 파일 Export/Import metaId에 따라 다른 method를 수행
        /// </summary>
        /// <param name="sender">DisplayService EventHandler sender</param>
        /// <param name="e">DisplayService EventHandler EventArgs</param>
        private void DisplayService_EHSButtonClick(object sender, ButtonEventArgs e)
        {
            
                // Each of the eight import/export types opens its modal dialog with the event type
                // and, only if the dialog's IsSuccess is true, shows the localized success
                // message. Export types use EHSSelectorDialog, import types use EHSUploadDialog.
                // Any type not listed falls through and does nothing.
                switch ((EHSEvents)e.Type)
                {
                    // 서버 Export
                    case EHSEvents.ExportAllLtFsv:
                        EHSSelectorDialog selectorDialog = new EHSSelectorDialog((EHSEvents)e.Type);
                        selectorDialog.ShowDialog();
                        //  변수 IsSuccess를 이용하여 기능을 여기서 종료
                        if (selectorDialog.IsSuccess)
                        {
                            System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetDomainText("EHSSuccessfullyExported"), LocalText.GetInstance().GetDomainText("EHSExportDialogText"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                        }
                        break;

                    // 파일 Export
                    case EHSEvents.ExportAllHtFsv:
                        EHSSelectorDialog selectorTDialog = new EHSSelectorDialog((EHSEvents)e.Type);
                        selectorTDialog.ShowDialog();
                        //  변수 IsSuccess를 이용하여 기능을 여기서 종료
                        if (selectorTDialog.IsSuccess)
                        {
                            System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetDomainText("EHSSuccessfullyExported"), LocalText.GetInstance().GetDomainText("EHSExportDialogText"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                        }
                        break;

                    // 서버 Export
                    case EHSEvents.ExportAllMonoFsv:
                        EHSSelectorDialog selectorDialogServerK = new EHSSelectorDialog((EHSEvents)e.Type);
                        selectorDialogServerK.ShowDialog();
                        //  변수 IsSuccess를 이용하여 기능을 여기서 종료
                        if (selectorDialogServerK.IsSuccess)
                        {
                            System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetDomainText("EHSSuccessfullyExported"), LocalText.GetInstance().GetDomainText("EHSExportDialogText"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                        }
                        break;

                    // 파일 Export
                    case EHSEvents.ExportAllTdmFsv:
                        EHSSelectorDialog selectorFileKDialog = new EHSSelectorDialog((EHSEvents)e.Type);
                        selectorFileKDialog.ShowDialog();
                        //  변수 IsSuccess를 이용하여 기능을 여기서 종료
                        if (selectorFileKDialog.IsSuccess)
                        {
                            System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetDomainText("EHSSuccessfullyExported"), LocalText.GetInstance().GetDomainText("EHSExportDialogText"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                        }
                        break;

                    // 서버 Import
                    case EHSEvents.ImportAllLtFsv:
                        EHSUploadDialog uploadDialog = new EHSUploadDialog((EHSEvents)e.Type);
                        uploadDialog.ShowDialog();
                        //  변수 IsSuccess를 이용하여 기능을 여기서 종료
                        if (uploadDialog.IsSuccess)
                        {
                            System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetDomainText("EHSSuccessfullyImported"), LocalText.GetInstance().GetDomainText("EHSImportDialogText"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                        }
                        break;

                    // 파일 Import
                    case EHSEvents.ImportAllHtFsv:
                        EHSUploadDialog uploadFileTDialog = new EHSUploadDialog((EHSEvents)e.Type);
                        uploadFileTDialog.ShowDialog();
                        //  변수 IsSuccess를 이용하여 기능을 여기서 종료
                        if (uploadFileTDialog.IsSuccess)
                        {
                            System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetDomainText("EHSSuccessfullyImported"), LocalText.GetInstance().GetDomainText("EHSImportDialogText"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                        }
                        break;

                    // 서버 Import
                    case EHSEvents.ImportAllMonoFsv:
                        EHSUploadDialog uploadDialogServerK = new EHSUploadDialog((EHSEvents)e.Type);
                        uploadDialogServerK.ShowDialog();
                        //  변수 IsSuccess를 이용하여 기능을 여기서 종료
                        if (uploadDialogServerK.IsSuccess)
                        {
                            System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetDomainText("EHSSuccessfullyImported"), LocalText.GetInstance().GetDomainText("EHSImportDialogText"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                        }
                        break;

                    // 파일 Import
                    case EHSEvents.ImportAllTdmFsv:
                        EHSUploadDialog uploadDialogFileK = new EHSUploadDialog((EHSEvents)e.Type);
                        uploadDialogFileK.ShowDialog();
                        //  변수 IsSuccess를 이용하여 기능을 여기서 종료
                        if (uploadDialogFileK.IsSuccess)
                        {
                            System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetDomainText("EHSSuccessfullyImported"), LocalText.GetInstance().GetDomainText("EHSImportDialogText"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                        }
                        break;
                    case EHSEvents.UpdateSDcardFsv:
                        EHSFsvSdcardDialog searchEHSAddressDialog = new EHSFsvSdcardDialog();
                        // Without a hydro unit the dialog warns and closes itself in its constructor.
                        if (!searchEHSAddressDialog.IsDisposed) searchEHSAddressDialog.ShowDialog();
                        break;
                    case EHSEvents.UpdateSDcardTDMFsv:
                        // Same SD-card dialog, built with the "EhsTDM" argument instead of the
                        // default constructor; the IsDisposed check covers the case where the
                        // constructor already closed it.
                        EHSFsvSdcardDialog serverTestFailDialog = new EHSFsvSdcardDialog("EhsTDM");
                        if (!serverTestFailDialog.IsDisposed) serverTestFailDialog.ShowDialog();
                        break;
                }
          
        }

        #region Method for eventhandling (module -> RibbonController)

        /// <summary>
        /// Called once per unit added by the control layer. It appends a combo item whose data
        /// value is the unit's address, selects and enables the combo for the first item, and
        /// pushes that value to the service when the service has no selection yet.
        /// </summary>
        void ControlLayerService_ControlUnitAdded(object sender, ControlUnitAddedEventArgs e)
        {
            ComboBoxTool _controlUnitComboBox = this._thisToolbarManager.Tools["Control unit"] as ComboBoxTool;
            // The service's first unit (after it dropped its units, e.g. when a project opened on
            // the live bus) starts the list again.
            if (ServiceManager.ControlLayerService.ControlUnits.Count == 1)
            {
                UpdateControlUnits();
            }

            // Display text is hex class, then two-digit decimal channel and set address. Example:
            // class 0x20, channel 0, set address 5 gives "20.00.05". The class is not padded, so
            // class 0x5 shows as "5".
            ValueListItem cunit = new ValueListItem(e.ControlUnit.Address);
            string addrclass = ((int)e.ControlUnit.Address.Class).ToString("X");
            string addrchannel = e.ControlUnit.Address.Channel.ToString("00");
            string addrsetaddress = e.ControlUnit.Address.SetAddress.ToString("00");
            string addrdisplay = addrclass + "." + addrchannel + "." + addrsetaddress;
            cunit.DisplayText = addrdisplay;
            _controlUnitComboBox.ValueList.ValueListItems.Add(cunit);

            // Only the first item is auto-selected; later units are added without changing the
            // selection.
            if (_controlUnitComboBox.ValueList.ValueListItems.Count == 1)
            {
                _controlUnitComboBox.SelectedIndex = 0;
                DisableEnableControlUnit(true);
            }

            // Effectively "only when the service has no selected unit": the null test alone
            // decides, and then the combo's current value becomes the service's selection.
            if (ServiceManager.ControlLayerService.SelectedControlUnit == null && ServiceManager.ControlLayerService.SelectedControlUnit != _controlUnitComboBox.Value)
            {
                ServiceManager.ControlLayerService.setSelectedControlUnit(_controlUnitComboBox.Value);
            }
            // Records the programmatic selection so the value-change handler does not treat it as
            // a user change.
            this.CurrentselectedIndex = _controlUnitComboBox.SelectedIndex;
            _controlUnitComboBox.ValueList.SortStyle = ValueListSortStyle.AscendingByValue;
        }

        /// <summary>
        /// Raised by the communication service; sender must be a CommunicationService or the cast
        /// throws. It marks the install-network state on every call, and only while the status is
        /// Connected does it show the install-state message and then request a serial disconnect
        /// through UIStateChanged.
        /// </summary>
        void CommunicationService_NasaPacketStatusUpdate(object sender, EventArgs e)
        {
            TalbeNia.Service.CommunicationService communicationService = (TalbeNia.Service.CommunicationService)sender;
            TalbeNia.Service.ServiceManager.CommunicationService.IsStateInstallNetwork = true;
            // The second condition is implied by the first. Only a Connected status leads to the
            // downgrade and the prompt.
            if (communicationService.Status == CommunicationStatus.Connected && communicationService.Status != CommunicationStatus.AbnormalInstallStatus)
            {
                // DB가 종료 되어 패킷 수신이 되지 않는경우에 Running -> Connected로 명칭 변경
                communicationService.Status = CommunicationStatus.Connected;
                // 이벤트 함수 SerialDisconnect를 수행하지 않도록 변수 할당
                isAbnormaldisconnect = true;
                DialogResult Result = MessageBox.Show(LocalText.GetInstance().GetAppText("DlgChkConnectContdition_InstallPacket"), "Install State", MessageBoxButtons.OK);

                switch (Result)
                {
                    case DialogResult.OK:
                        // The box has only an OK button, so any OK answer leads to the disconnect
                        // request.
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.SerialDisconnectRequesting, null));
                        break;
                    default:
                        break;
                }
            }
        }

        #endregion

       
        #region Method for DataField Request
        /// <summary>
        /// Toggles only the "UART_Update" tool; no enable-condition mask is consulted.
        /// </summary>
        internal void EnableDisableUARTUPdate(bool Isenable)
        {
            _thisToolbarManager.Tools["UART_Update"].SharedProps.Enabled = Isenable;
        }

        /// <summary>
        /// Called when the link is up. Enable bits run before disable bits, so a tool tagged with
        /// both EnableWhen485Comm (4) and DisableWhen485Comm (32), mask 36, ends up disabled.
        /// </summary>
        internal void FeedBackConnected()
        {
             ApplyToolEnableCondition(ToolEnableCondition.EnableWhen485Comm);
             ApplyToolEnableCondition(ToolEnableCondition.DisableWhen485Comm);
            // Writing back the value just read re-runs the setter, which redraws the Start Backup
            // image and caption to match the stored recording state.
            if (this.IsButtonRecordOnRecording)
            {
                this.IsButtonRecordOnRecording = true;
            }
            else
            {
                this.IsButtonRecordOnRecording = false;
            }

            // The test-run result button is only ever disabled here, for a selected project
            // without test-run support; nothing here enables it for a supporting project.
            if (this.SelectedProject != null)
            {
                if (!this.SelectedProject.IsTestRunSupport)
                {
                    ButtonTool testRunButton = (ButtonTool)this._thisToolbarManager.Tools["Auto Start Up Result"];
                    testRunButton.SharedProps.Enabled = false;
                }
            }
        }

        /// <summary>
        /// Called when the link closes. After the caption reset, the record button is redrawn from
        /// its stored state, then every int-tagged tool is enabled and those flagged
        /// DisableWhenCommClosed (8) are disabled again, in that order.
        /// </summary>
        internal void FeedBackDisconnected()
        {
            // The connect caption is reset only when the status is Disconnected. For any other status the
            // button keeps showing "Disconnect".
            if (ServiceManager.CommunicationService.Status == CommunicationStatus.Disconnected)
                this.IsButtonConnectOnConnecting = false;
            
            // Same read-and-rewrite as in FeedBackConnected: it only refreshes the Start Backup
            // image and caption.
            if (this.IsButtonRecordOnRecording == true)
            {
                this.IsButtonRecordOnRecording = true;
            }
            else
            {
                this.IsButtonRecordOnRecording = false;
            }           

            // Enable is 0, so this pass turns on every tool carrying an int mask, before the next
            // pass narrows it.
            ApplyToolEnableCondition(ToolEnableCondition.Enable);
            ApplyToolEnableCondition(ToolEnableCondition.DisableWhenCommClosed);
        }

        /// <summary>
        /// Hides the Replay tab and disables the two writer tools regardless of their masks; other
        /// tools keep whatever state the last sweep left.
        /// </summary>
        internal void FeedBackReplayClosed()
        {
            _thisToolbarManager.Ribbon.Tabs["Replay"].Visible = false;

            _thisToolbarManager.Tools["EEPROM Writer"].SharedProps.Enabled = false;
            _thisToolbarManager.Tools["IndoorOptionWriter"].SharedProps.Enabled = false;
        }

        /// <summary>
        /// Applies the replay enable bits before the replay disable bits, so a tool with both ends
        /// disabled. The recent entry is inserted before the list is rebuilt, so the path just
        /// opened appears in the menu right away.
        /// </summary>
        internal void FeedBackReplayStarted(string filePath)
        {
            ApplyToolEnableCondition(ToolEnableCondition.EnableWhenReplay);
            ApplyToolEnableCondition(ToolEnableCondition.DisableWhenReplay);

            _thisToolbarManager.Ribbon.Tabs["Replay"].Visible = true;
            _thisToolbarManager.Ribbon.SelectedTab = _thisToolbarManager.Ribbon.Tabs["Replay"];

            ServiceManager.ConfigService.RecentlyUsed.Insert(filePath);
            UpdateRecentlyUsedListFromArchive();
        }

        /// <summary>
        /// Unlike FeedBackReplayClosed, this only hides the tab and leaves every tool's enabled
        /// state untouched.
        /// </summary>
        internal void FeedBackStopReplay()
        {
            _thisToolbarManager.Ribbon.Tabs["Replay"].Visible = false;
        }

        /// <summary>
        /// The setter stores true and switches the Start Backup button to its stop image and end
        /// caption.
        /// </summary>
        internal void FeedBackRecordStarted()
        {
            this.IsButtonRecordOnRecording = true;
        }

        internal void FeedBackRecordStopped()
        {
            this.IsButtonRecordOnRecording = false;
        }

        /// <summary>
        /// Disabling the viewer button while the viewer is open, and re-enabling it on close,
        /// limits the user to one viewer opened from the ribbon.
        /// </summary>
        internal void FeedBackRawDataViewOpened()
        {
            _thisToolbarManager.Tools["RawdataViewer"].SharedProps.Enabled = false;
        }


        internal void FeedBackRawDataViewClosed()
        {
            _thisToolbarManager.Tools["RawdataViewer"].SharedProps.Enabled = true;
        }
        /// <summary>
        /// Sets Enabled only; visibility of the same tool is handled by
        /// DisableEnableRefrigerantCheck.
        /// </summary>
        internal void FeedBackRefrigentDetectReady(bool isEnabled)
        {
             ButtonTool _refrirgerantDetectButton = (ButtonTool)this._thisToolbarManager.Tools["Refrigerant Detect"];
            _refrirgerantDetectButton.SharedProps.Enabled = isEnabled;
        }
        /// <summary>
        /// Controller, Abnormal Data Backup and Report Wizard always move together, enabled when
        /// commands can be sent and disabled otherwise.
        /// </summary>
        internal void FeedBackCanSendCommand(bool isPossible)
        {
            if (isPossible == true)
            {
                this._thisToolbarManager.Tools["Controller"].SharedProps.Enabled = true;
                this._thisToolbarManager.Tools["Abnormal Data Backup"].SharedProps.Enabled = true;
                this._thisToolbarManager.Tools["Report Wizard"].SharedProps.Enabled = true;               
            }
            else
            {
                this._thisToolbarManager.Tools["Controller"].SharedProps.Enabled = false;
                this._thisToolbarManager.Tools["Abnormal Data Backup"].SharedProps.Enabled = false;
                this._thisToolbarManager.Tools["Report Wizard"].SharedProps.Enabled = false;
            }
        }
        #endregion
        #region Method for external caller
        /// <summary>
        /// Changes Visible, not Enabled, so a hidden tool keeps its enabled state for when it is
        /// shown again.
        /// </summary>
        public void DisableEnableRefrigerantCheck(bool isEnabled)
        {
            if (isEnabled)
            {
                _thisToolbarManager.Tools["Refrigerant Detect"].SharedProps.Visible = true;
            }
            else
            {
                _thisToolbarManager.Tools["Refrigerant Detect"].SharedProps.Visible = false;
            }
        }

        /// <summary>
        /// Unlike its neighbours, this changes Enabled, so the combo stays visible but locked while
        /// no unit list is available.
        /// </summary>
        public void DisableEnableControlUnit(bool isEnabled)
        {
            if (isEnabled)
            {
                _thisToolbarManager.Tools["Control unit"].SharedProps.Enabled = true;
            }
            else
            {
                _thisToolbarManager.Tools["Control unit"].SharedProps.Enabled = false;
            }
        }

        /// <summary>
        /// Shown or hidden per project by projectSelectMenuButton_ToolClick from the project's
        /// abnormal-backup support flag.
        /// </summary>
        public void DisableEnableAbnormalDataBackup(bool isEnabled)
        {
            if (isEnabled)
            {
                _thisToolbarManager.Tools["Abnormal Data Backup"].SharedProps.Visible = true;
            }
            else
            {
                _thisToolbarManager.Tools["Abnormal Data Backup"].SharedProps.Visible = false;
            }
        }

        /// <summary>
        /// Shown or hidden per project from the project's EEPROM-write support flag;
        /// FeedBackReplayClosed separately disables it.
        /// </summary>
        public void DisableEnableEEPROMWriter(bool isEnabled)
        {
            if (isEnabled)
            {
                _thisToolbarManager.Tools["EEPROM Writer"].SharedProps.Visible = true;
            }
            else
            {
                _thisToolbarManager.Tools["EEPROM Writer"].SharedProps.Visible = false;
            }
        }
        #endregion
        #region private method
        /// <summary>
        /// Every clickable tool shares one handler instance, and MenuButtonToolClicked dispatches
        /// on the tool key, so adding a ribbon button means adding both a subscription here and a
        /// case there. Handlers are attached before the launch conditions are applied.
        /// </summary>
        private void Initialize()
        {
            ToolClickEventHandler materToolClickHandler = new ToolClickEventHandler(this.MenuButtonToolClicked);

            // The port list is rebuilt each time the dropdown opens, so ports plugged in after
            // launch show up without a restart.
            this._thisToolbarManager.Tools["Select Port"].BeforeToolDropdown += (sender, e) =>
            {
                this.UpdateSerialPortList();
            };
            this._thisToolbarManager.Tools["Options"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["Connect"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["Open Record File"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["Recently Used List"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["Close"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["Controller"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["MenuHome_SerialPort_Connect"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["Start Backup"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["Open directory"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["DefaultDisplay"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["Report Wizard"].ToolClick += materToolClickHandler;
            // The control-unit combo reports selection changes rather than clicks, so it gets its
            // own handler.
            this._thisToolbarManager.Tools["Control unit"].ToolValueChanged += new ToolEventHandler(RibbonController_ToolValueChanged);
            this._thisToolbarManager.Tools["RawdataViewer"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["Abnormal Data Backup"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["EEPROM Writer"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["IndoorOptionWriter"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["Refrigerant Detect"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["Auto Start Up Result"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["DeviceLevelSetting"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["DeviceUpdate"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["UART_Update"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["Control Unoccupied Room"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["K Button Control"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["Setting Tenant Address"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["HWTest"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["ETOController"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["AboutTalbeNia"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["Manual"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["Range of valid value"].ToolClick += materToolClickHandler;
            this._thisToolbarManager.Tools["Error code"].ToolClick += materToolClickHandler;

            this._thisToolbarManager.Tools["Port Name"].ToolClick += materToolClickHandler;

            this._thisToolbarManager.Ribbon.Tabs["Replay"].Visible = false;

            // Disables every tool whose mask has DisableWhenLaunch (1), then every tool with
            // InvisibleWhenGeneralPermission (64); the second pass sets Enabled false, not
            // Visible.
            this.ApplyToolEnableCondition(ToolEnableCondition.DisableWhenLaunch);
            this.ApplyToolEnableCondition(ToolEnableCondition.InvisibleWhenGeneralPermission);
        }

        /// <summary>
        /// Only a changed index counts. The user's display setup is reset before
        /// ControlUnitChanging is raised with the combo's value (the address stored in
        /// ControlLayerService_ControlUnitAdded), and the index is then remembered for the next
        /// comparison.
        /// </summary>
        void RibbonController_ToolValueChanged(object sender, ToolEventArgs e)
        {
            // Control Unit ComboBox 선택 변화 발생
            ComboBoxTool _comboBoxTool = (e.Tool as ComboBoxTool);

            // 이전과 같은 값이 아닌 경우에만 EventHandler 실행
            if (_comboBoxTool.SelectedIndex != CurrentselectedIndex)
            {
                ServiceManager.DisplayService.ResetDataField(true); // 선택이 변화하면 사용자 설정 Display 초기화 !!
                // Unlike most raises in this class, this one checks for subscribers first.
                if (this.UIStateChanged != null)
                {
                    // 새로운 Control Unit 선택을 위한 And ComboBox Tenant update를 위한 EventHandler
                    this.UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.ControlUnitChanging, _comboBoxTool.Value));
                }
                this.CurrentselectedIndex = _comboBoxTool.SelectedIndex;
            }
        }

        /// <summary>
        /// Rebuilds the recent-file list from the config archive. The item key is the file name,
        /// which the "Recently Used List" click passes on as the replay path; the caption is the
        /// list name and the folder is shown as the description.
        /// </summary>
        void UpdateRecentlyUsedListFromArchive()
        {
            ListTool recentList = this._thisToolbarManager.Tools["Recently used list"] as ListTool;

            recentList.ListToolItems.Clear();

            foreach (RecentlyUsedFileInfo _recentFileInfo in ServiceManager.ConfigService.RecentlyUsed.RecentlyUsedList)
            {
                ListToolItem listMenuToolItem = new ListToolItem(_recentFileInfo.FileName);
                listMenuToolItem.Key = _recentFileInfo.FileName;
                listMenuToolItem.Text = _recentFileInfo.ListName;
                // Every '&' in the folder text is replaced with a space before it becomes the menu
                // description.
                listMenuToolItem.DescriptionOnMenu = _recentFileInfo.Folder.Replace('&', ' ');

                recentList.ListToolItems.Add(listMenuToolItem);
            }
        }

        /// <summary>
        /// Builds the project menu once from the config categories. A category with exactly one
        /// project becomes a top-level state button; any other count becomes a popup holding one
        /// state button per project. The "Projects" option set groups all project buttons, so
        /// checking one unchecks the others.
        /// </summary>
        void UpdateProjectMenu()
        {
            PopupMenuTool pMenu = this._thisToolbarManager.Tools["Open Project"] as PopupMenuTool;

            // With no categories at all, a single placeholder entry is registered in the manager
            // and then added to the menu by its key.
            if (ServiceManager.ConfigService.Categories.Count == 0)
            {
                StateButtonTool noExistProjectButtonTool = new StateButtonTool(NO_PROJECT_EXIST_STRING);
                noExistProjectButtonTool.SharedProps.Caption = NO_PROJECT_EXIST_STRING;

                this._thisToolbarManager.Tools.Add(noExistProjectButtonTool);
                pMenu.Tools.AddTool(NO_PROJECT_EXIST_STRING);
            }
            else
            {
                foreach (ProjectCategory prjCategory in ServiceManager.ConfigService.Categories)
                {
                    if (prjCategory.Projects.Count == 1)
                    {
                        StateButtonTool stateButtonTool = new StateButtonTool(prjCategory.Projects[0].Key);
                        stateButtonTool.SharedProps.Caption = prjCategory.Projects[0].RegionalName;
                        stateButtonTool.OptionSet = this._thisToolbarManager.OptionSets["Projects"];
                        stateButtonTool.MenuDisplayStyle = StateButtonMenuDisplayStyle.DisplayToolImage;
                        stateButtonTool.ToolClick += new ToolClickEventHandler(projectSelectMenuButton_ToolClick);
                        
                        this._thisToolbarManager.Tools.Add(stateButtonTool);
                        pMenu.Tools.Add(stateButtonTool);
                        // Runs after each single-project button is added, so the current project's
                        // check mark is applied to the buttons built so far.
                        SelectProject(_selectedProject);
                    }
                    else
                    {
                        // The category key doubles as the popup's tool key;
                        // categoryPopMenu_ToolClick looks the popup up again by this key.
                        PopupMenuTool categoryPopMenu = new PopupMenuTool(prjCategory.CategoryKey);
                        categoryPopMenu.SharedProps.Caption = prjCategory.CategoryName;
                        categoryPopMenu.DropDownArrowStyle = DropDownArrowStyle.SegmentedStateButton;
                        categoryPopMenu.ToolClick += new ToolClickEventHandler(categoryPopMenu_ToolClick);
                        this._thisToolbarManager.Tools.Add(categoryPopMenu);

                        foreach (Project p in prjCategory.Projects)
                        {
                            // Project keys are used directly as tool keys, which is how
                            // projectSelectMenuButton_ToolClick maps a clicked button back to its
                            // project through GetProjectByKey.
                            StateButtonTool childButtonTool = new StateButtonTool(p.Key);
                            childButtonTool.SharedProps.Caption = p.RegionalName;
                            childButtonTool.OptionSet = this._thisToolbarManager.OptionSets["Projects"];
                            childButtonTool.ToolClick += new ToolClickEventHandler(projectSelectMenuButton_ToolClick);

                            this._thisToolbarManager.Tools.Add(childButtonTool);
                            categoryPopMenu.Tools.Add(childButtonTool);
                        }
                        pMenu.Tools.Add(categoryPopMenu);
                    }
                }
            }
            
        }

        /// <summary>
        /// Lists the available serial ports in string order, marking the one whose number matches
        /// the configured port as checked. Example: "COM10" sorts before "COM2" because the
        /// comparison is by character, and '1' comes before '2'.
        /// </summary>
        void UpdateSerialPortList()
        {
            ListTool ports = this._thisToolbarManager.Tools["Port Name"] as ListTool;
            ports.ListToolItems.Clear();

            List<string> comList = new List<string>(SerialPortUtility.GetPortNames());
            comList.Sort();

            // With no ports, a placeholder item is added; MenuButtonToolClicked recognises its key
            // and shows the invalid-port warning instead of raising a request.
            if (comList.Count == 0)
            {
                ports.ListToolItems.Add(NO_PROJECT_EXIST_STRING, NO_PROJECT_EXIST_STRING);
            }
            else
            {
                foreach (string com in comList)
                {
                    int portNum = StringConvert.ExtractValidPortNum(com);
                    
                    if (portNum == ServiceManager.ConfigService.SelectedPort)
                        ports.ListToolItems.Add(com, com, true);
                    else
                        ports.ListToolItems.Add(com, com);
                }
            }
        }

        /// <summary>
        /// Sweeps every tool and applies one condition to those whose SharedProps.Tag is a boxed
        /// int containing all the bits of that condition. Example: mask 10 (EnableWhenReplay 2 +
        /// DisableWhenCommClosed 8) matches EnableWhenReplay because 10 &amp; 2 == 2, but not
        /// DisableWhenReplay because 10 &amp; 16 == 0. Tools without an int tag are never touched.
        /// </summary>
        void ApplyToolEnableCondition(ToolEnableCondition toolCondition)
        {
            foreach (ToolBase _toolbase in _thisToolbarManager.Tools)
            {
                // A null tag or any other tag type, such as the bool kept in a button's own Tag,
                // is skipped.
                if (_toolbase.SharedProps.Tag == null || _toolbase.SharedProps.Tag.GetType() != typeof(int))
                    continue;

                int _isToolCondition = (int)_toolbase.SharedProps.Tag;

                bool _appliedCondition = ((_isToolCondition & (int)toolCondition) == (int)toolCondition);

                if (!_appliedCondition) continue;

                switch (toolCondition)
                {
                    // Enable, EnableWhenReplay and EnableWhen485Comm turn tools on; all other
                    // conditions turn them off. Callers pass one flag at a time, and a combined
                    // value matches no case.
                    case ToolEnableCondition.Enable:
                    case ToolEnableCondition.EnableWhenReplay:
                    case ToolEnableCondition.EnableWhen485Comm:
                        _toolbase.SharedProps.Enabled = true;
                        break;

                    case ToolEnableCondition.DisableWhenLaunch:
                    case ToolEnableCondition.DisableWhenCommClosed:
                    case ToolEnableCondition.DisableWhenReplay:
                    case ToolEnableCondition.DisableWhen485Comm:
                    case ToolEnableCondition.InvisibleWhenGeneralPermission:
                        _toolbase.SharedProps.Enabled = false;
                        break;
                }
            }
        }


        /// <summary>
        /// OpenFileDialog
        /// </summary>
        /// <param name="selectFilePath">Open 한 파일 Path</param>
        /// <returns>OpenFileDialog Handling Enum</returns>
        private DialogResult OpenRecordFileDialog(out string selectFilePath)
        {
            System.Windows.Forms.OpenFileDialog openDialog = new OpenFileDialog();
            DialogResult dialogRes = DialogResult.None;
            selectFilePath = string.Empty;

            // Opened writable, because the chosen folder is written back after an OK.
            Microsoft.Win32.RegistryKey OpenFileKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\\S-NET pro2\\FilePath", true);
            string currendDirectory = System.IO.Directory.GetCurrentDirectory();

            // On first use the key is created and the dialog starts in the application's startup
            // folder.
            if (OpenFileKey == null)
            {
                OpenFileKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\\S-NET pro2\\FilePath");
                openDialog.InitialDirectory = Application.StartupPath;
            }
            else
            {
                // Registry에서 SGMP의 마지막 파일위치 받아오기
                string sFilePath = (string)OpenFileKey.GetValue("FilePath");

                // A stored folder that no longer exists falls back to a RecordData folder under
                // the user's Documents folder.
                if (System.IO.Directory.Exists(sFilePath))
                {
                    openDialog.InitialDirectory = sFilePath;
                }
                else
                {
                    // Default 경로 지정
                    openDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                                                            + @"\S-NET pro2" + @"\RecordData";
                }
            }

            openDialog.Title = LocalText.GetInstance().GetAppText("MainMenu_RecordOpenDlgTitle");
            // The filter shows the localized label plus " (*.ndvr)" and lists only .ndvr record
            // files.
            openDialog.Filter = LocalText.GetInstance().GetAppText("MainMenu_RecordOpenDlgFilter") + " (*.ndvr) |*.ndvr";
            dialogRes = openDialog.ShowDialog();
            // 종료후 기존 CurrentDirectory로 변경
            System.IO.Directory.SetCurrentDirectory(currendDirectory);

            // The registry value is written only on OK, so cancelling keeps the previous start
            // folder.
            if (DialogResult.OK == dialogRes)
            {
                // 파일 Open Restore 저장
                OpenFileKey.SetValue("FilePath", Path.GetDirectoryName(openDialog.FileName), Microsoft.Win32.RegistryValueKind.String);
                       
                selectFilePath = openDialog.FileName;
            }

            OpenFileKey.Close();

            return dialogRes;
        }

        /// <summary>
        /// With null, every project button, including those inside category popups, is reset to
        /// unchecked. Otherwise it checks the first button whose key equals the project key and
        /// returns. Either way the previously checked popup is unchecked first. All menu entries
        /// are cast to StateButtonTool, which holds for the menu UpdateProjectMenu builds.
        /// </summary>
        private void SelectProject(Project selectingProject)
        {
            PopupMenuTool Prjmenu= this._thisToolbarManager.Tools["Open Project"] as PopupMenuTool;
            // 모든 프로젝트 선택 혜제
            if (_lastCheckedCategory != null)
            {
                this._lastCheckedCategory.Checked = false;
                this._lastCheckedCategory = null;
            }

            if (selectingProject == null)
            {
                foreach (ToolBase tool in Prjmenu.Tools)
                {
                    if (tool is PopupMenuTool)
                    {
                        foreach (ToolBase child in (tool as PopupMenuTool).Tools)
                        {
                            (child as StateButtonTool).ResetChecked();
                        }
                    }
                    else
                    {
                        (tool as StateButtonTool).ResetChecked();
                    }
                }
            }
            else
            {
                // 프로젝트 선택(selectingProject)
                foreach (ToolBase tool in Prjmenu.Tools)
                {
                    if (tool is PopupMenuTool)
                    {
                        foreach (ToolBase tchild in (tool as PopupMenuTool).Tools)
                        {
                            if (tchild.Key == selectingProject.Key)
                            {
                                (tchild as StateButtonTool).Checked = true;
                                return;
                            }
                        }
                    }
                    else
                    {
                        if (tool.Key == selectingProject.Key)
                        {
                            (tool as StateButtonTool).Checked = true;
                            return;
                        }
                    }
                }
            }
        }
       
        /// <summary>
        /// Handles clicks on every project button. Leaving a running or paused replay needs a Yes
        /// from the user; on No, the top-level check marks are put back and boolChange is cleared
        /// so the next call is swallowed once. Otherwise it marks the button and its owning popup,
        /// sets SelectedProject, checks the menu entry, and shows or hides three feature tools from
        /// the project's support flags.
        /// </summary>
        public void projectSelectMenuButton_ToolClick(System.Object sender, ToolClickEventArgs e)
        {
          
            if (boolChange == true)
            {
                // Clicking the project that is already selected and open does nothing; one the
                // ribbon still holds while no project is open opens again.
                if (SelectedProject != null && SelectedProject.Key == (sender as StateButtonTool).Key && ServiceManager.CurrentProject == SelectedProject)
                {
                    return;
                }
                
                // Any replay status counts, paused included; the replay is closed and its tab
                // hidden before the new project is applied.
                if (TalbeNia.Service.ServiceManager.CommunicationService.Status == CommunicationStatus.OnReplay || TalbeNia.Service.ServiceManager.CommunicationService.Status == CommunicationStatus.ReplayPaused)
                {
                    if (System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetAppText("MSGReplayClose"),
                                                             LocalText.GetInstance().GetAppText("MainMenu_RecentlyUsed"),
                                                             MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes)
                    {
                        boolChange = true;
                        ServiceManager.ReplayService.Close();
                        FeedBackReplayClosed();
                    }
                    else
                    {
                        // Cleared so the next call only resets this flag and returns without
                        // touching the selection.
                        boolChange = false;
                        PopupMenuTool Prjmenu = this._thisToolbarManager.Tools["Open Project"] as PopupMenuTool;
                        // This restores only top-level buttons. Category popups are skipped.
                        foreach(ToolBase tool in Prjmenu.Tools)
                        {
                            if (!(tool is StateButtonTool)) continue;
                            if(SelectedProject != null && tool.Key == SelectedProject.Key)
                            {
                                (tool as StateButtonTool).Checked = true;
                            }
                            else
                            {
                                (tool as StateButtonTool).Checked = false;
                            }
                        }
                        return;
                    }
                }
                // From here sender is cast directly; the key of the clicked button is the project
                // key used for the lookup.
                StateButtonTool selectedButtonTool = (StateButtonTool)sender;

                // 선택된 메뉴 표시
                selectedButtonTool.MenuDisplayStyle = StateButtonMenuDisplayStyle.DisplayToolImage;

                // 프로젝트 선택, 해당하는 프로젝트 객체 가져오기
                Project _selectedProj = ServiceManager.ConfigService.GetProjectByKey(selectedButtonTool.Key);
                // null 처리 -> null이 들어올 수 있는 구조인가?
                Debug.Assert(_selectedProj != null);


                // 프로젝트 표시
                if (_lastCheckedCategory != null)
                    _lastCheckedCategory.InitializeChecked(false);

                // For a project button the key is a project key, so the button's owning popup is
                // checked and remembered in _lastCheckedCategory.
                if (selectedButtonTool.Key != "Open Project")
                {
                    PopupMenuTool pt = selectedButtonTool.Owner as PopupMenuTool;
                    pt.InitializeChecked(true);
                    _lastCheckedCategory = pt;
                }
                else
                {
                    this._lastCheckedCategory = null;
                }

                selectedButtonTool.InitializeChecked(true);

                // 프로젝트 선택
                SelectedProject = _selectedProj;
                // SelectProject
                SelectProject(_selectedProj);
                ServiceManager.CurrentProject = SelectedProject;
                
                // The three tools follow the project's flags: refrigerant check, abnormal-data
                // backup and EEPROM writing are each shown only when supported.
                this.DisableEnableRefrigerantCheck(ServiceManager.CurrentProject.IsRefrigerantCheckSupport);
                this.DisableEnableAbnormalDataBackup(ServiceManager.CurrentProject.IsAbnormalDataBackupSupport);
                this.DisableEnableEEPROMWriter(ServiceManager.CurrentProject.IsEepromWriteSupport);
            }
            else
            {
                boolChange = true;
                return;
            }
           
        }

        /// <summary>
        /// Recomputes the Checked mark of every multi-project category popup from its children: a
        /// popup is checked when any of its project buttons is checked. Example: a category holding
        /// A and B with only B checked ends up checked. Single-project categories have no popup and
        /// are skipped.
        /// </summary>
        private void categoryPopMenu_ToolClick(object sender, ToolClickEventArgs e)
        {
            foreach (ProjectCategory categoryChild in ServiceManager.ConfigService.Categories)
            {
                if (categoryChild.Projects.Count != 1)
                {
                    PopupMenuTool pt = this._thisToolbarManager.Tools[categoryChild.CategoryKey] as PopupMenuTool;
                    bool bChecked = false;

                    foreach (Project projectChild in categoryChild.Projects)
                    {
                        StateButtonTool bt = this._thisToolbarManager.Tools[projectChild.Key] as StateButtonTool;

                        if (bt.Checked)
                        {
                            bChecked = true;
                        }
                    }

                    if (bChecked)
                    {
                        pt.Checked = true;
                    }
                    else
                    {
                        pt.Checked = false;
                    }
                }
            }
        }
        #endregion

        #region private method of Event method
        /// <summary>
        /// Central dispatcher for the tools wired in Initialize. Most keys just raise
        /// UIStateChanged with a request state; the port, record-file and connect cases check extra
        /// conditions first. Any exception is shown to the user in a message box with its stack
        /// trace instead of propagating, and unknown keys are logged.
        /// </summary>
        private void MenuButtonToolClicked(System.Object sender, ToolClickEventArgs e)
        {
            try
            {

                switch (e.Tool.Key)
                {
                    // File
                    case "Port Name":
                        // The list item key is the port name; the placeholder item is caught here,
                        // and selecting the already configured port number raises nothing.
                        string portKey = e.ListToolItem.Key;
                        if (portKey != NO_PROJECT_EXIST_STRING)
                        {
                            int portNum = StringConvert.ExtractValidPortNum(portKey);
                            if (portNum != ServiceManager.ConfigService.SelectedPort)
                            {
                                UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.SerialPortChangRequest, portNum));
                            }
                        }
                        else
                        {
                            System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetAppText("MainMenu_MsgInvalidPort"),
                                                                 LocalText.GetInstance().GetAppText("Idiom_SerialPort"),
                                                                 MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        }
                        break;
                    case "Open Record File":
                        string FilePath = string.Empty;
                        // A replay is requested only when the dialog returns OK; the path is
                        // whatever OpenRecordFileDialog returned.
                        if (this.OpenRecordFileDialog(out FilePath) == DialogResult.OK)
                        {
                            UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.ReplayRequesting, FilePath));
                        }
                        break;
                    case "Recently Used List":                        
                        // The clicked item's key is the file name stored by
                        // UpdateRecentlyUsedListFromArchive, passed on as the replay path.
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.ReplayRequesting, e.ListToolItem.Key));
                        break;
                    case "Close":                         
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.CloseApplication, null));
                        break;
                    // Home
                    case "Options":                        
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.OptionShowRequesting, null));
                        break;
                    case "Controller":                        
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.RemoteControllerRequesting, null));
                        break;
                   
                    case "Connect":
                    case "MenuHome_SerialPort_Connect":
                        // Any status but Connected (idle or replaying) requests a connect. Only Connected
                        // requests a disconnect and unlocks the port and recent-file tools.
                        if (ServiceManager.CommunicationService.Status != CommunicationStatus.Connected)
                        {                            
                            UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.SerialConnectRequesting, null));
                        }
                        else
                        {                            
                            UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.SerialDisconnectRequesting, null));

                            // After the disconnect request, the control-unit combo is locked and
                            // the port and recent-file tools are unlocked.
                            DisableEnableControlUnit(false);
                            
                            _thisToolbarManager.Tools["Select Port"].SharedProps.Enabled = true;
                            _thisToolbarManager.Tools["Recently Used List"].SharedProps.Enabled = true;
                            _thisToolbarManager.Tools["Recently Used"].SharedProps.Enabled = true;
                        }
                        break;
                    case "Start Backup":
                        // Decides from the stored recording flag; the flag and the button image
                        // change only later, through FeedBackRecordStarted or
                        // FeedBackRecordStopped.
                        if (this.IsButtonRecordOnRecording == false)
                        {                            
                            UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.RecordStartRequesting, null));
                        }
                        else
                        {                            
                            UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.RecordStopRequesting, null));

                        }
                        break;
                    case "Open directory":                        
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.BackupDirRequesting, null));
                        break;
                    case "DefaultDisplay":
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.ResetView, null));
                        break;
                        // Option
                    case "Report Wizard":
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.ReportWizardRequesting, null));
                        break;
                    case "RawdataViewer":
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.RawDataViewerOpenRequesting, null));
                        break;
                    case "Abnormal Data Backup":
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.AbnormalDataBackupRequesting, null));
                        break;
                    case "EEPROM Writer":                        
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.EEPROMWriterOpenRequesting, null));
                        break;
                    case "IndoorOptionWriter":                        
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.IndoorOptionWriterOpenRequesting, null));
                        break;
                    case "Refrigerant Detect":                        
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.RefrigerantOpenRequesting, null));
                        break;
                    case "Auto Start Up Result":
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.AutoStartUpOpenRequesting, null));
                        break;
                    case "DeviceLevelSetting":
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.ControlLevelRequesting, null));
                        break;
                    case "DeviceUpdate":
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.DeviceUpdating, null));
                        break;
                    case "UART_Update":
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.UARTUpdateRequesting, null));
                        break;
                    case "Control Unoccupied Room":
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.EmptyRoomControlRequesting, null));
                        break;
                    case "K Button Control":
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.ExternalControlRequesting, null));
                        break;
                    case "Setting Tenant Address":
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.TenantAddressRequesting, null));
                        break;
                    case "HWTest":
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.HWTestOpenRequesting, null));
                        break;
                    case "ETOController":
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.ETOSettingRequest, null));
                        break;
                    case "AboutTalbeNia":
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.AboutShowRequesting, null));
                        break;
                    case "Manual":
                        
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.HelpOpenRequesting, null));
                        break;
                    case "Range of valid value":
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.RangeHelpOpenRequesting, null));
                        break;
                    case "Error code":
                        UIStateChanged(this, new UserInteractionEventArgs(UserInterationState.ErrorCodeRequesting, null));
                        break;
                    default:
                        // 처리할 수 없는 tool 클릭 Exception
                        SystemLogger.WriteLine("Not Treating Button click : Key - " + e.Tool.Key, false);
                        break;
                }
            }
            catch(Exception ex)
            {
                System.Windows.Forms.MessageBox.Show("An error has occurred in the operation." + ex.Message + "\n Stack Trace " + ex.StackTrace);
            }
        }
        #endregion

        /// <summary>
        /// Only empties the combo's items. It is called when the control layer reports its first
        /// unit, so the list then rebuilds from that unit.
        /// </summary>
        internal void UpdateControlUnits()
        {
            ComboBoxTool _controlUnitListBox = this._thisToolbarManager.Tools["Control unit"] as ComboBoxTool;

            _controlUnitListBox.ValueList.ValueListItems.Clear();
        }
    }
}
