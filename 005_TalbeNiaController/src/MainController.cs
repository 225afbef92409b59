/*
 * Runs the application's main window. The constructor starts the service layer, hooks service,
 * communication, display and ribbon events, and builds the ribbon, replay and trend controllers.
 * Ribbon requests arrive as UserInteractionEventArgs and are dispatched to Do* methods. These
 * connect or disconnect the serial link, open replay files, start and stop recording, or open
 * modal tool dialogs. When the display service adds frames and gadgets, matching dockable panes
 * and UI controls are built, and frames that start hidden are parked until they become visible.
 * Project, trend and layout state is shared through ServiceManager, so connect, disconnect and
 * replay switches clear trends, save layouts and reset the current project in a fixed order.
 */
using System;
using System.IO;
using System.Diagnostics;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Threading;
using System.Drawing;
using System.ComponentModel;
using System.Globalization;

using Infragistics.Win;
using Infragistics.Win.UltraWinDock;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinToolbars;

using TalbeNia.View;
using TalbeNia.Shared;
using TalbeNia.Shared.Gadget;
using TalbeNia.Shared.IO;
using TalbeNia.Shared.NASA;
using TalbeNia.Service;
using TalbeNia.Controller.Properties;

using SSim;

namespace TalbeNia.Controller
{
    /// <summary>
    /// 어플리케이션의 최상위 통합 컨트롤러
    /// 실행 초기 시작 지점
    /// </summary>
    class MainController
    {
        /// <summary>
        /// Replay file path passed to the two-argument constructor or to replayRestart.
        /// InitializeSystem skips choosing a recent project when this is non-null and the user
        /// permission is Advanced. The two-argument constructor assigns it only after the chained
        /// constructor has already run InitializeSystem.
        /// </summary>
        string _replayFilePathByArgument = null;
        /// <summary>
        /// Main form driven by this controller; its ribbon manager, status bar panels and dock
        /// manager are used directly throughout.
        /// </summary>
        MainFrame _mainFrame;
        /// <summary>
        /// Replay controller built on the main frame's ribbon manager; it is only held here.
        /// </summary>
        ReplayController _replayController;
        /// <summary>
        /// Remote controller for the live link. A successful DoSerialConnect creates it, and
        /// DoShowRemoteController creates it if the link is up without a project.
        /// DoSerialDisconnect sets it back to null, as does DoStartReplay when a replay replaces a
        /// live link.
        /// </summary>
        RemoconController _remoteController;
        /// <summary>
        /// Owns the trend views; it is handed to InfragisticsLayoutManager so trends are saved and
        /// restored with the dock layout, and it is cleared whenever the current project goes away.
        /// </summary>
        TrendController _trendController;
        /// <summary>
        /// Holds the ribbon's SelectedProject and reflects connection, replay and recording state
        /// through its FeedBack* calls; its UIStateChanged event is the source of every user
        /// request handled below.
        /// </summary>
        RibbonController _ribbonController;
        /// <summary>
        /// The ribbon's project choice when the link was closed; clearing the project empties the ribbon's choice.
        /// </summary>
        Project _projectChosenBeforeDisconnect;
        /// <summary>
        /// UI-thread timer that repaints the communication lamp from the communication status every
        /// 250 ms.
        /// </summary>
        System.Windows.Forms.Timer _packetLampTimer;
        /// <summary>
        /// Single progress window reused for device discovery; it is created with empty texts and
        /// filled in by SetText each time progress is reported.
        /// </summary>
        ProgressBarView _progressView = new ProgressBarView("", "", "");
        ProgressBarView _abnormalBackupProgressBar;

        /// <summary>
        /// Invisible Pane which has Frame visibility as false from the beginning.
        /// In DisplayService_FrameAddingFinished event, Gadget creation will done.
        /// Backup Invisible pane in temporary List
        /// </summary>
        List<DockableControlPane> _invisiblePanes = new List<DockableControlPane>();

        #region Event Definition
        public event EventHandler<UserInteractionEventArgs> UIStateChanged;
        #endregion

        #region 생성자
        /// <summary>
        /// 제일먼저 생성되는 컨트롤러 객체.
        /// </summary>
        /// <param name="mainFrame">이 컨트롤러가 조정할 프레임</param>
        public MainController(MainFrame mainFrame)
        {
            //This should be the first procedure
            ServiceManager.Initialize();
            // Attached right after ServiceManager.Initialize so the services exist before any
            // handler is added; state changes drive titles and layout saving, and DisplayReset
            // clears the dynamic panels.
            ServiceManager.ServiceStateChanged += new EventHandler<ServiceStateEventArgs>(ServiceManager_ServiceStateChanged);
            ServiceManager.DisplayReset += new EventHandler(ServiceManager_DisplayReset);

            // Names the thread that creates the main frame and every dialog opened here, which
            // makes it easy to tell apart while debugging.
            Thread.CurrentThread.Name = "UI Thread";
            // Device discovery progress drives _progressView and locks the main frame while
            // discovery is running.
            ServiceManager.DeviceUnitService.InstallTreeProgressChanged += new EventHandler<ProgressChangedEventArgs>(DeviceUnitService_InstallTreeProgressChanged);
            _mainFrame = mainFrame;
            _mainFrame.Icon = Resources.TalbeNia;
            _mainFrame.Load += new EventHandler(_mainFrame_Load);
            _mainFrame.FormClosing += new FormClosingEventHandler(_mainFrame_FormClosing);
            // Runs last because it needs _mainFrame and its ribbon manager; it also creates
            // _ribbonController, which the DisplayReset handler and the ribbon dispatcher depend
            // on.
            InitializeSystem();
        }

        /// <summary>
        /// Rebuilds the ribbon's control unit list and removes the panels made for the previous
        /// display. DoSerialConnect and DoStartReplay also call it directly when leaving a replay,
        /// passing a null sender.
        /// </summary>
        void ServiceManager_DisplayReset(object sender, EventArgs e)
        {
            _ribbonController.UpdateControlUnits();
            _mainFrame.RemoveDynamicPanel();
        }

        /// <summary>
        /// A negative percentage is the end signal for discovery. A value of zero or more, such as
        /// 40, disables the main frame and shows the shared progress window with UserState as its
        /// detail line. A value such as -1 re-enables the frame and hides the window. A UserState
        /// that is not a string reaches SetText as null.
        /// </summary>
        void DeviceUnitService_InstallTreeProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            if (e.ProgressPercentage >= 0)
            {
                _mainFrame.Enabled = false;
                _progressView.SetText("Wait a moment", "Discovering Devices", e.UserState as string);
                _progressView.Show();
            }
            else
            {
                _mainFrame.Enabled = true;
                _progressView.Hide();
            }
        }

        /// <summary>
        /// Raised when the display service cannot start. The project is ended and the frame
        /// re-initialized before the warning box opens, so the user sees the reset frame behind the
        /// message.
        /// </summary>
        void DisplayService_StartFailed(object sender, EventArgs e)
        {
            //nothing displayed. So, project should be ended
            ServiceManager.EndProject();
            _mainFrame.Initialize();
            System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetAppText("MainMenu_FailStartProjectLong"),
                                                  LocalText.GetInstance().GetAppText("MainMenu_FailStartProject"), MessageBoxButtons.OK, MessageBoxIcon.Warning);

        }

        /// <summary>
        /// Runs the full startup through the chained constructor, then starts the replay at once;
        /// DoStartReplay asks for confirmation only when the status is not Disconnected.
        /// </summary>
        public MainController(MainFrame mainFrame, string replayFile)
            : this(mainFrame)
        {
            this._replayFilePathByArgument = replayFile;
            DoStartReplay(replayFile);
        }
        #endregion
        /// <summary>
        /// Starts a replay on an already running controller; DoStartReplay closes any live link or
        /// current replay after the user confirms.
        /// </summary>
        public void replayRestart(string filepath)
        {
            _replayFilePathByArgument = filepath;
            DoStartReplay(filepath);
        }
        #region 이벤트
        /// <summary>
        /// During a replay this returns without doing anything; otherwise it only brings the main
        /// frame to the front.
        /// </summary>
        public void Start(CommunicationType commType)
        {
            // case for replay
            if (ServiceManager.CommunicationService.Status == CommunicationStatus.OnReplay)
            {
                return;
            }

            // Case for Serial Connect
            _mainFrame.Focus();
        }
        #endregion
        #region 내부함수
        /// <summary>
        /// 초기화
        /// </summary>
        private void InitializeSystem()
        {
            // The lamp timer starts before any event is hooked, so the status lamp is updated from
            // the start. The packet handler turns the lamp blue and the next tick, at most 250 ms
            // later, sets it back to green, so each burst of packets shows as a short blue flash.
            _packetLampTimer = new System.Windows.Forms.Timer();
            _packetLampTimer.Tick += new EventHandler(_flashPacketTimer_Tick);
            _packetLampTimer.Interval = 250;
            _packetLampTimer.Start();

            //communication event
            ServiceManager.CommunicationService.NasaPacketReceived += new EventHandler<NPacketReceivedEventArgs>(CommunicationService_NasaPacketReceived);

            //Display Service
            ServiceManager.DisplayService.ServiceStarted += new EventHandler(DisplayService_FrameAddingFinished);
            // A failed display start ends the project through DisplayService_StartFailed instead
            // of leaving an empty display.
            ServiceManager.DisplayService.StartFailed += new EventHandler(DisplayService_StartFailed);
            // Every frame the display service adds gets a dock pane through Frames_ItemChanged and
            // CreateGadgetFrame.
            ServiceManager.DisplayService.Frames.ItemChanged += new EventHandler<NotificationCollectionItemChangedEventArgs<FrameBase>>(Frames_ItemChanged);
            // Before any ribbon tab switch, every gadget entity is made selectable again.
            _mainFrame._uiRibbonManager.BeforeRibbonTabSelected += new BeforeRibbonTabSelectedEventHandler(_uiRibbonManager_BeforeRibbonTabSelected);

            //program vision
            _mainFrame.DisplayVersionAtStatusBar(ServiceManager.ConfigService.Version);

            // The ribbon controller needs both the ribbon manager and the frame; its requests are
            // routed to _ribbonController_UIStateChanged.
            _ribbonController = new RibbonController(_mainFrame._uiRibbonManager, _mainFrame);
            _ribbonController.UIStateChanged += new EventHandler<UserInteractionEventArgs>(_ribbonController_UIStateChanged);

            // command disable
            _mainFrame._statusBar.Panels[6].Enabled = true;
            // Status bar panel 6 is enabled and given the localized command-enabled tooltip.
            _mainFrame._statusBar.Panels[6].ToolTipText = LocalText.GetInstance().GetAppText("MainFrame_StatusPanel_CommandEnableToolTip");

            //Replay Entry Controller
            _replayController = new ReplayController(_mainFrame._uiRibbonManager);

            //Trend Controller
            _trendController = new TrendController(_mainFrame);

            //COM Port
            _mainFrame.DisplayCOMPortAtStatusBar(String.Format("COM {0:D}", ServiceManager.ConfigService.SelectedPort));

            // The empty branch leaves the ribbon without a preselected project when a replay path
            // is set for an Advanced user; every other case reads the recently saved project.
            if (_replayFilePathByArgument != null && ServiceManager.ConfigService.UserPermission == UserInfo.Advanced)
            {
            }
            else
            {
                Project p = ServiceManager.ConfigService.GetProjectFromRecentlySaved();

                // The recently saved project is overwritten with null here, so the if below never
                // runs and the ribbon keeps no preselected project at startup.
                p = null;   //Launching Default Project DFV2

                if (p != null)
                {
                    _ribbonController.SelectedProject = p;
                }
            }
            // Ribbon features are switched on or off from the current project's support flags for
            // the refrigerant check, abnormal data backup and the EEPROM writer.
            if(_ribbonController !=null && ServiceManager.CurrentProject != null)
            {
                _ribbonController.DisableEnableRefrigerantCheck(ServiceManager.CurrentProject.IsRefrigerantCheckSupport);
                _ribbonController.DisableEnableAbnormalDataBackup(ServiceManager.CurrentProject.IsAbnormalDataBackupSupport);
                _ribbonController.DisableEnableEEPROMWriter(ServiceManager.CurrentProject.IsEepromWriteSupport);
            }
        }


        #region Outdoor History/ACU Device
        /// <summary>
        /// Each received packet turns the lamp blue; _flashPacketTimer_Tick restores green on its
        /// next tick while connected or replaying.
        /// </summary>
        void CommunicationService_NasaPacketReceived(object sender, Shared.NPacketReceivedEventArgs e)
        {
            _mainFrame.ShowStatusCommunication(CommunicationStatusColor.Mark_Blue);
        }

        /// <summary>
        /// Maps error-history service states to UI actions: a request timeout shows a warning, a
        /// device response and a finished download call OperateErrorHistory with true and false,
        /// and other states are ignored.
        /// </summary>
        void OutdoorEepromHistoryService_StateChanged(object sender, DeviceErrorHistoryStateEventArgs e)
        {
            switch (e.State)
            {
                case DeviceErrorHistoryServiceState.RequestTimeout:
                    DeviceErrorHistoryDoRequestTimeout();
                    break;
                case DeviceErrorHistoryServiceState.DeviceResponded:
                    OperateErrorHistory(true);
                    break;
                case DeviceErrorHistoryServiceState.DownloadFinished:
                    OperateErrorHistory(false);
                    break;
                default:
                    break;
            }
        }
        #endregion

        private void InitializeWhenConnected()
        {
         
        }

        private void OperateErrorHistory(bool isStart)
        {
        }
        #endregion
        #region 이벤트처리
        #region Gadget related Events
        /// <summary>
        /// Builds the dock pane for a newly added gadget frame, keyed by the frame ID. The pane is
        /// stored in ReferenceFrameUI so the static CreateGadget can reach it from any child gadget
        /// through ParentFrame. The inner panel scrolls with a minimum size equal to the frame's
        /// size, so an 800 by 600 frame shows scroll bars in a smaller pane. Visible frames are
        /// docked at the top at once. Hidden frames are parked in _invisiblePanes and rebuilt when
        /// FrameGotVisible fires.
        /// </summary>
        void CreateGadgetFrame(GadgetFrame thisGadgetFrame)
        {
            //Create Gadget for each NAddress
            DockableControlPane pane = new DockableControlPane(thisGadgetFrame.ID);
            // This back-reference is the only way CreateGadget finds the pane that must hold a
            // gadget's control.
            thisGadgetFrame.ReferenceFrameUI = pane;

            //add child list
            UltraPanel panel = new UltraPanel();
            panel.AutoScrollMinSize = new Size(thisGadgetFrame.Width, thisGadgetFrame.Height);
            panel.AutoScroll = true;
            if (thisGadgetFrame.Menu != null)
            {
                // The frame's menu bar is placed in the client area before any gadget control is
                // added.
                panel.ClientArea.Controls.Add(thisGadgetFrame.Menu.MenuBar);
            }
            pane.Control = panel;
            pane.TextTab = thisGadgetFrame.Title; 
            pane.Text = thisGadgetFrame.Title;
            pane.Control.Name = thisGadgetFrame.ID;
            // Users cannot close gadget panes; they only come and go with the project's frames.
            pane.Settings.AllowClose = DefaultableBoolean.False;
            // Later child gadget additions reach CreateGadget through this subscription, which is
            // made before the pane is docked or parked.
            thisGadgetFrame.ChildGadgets.ItemChanged += new EventHandler<NotificationCollectionItemChangedEventArgs<GadgetBase>>(ChildGadgets_ItemChanged);
            if (thisGadgetFrame.IsVisible)
                _mainFrame.AddPanel(pane, DockedLocation.DockedTop);
            else
            {
                _invisiblePanes.Add(pane);
                // A hidden frame is not docked now; its pane is rebuilt and docked by
                // thisGadgetFrame_FrameGotVisible.
                thisGadgetFrame.FrameGotVisible += new EventHandler(thisGadgetFrame_FrameGotVisible);
            }
        }

        /// <summary>
        /// Rebuilds a fresh pane for a frame that was hidden and has become visible, and does
        /// nothing once no project is current. Table gadgets already in the frame are recreated in
        /// the new pane because it starts empty. Pair and column tables are the only gadget types
        /// rebuilt here.
        /// </summary>
        void thisGadgetFrame_FrameGotVisible(object sender, EventArgs e)
        {
            if (ServiceManager.CurrentProject == null) return;

            // The parked pane is read before ReferenceFrameUI is replaced, because its Text is the
            // key used to find the parked entry below.
            DockableControlPane paneInvisible = (sender as GadgetFrame).ReferenceFrameUI as DockableControlPane;

            DockableControlPane panetoChange = new DockableControlPane((sender as GadgetFrame).ID);
            (sender as GadgetFrame).ReferenceFrameUI = panetoChange;

            //add child list
            UltraPanel panel = new UltraPanel();
            panel.AutoScrollMinSize = new Size((sender as GadgetFrame).Width, (sender as GadgetFrame).Height);
            panel.AutoScroll = true;
            if ((sender as GadgetFrame).Menu != null)
            {
                panel.ClientArea.Controls.Add((sender as GadgetFrame).Menu.MenuBar);
            }
            panetoChange.Control = panel;
            panetoChange.TextTab = (sender as GadgetFrame).Title;
            panetoChange.Text = (sender as GadgetFrame).Title;
            panetoChange.Control.Name = (sender as GadgetFrame).ID;
            panetoChange.Settings.AllowClose = DefaultableBoolean.False;

            NotificationCollection<GadgetBase> childgadgets = (sender as GadgetFrame).ChildGadgets;
            foreach (GadgetBase g in childgadgets)
            {
                if (g is PairTableGadget || g is ColumnTableGadget)
                {
                    // The stored gadget name is replaced by its domain text from LocalText before
                    // the UI is built, so the gadget keeps the localized name from then on.
                    g.Name = LocalText.GetInstance().GetDomainText(g.Name);
                    TableGadgetUI ui = new TableGadgetUI();
                    ui.Gadget = (g as TableGadgetBase);
                    // The control's dock style comes from the gadget's Layout through
                    // MeasureConverter.
                    ui.Dock = MeasureConverter.ConvertToDockStyle(ui.Gadget.Layout);
                    (panetoChange.Control as UltraPanel).ClientArea.Controls.Add(ui);
                    // Raised only after the new table control has been attached to the pane.
                    g.OnControlUIChangedEvent();

                }
            }
            
            // Parked panes are matched by title text, not by ID. On the first match, resize and
            // dock-as-tab are allowed on the parked pane, child additions are hooked for the
            // frame, the new pane is docked at the top, and the loop stops. If no parked pane has
            // the same title, the new pane is not docked.
            foreach (DockableControlPane pane in _invisiblePanes)
            {
                if (pane.Text == paneInvisible.Text)
                {
                    pane.Settings.AllowResize = DefaultableBoolean.True;
                    pane.Settings.AllowDockAsTab = DefaultableBoolean.True;
                    (sender as GadgetFrame).ChildGadgets.ItemChanged += new EventHandler<NotificationCollectionItemChangedEventArgs<GadgetBase>>(ChildGadgets_ItemChanged);
                    _mainFrame.AddPanel(panetoChange, DockedLocation.DockedTop);
                    break;
                }
            }

            _invisiblePanes.Remove(panetoChange);

        }

        /// <summary>
        /// Creates the UI for a gadget added to a frame, inside the pane stored in its parent
        /// frame's ReferenceFrameUI, so CreateGadgetFrame or FrameGotVisible must already have run
        /// for that frame. Pair and column tables get a TableGadgetUI docked by their layout. Image
        /// gadgets each get their own tab in one shared TabControl. Gadget types other than these
        /// three get no UI.
        /// </summary>
        static void CreateGadget(GadgetBase thisGadget)
        {
            #region 계통도 show/hide 기준변경에 의하여 Install Info 위치를 조정합니다.
            // While disconnected or after a replay has finished, the indoor install info table and
            // any gadget whose name contains FSV are moved to the top. The check uses the raw name
            // before it is localized below.
            if (ServiceManager.CommunicationService.Status == CommunicationStatus.Disconnected || ServiceManager.CommunicationService.Status == CommunicationStatus.ReplayFinished)
            {
                if (thisGadget.Name.Equals("IndoorTableInstallInfo") || thisGadget.Name.Contains("FSV"))
                    thisGadget.LocationY = 0;
            }
            #endregion

            DockableControlPane pane = (thisGadget.ParentFrame.ReferenceFrameUI as DockableControlPane);

            if (thisGadget is PairTableGadget || thisGadget is ColumnTableGadget)
            {
                // Localized the same way as in FrameGotVisible, so a gadget's name is replaced by
                // its domain text once its UI exists.
                thisGadget.Name = LocalText.GetInstance().GetDomainText(thisGadget.Name);
                TableGadgetUI ui = new TableGadgetUI();
                ui.Gadget = (thisGadget as TableGadgetBase);
                ui.Dock = MeasureConverter.ConvertToDockStyle(ui.Gadget.Layout);
                (pane.Control as UltraPanel).ClientArea.Controls.Add(ui);
            }
            else if (thisGadget is ImageGadget)
            {
                UltraPanel p;
                // A pane without a control is given a new UltraPanel so the tab control below has
                // somewhere to live.
                if (pane.Control == null)
                {
                    p = new UltraPanel();
                    p.AutoScrollMinSize = new Size(thisGadget.ParentFrame.Width, thisGadget.ParentFrame.Height);
                    p.AutoScroll = true;
                    pane.Control = new UltraPanel();
                }

                TabControl tabControl = null;
                // The first image gadget in an empty client area creates a TabControl that fills
                // it; later image gadgets reuse the first control there as that TabControl.
                if ((pane.Control as UltraPanel).ClientArea.Controls.Count == 0)
                {
                     tabControl = new TabControl();
                     tabControl.Dock = DockStyle.Fill;
                    (pane.Control as UltraPanel).ClientArea.Controls.Add(tabControl);
                }
                else
                {
                    tabControl = (pane.Control as UltraPanel).ClientArea.Controls[0] as TabControl;
                }
                
                ImageGadgetUI ui = new ImageGadgetUI();
                ui.Gadget = (thisGadget as ImageGadget);
                // Each image control is docked to the left inside an auto-scrolling tab page
                // titled with the gadget name.
                ui.Dock = DockStyle.Left;
                ui.AutoScroll = true;
                
                TabPage tab = new TabPage(thisGadget.Name);
                tab.AutoScroll = true;
                tab.Controls.Add(ui);
                tabControl.Controls.Add(tab);
            }

        }
        #endregion

        #region UI Control Event

        void _mainFrame_Load(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Dispatches each ribbon request to a single Do* method. The parameter is cast per case:
        /// an int port, a string replay path, or a control unit passed on as an object. States
        /// without a case are ignored.
        /// </summary>
        void _ribbonController_UIStateChanged(object sender, UserInteractionEventArgs e)
        {
            switch (e.State)
            {
                case UserInterationState.SerialPortChangRequest:
                    // The parameter must be a boxed int; any other value makes the unboxing cast
                    // throw InvalidCastException.
                    DoChangeSerialPort((int)e.Parameter);
                    break;
                case UserInterationState.CloseApplication:
                    _mainFrame.Close();
                    break;
                case UserInterationState.ReplayRequesting:
                    // A parameter that is not a string reaches DoStartReplay as a null path.
                    DoStartReplay(e.Parameter as string);
                    break;
                case UserInterationState.SerialConnectRequesting:
                    DoSerialConnect();
                    break;
                case UserInterationState.SerialDisconnectRequesting:
                    DoSerialDisconnect();
                    break;
                case UserInterationState.RemoteControllerRequesting:
                    DoShowRemoteController();
                    break;  
                case UserInterationState.OptionShowRequesting:
                    DoOptionShow();
                    break;
                case UserInterationState.RecordStartRequesting:
                    DoRecordStart();
                    break;
                case UserInterationState.RecordStopRequesting:
                    DoRecordStop();
                    break;
                case UserInterationState.BackupDirRequesting:
                    DoOpenBackupDir();
                    break;
                case UserInterationState.ResetView:
                    // With no trend views, the layout is reset without asking. When trend views
                    // exist, the user is warned first, and Cancel leaves through the break with
                    // the layout kept.
                    if (_trendController.TrendListViews.Count > 0)
                    {
                        if (System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetAppText("MainMenu_MsgTrendResetView"), LocalText.GetInstance().GetAppText("DlgEEPROMWriter_ResetBtn"), MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                                 == DialogResult.OK)
                        {
                            InfragisticsLayoutManager.Reset(_mainFrame, _trendController);
                        }
                        else
                        {
                            break;
                        }
                    }
                    InfragisticsLayoutManager.Reset(_mainFrame, _trendController);
                    break;
                case UserInterationState.ReportWizardRequesting:
                    DoShowReportWizard();
                    break;
                case UserInterationState.ControlUnitChanging:
                    //Control unit list changed
                    DoChangeControlUnit(e.Parameter);
                    break;
                case UserInterationState.RawDataViewerOpenRequesting:
                    DoShowRawDataViewer();
                    break;
                case UserInterationState.TenantAddressRequesting:
                    DoTenantAddressOpen();
                    break;
                case UserInterationState.AbnormalDataBackupRequesting:
                    DoAbnormalDataBackup();
                    break;
                case UserInterationState.EEPROMWriterOpenRequesting:
                    DoEEPROMWriterOpen();
                    break;
                case UserInterationState.IndoorOptionWriterOpenRequesting:
                    DoIndoorOptionWriterOpen();
                    break;
                case UserInterationState.RefrigerantOpenRequesting:
                    DoNewRefrigentDetectOpen();
                    break;
                case UserInterationState.AutoStartUpOpenRequesting:
                    DoAutoStartUpOpen();
                    break;
                case UserInterationState.ControlLevelRequesting:
                    DoControlLevelOpen();
                    break;
                case UserInterationState.DeviceUpdating:
                    DoDeviceUpdateOpen();
                    break;
                case UserInterationState.UARTUpdateRequesting:
                    DoUARTUpdateOpen();
                    break;
                case UserInterationState.EmptyRoomControlRequesting:
                    DoEmptyRoomControlOpen();
                    break;
                case UserInterationState.ExternalControlRequesting:
                    DoExternalControlOpen();
                    break;
                case UserInterationState.HWTestOpenRequesting:
                    DoHWTestOpen();
                    break;
                case UserInterationState.ETOSettingRequest:
                    DoETOSettingOpen();
                    break;
                case UserInterationState.AboutShowRequesting:
                    DoAboutShow();
                    break;
                case UserInterationState.HelpOpenRequesting:
                    DoHelpOpen();
                    break;
                case UserInterationState.RangeHelpOpenRequesting:
                    DoRangeHelpOpen();
                    break;
                case UserInterationState.ErrorCodeRequesting:
                    DoErrorCodeOpen();
                    break;
            }
        }

        /// <summary>
        /// Removes the dynamic panels and clears the trends, recounting the graphs, before the new
        /// unit is selected and its device units parsed. This order keeps trends of the previous
        /// unit out of the new view.
        /// </summary>
        private void DoChangeControlUnit(object ControlUnit)
        {
            _mainFrame.RemoveDynamicPanel();

            _trendController.ClearTrendViews();                         //trend도 지우고
            _trendController.UpdateOnGraphCount();
            ServiceManager.ControlLayerService.setSelectedControlUnit(ControlUnit);
            ServiceManager.DeviceUnitService.ParseDeviceUnits(ControlUnit);     //그려준다.
        }

        /// <summary>
        /// Choosing the port that is already selected does nothing; choosing another, such as 3,
        /// stores it in the config and shows "COM 3" in the status bar.
        /// </summary>
        private void DoChangeSerialPort(int port)
        {
            if (port != ServiceManager.ConfigService.SelectedPort)
            {
                ServiceManager.ConfigService.SelectedPort = port;
                _mainFrame.DisplayCOMPortAtStatusBar("COM " + port.ToString());
            }
        }

        private void DoOptionShow()
        {
            // The current UI culture is handed to the options dialog as the starting choice; if
            // the dialog reports a changed result, RestartingRequesting asks whether to close the
            // program.
            CultureInfo prevDomainCulture = Thread.CurrentThread.CurrentUICulture;

            OptionDialog opDlg = new OptionDialog(prevDomainCulture);
            opDlg.StartPosition = FormStartPosition.CenterParent;
            opDlg.ShowDialog();
            if (opDlg.IsResultChanged)
            {
                RestartingRequesting(this, null);
            }
        }

        private void DoSerialConnect()
        {
            // The assert is only checked in debug builds. If the link is already Connected,
            // neither branch below runs and the call has no effect.
            Debug.Assert(ServiceManager.CommunicationService.Status != CommunicationStatus.Connected);
            
            //Before Connect, if replaying, Close file first.
            if (ServiceManager.CommunicationService.Status == CommunicationStatus.ReplayFinished
                ||
                ServiceManager.CommunicationService.Status == CommunicationStatus.OnReplay)
            {
                // When leaving a replay, the display and trends are cleared before the replay file
                // is closed. This also moves the status away from the replay states so the
                // Disconnected branch below can run. The project is let go first, which saves its
                // layout with the trends.
                ServiceManager_DisplayReset(null, new EventArgs());
                ServiceManager.CurrentProject = null;
                _trendController.ClearTrendViews();
                StopReplay();
            }

            //If connection requested while disconnected, try connect
            if (ServiceManager.CommunicationService.Status == CommunicationStatus.Disconnected)
            {
                // The address dialog is shown modally before the port is checked, so it appears
                // even when the port then turns out to be invalid.
                DoSettingMyAddressOpen();
                // GetValidPort returning 0 means the selected port is unusable; the user is warned
                // and nothing else changes, including the current project.
                if (SerialPortUtility.GetValidPort(ServiceManager.ConfigService.SelectedPort) == 0)
                {
                    System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetAppText("MainMenu_MsgInvalidPort"),
                        LocalText.GetInstance().GetAppText("Idiom_SerialPort"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }
                
                //Update Current Project
                if (_ribbonController.SelectedProject == null)
                    _ribbonController.SelectedProject = _projectChosenBeforeDisconnect;
                // The choice saved by DoSerialDisconnect fills an empty ribbon selection, and the
                // selection becomes current only if it differs from the current project.
                if (ServiceManager.CurrentProject != _ribbonController.SelectedProject)
                    ServiceManager.CurrentProject = _ribbonController.SelectedProject;


                // The stored port is converted to int and a project is started over RS485. On
                // failure the user sees the port in the message, for example "Open error: COM5",
                // and the ribbon stays disconnected.
                if (ConnectSerialPort(Convert.ToInt32(ServiceManager.ConfigService.SelectedPort)) == false)
                {
                    System.Windows.Forms.MessageBox.Show("Open error: COM" + ServiceManager.ConfigService.SelectedPort.ToString(),
                        LocalText.GetInstance().GetAppText("Idiom_SerialPort"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }

                // After a successful start, the port selector and recent-use lists are disabled
                // and opening a record file is enabled, so the port and project cannot change
                // while linked.
                _ribbonController.IsButtonConnectOnConnecting = true;
                _ribbonController.FeedBackConnected();
                _ribbonController._thisToolbarManager.Tools["Select Port"].SharedProps.Enabled = false;
                _ribbonController._thisToolbarManager.Tools["Open Record File"].SharedProps.Enabled = true;
                _ribbonController._thisToolbarManager.Tools["Recently Used List"].SharedProps.Enabled = false;
                _ribbonController._thisToolbarManager.Tools["Recently Used"].SharedProps.Enabled = false;

                //Record start request
                //popup view is different from main body view. So serial connection can be done when recording
                if (ServiceManager.ConfigService.GetAutoRecordEnable())
                    DoRecordStart();
                else
                    DoRecordStop();
                _mainFrame.ResetMainTitle();
                // UART update is disabled for as long as the link is up.
                _ribbonController.EnableDisableUARTUPdate(false);

                // A new remote controller is created on every successful connect.
                // DoSerialDisconnect disposes it and sets it to null.
                _remoteController = new RemoconController();
                _remoteController.Initialize();

                //repair remote panel position
                if (_mainFrame._statusBar.Panels[8].Text == "Control Layer")
                {
                    // When status bar panel 8 shows the control layer, the remote view's network
                    // reset is disabled.
                    _remoteController.DisableNetworkResetView();
                }

            }
        }
        /// <summary>
        /// Tears down a live link in a set order. The project is ended first, then an unfinished
        /// report is flagged, panels and control units are refreshed, and the raw data viewer and
        /// remote view are closed. After that the status is set to Disconnected and the ribbon
        /// updated. Only then are the project and trends cleared and the title and network layer
        /// reset.
        /// </summary>
        private void DoSerialDisconnect()
        {
            ServiceManager.EndProject();
            // An unfinished report wizard is marked as reconnected, which DoShowReportWizard later
            // uses to refuse starting another report.
            if (reportWizardController != null && !reportWizardController.IsReportCreationFinished) reportWizardController.IsReconnectedDuringReport = true;
            _mainFrame.RemoveDynamicPanel();
            _ribbonController.UpdateControlUnits();

            //close raw data view
            if (rawDataView != null && !rawDataView.IsDisposed)
                rawDataView.Close();

            // The remote view is disposed and the reference dropped, so the next connect builds a
            // new controller.
            if (_remoteController != null)
            {
                _remoteController.DisposeRemoconView();
                _remoteController = null;
            }

            // The status is set to Disconnected directly on the communication service; the lamp
            // timer shows gray from its next tick.
            ServiceManager.CommunicationService.Status = CommunicationStatus.Disconnected;
            if (_ribbonController != null)
            {
                _ribbonController.FeedBackDisconnected();
            }
            _ribbonController.FeedBackDisconnected();
            // Cleared after the ribbon feedback, so the next DoSerialConnect always copies the
            // ribbon's selected project in again (clearing it raises Initial, which empties the
            // ribbon's choice, so the choice is kept first). Clearing it saves the layout, so the
            // trends are cleared after it.
            _projectChosenBeforeDisconnect = _ribbonController.SelectedProject;
            ServiceManager.CurrentProject = null;
            if (_trendController != null)
            {
                _trendController.ClearTrendViews();
            }
            _mainFrame.ResetMainTitle();
            // Network position layer is reset last, after the title.
            _mainFrame.ResetNetworkPositionLayer();
        }

        /// <summary>
        /// Opens a replay file. When the link is not Disconnected, a Yes/No prompt comes first and
        /// No returns with everything left as it was. A live link is then torn down like a
        /// disconnect, and a running or finished replay is closed and the display reset. After that
        /// the file is opened, and only a successful open tells the ribbon the replay started.
        /// </summary>
        private void DoStartReplay(string filePath)
        {
            if (ServiceManager.CommunicationService.Status != CommunicationStatus.Disconnected)
            {
                if (System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetAppText("MainMenu_NewReplayStart"),
                    LocalText.GetInstance().GetAppText("MainMenu_RecentlyUsed"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == System.Windows.Forms.DialogResult.Yes)
                {


                    //Replay when project
                    if (ServiceManager.CommunicationService.Status == CommunicationStatus.Connected)
                    {
                        // Same teardown steps as DoSerialDisconnect for panels, control units and
                        // the raw data viewer.
                        _mainFrame.RemoveDynamicPanel();
                        _ribbonController.UpdateControlUnits();

                        //close raw data view
                        if (rawDataView != null && !rawDataView.IsDisposed)
                            rawDataView.Close();

                        // The remote controller is disposed and set to null; the following replay
                        // runs without one.
                        _remoteController.DisposeRemoconView();
                        _remoteController = null;
                        // DisconnectSerialPort saves the layout (with its trends) only while a
                        // project is still current, so it runs before any other step that could
                        // clear the project or the trends. The project is then cleared, as a
                        // disconnect does, so the replay opens it again with its layout and trends.
                        DisconnectSerialPort();
                        ServiceManager.CurrentProject = null;
                        _trendController.ClearTrendViews();
                        _ribbonController.FeedBackDisconnected();
                    }
                    else
                    {
                        // The current replay is closed before the display reset, then the ribbon
                        // is told it closed, leaving a clean state for the new file.
                        ServiceManager.ReplayService.Close();
                        ServiceManager_DisplayReset(null, new EventArgs());
                        _ribbonController.FeedBackReplayClosed();
                    }
                }
                else return;
            }

            // If the open fails, the ribbon gets no feedback and the status stays where the steps
            // above left it.
            if (ServiceManager.ReplayService.Open(filePath))
            {
                _ribbonController.FeedBackReplayStarted(filePath);
            }
        }

        /// <summary>
        /// With a current project, this toggles the remote view, which is enabled according to
        /// whether commands can be sent. Without a project but with a link up, it creates a remote
        /// controller if there is none and shows the communication check view. Disconnected with no
        /// project, it does nothing.
        /// </summary>
        private void DoShowRemoteController()
        {
            if (ServiceManager.CurrentProject != null)
            {
                _remoteController.ToggleShow(ServiceManager.CommunicationService.CanSendCommand);
            }
            else
            {
                if (ServiceManager.CommunicationService.Status != CommunicationStatus.Disconnected)
                {
                    if (_remoteController == null)
                    {
                        _remoteController = new RemoconController();
                        _remoteController.Initialize();
                    }
                    _remoteController.CreateComCheckView();
                }
            }
        }

        /// <summary>
        /// Builds one BackupInfo and gives the same instance to both the communication backup and
        /// the Excel recorder. The directory comes from the config; the model name and key come
        /// from the current project or fixed default strings when there is none. The ribbon shows
        /// recording only after both have started.
        /// </summary>
        private void DoRecordStart()
        {
            BackupInfo backupInfo = new BackupInfo();
            backupInfo.BackupDirectory = ServiceManager.ConfigService.GetRecordFolderPath();
            if (ServiceManager.CurrentProject == null)
            {
                backupInfo.ModelName = "DVM S NASA";        //default backup name
                backupInfo.ModelKey = "DVM S";        //default backup name
            }
            else
            {
                backupInfo.ModelName = ServiceManager.CurrentProject.RegionalName;
                backupInfo.ModelKey = ServiceManager.CurrentProject.Key;
            }
            backupInfo.Version = ServiceManager.ConfigService.Version;

            //Communication Backup
            ServiceManager.CommunicationService.StartBackupData(backupInfo);
            //excel backup
            ServiceManager.ExcelRecordService.Start(backupInfo);
            _ribbonController.FeedBackRecordStarted();
        }
        /// <summary>
        /// Stops both recorders and updates the ribbon; it also runs on every disconnect-free
        /// connect with auto-record off and when the main frame closes.
        /// </summary>
        private void DoRecordStop()
        {
            ServiceManager.CommunicationService.StopBackupData();
            ServiceManager.ExcelRecordService.Stop();
            _ribbonController.FeedBackRecordStopped();
        }

        private void DoOpenBackupDir()
        {
            String backupRootDir = ServiceManager.ConfigService.GetRecordFolderPath();
            // Today's subfolder is the record root plus a backslash plus the current date in
            // yyyy-MM-dd form.
            String backupDir = backupRootDir + "\\" + DateTime.Now.ToString("yyyy-MM-dd");

            try
            {
                // Today's folder is opened in the shell if it exists, otherwise the record root;
                // any exception from Process.Start shows a localized warning instead.
                if (Directory.Exists(backupDir))
                {
                    Process.Start(backupDir);
                }
                else
                {
                    Process.Start(backupRootDir);
                }
            }
            catch
            {
                System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetAppText("MenuBackup_Directory_Open_ErrorExplorer"), 
                    LocalText.GetInstance().GetAppText("Idiom_Warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }

        }
        /// <summary>
        /// Kept across calls so an unfinished report outlives its dialog and a disconnect during
        /// the report can be detected.
        /// </summary>
        ReportWizardDialog reportWizardController;
        /// <summary>
        /// Requires a known outdoor main unit. An existing wizard that is unfinished and was
        /// reconnected during the report, on a project that supports test runs, blocks a new start
        /// and shows the progress left. A finished wizard has its EEPROM service stopped and is
        /// replaced by a new dialog. Any other existing wizard is shown again as it is, and a first
        /// call creates one.
        /// </summary>
        private void DoShowReportWizard()
        {
            bool warningBool = false;

            //Should be connected
            DeviceUnit outdoorMain = ServiceManager.DeviceUnitService.GetOutdoorMain();
            if(outdoorMain==null)
            {
                System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetAppText("DlgInstallReport_WarningOutdoor"), 
                    LocalText.GetInstance().GetAppText("Idiom_ProgramName"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;

            }

            if (reportWizardController != null)             //Case for creation report twice
            {
                // CurrentProject is read here, so this branch relies on a project being current
                // while a wizard exists.
                if (ServiceManager.CurrentProject.IsTestRunSupport && reportWizardController.IsReconnectedDuringReport == true && reportWizardController.IsReportCreationFinished == false)
                {
                    System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetAppText("DlgInstallReport_DisconnectWarningMessage1") + LocalText.GetInstance().GetAppText("DlgInstallReport_DisconnectWarningMessage2")
                        + reportWizardController.PercentageProgressLeft + " %", "Information", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);

                    warningBool = true;
                    return;
                }
                else if (reportWizardController.IsReportCreationFinished == true)
                {
                    reportWizardController.stopEEPROMService();
                    reportWizardController.Dispose(); reportWizardController = null;
                    reportWizardController = new ReportWizardDialog();
                }
            }
            else
            {
                if (reportWizardController != null)
                {
                    reportWizardController.stopEEPROMService();
                    reportWizardController.Dispose(); reportWizardController = null;
                }
                reportWizardController = new ReportWizardDialog();
            }

            if (warningBool)
            {
                reportWizardController.IsReconnectedDuringReport = true;
            }

            // The wizard is shown modally, so the main frame waits until it closes.
            reportWizardController.ShowDialog();
        }

        private void DeviceErrorHistoryDoRequestTimeout()
        {
            // Shown for the RequestTimeout state of the error history service.
            System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetAppText("MainMenu_MsgErrorHistoryTimeout"), 
                LocalText.GetInstance().GetAppText("Idiom_ProgramName"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
        RawDataView rawDataView;
        private void DoShowRawDataViewer()
        {
            // Each call creates and shows a new non-modal viewer and stores it in the field that
            // disconnect and replay start close.
            rawDataView = new RawDataView();
            rawDataView.Show();
            // On dispose, the ribbon is told the viewer closed. If the viewer changed addresses,
            // the remote controller's indoor list is cleared and it is re-initialized, the trends
            // are cleared, the control units refreshed and control unit selection disabled. The
            // handler reads the field, so it acts on whichever viewer is stored when it runs.
            rawDataView.Disposed += (sender, e) => 
            { _ribbonController.FeedBackRawDataViewClosed();
            if (rawDataView.IsAddrChanged == true)
            {
                _remoteController.IndoorUnitList.Items.Clear();
                _remoteController.Initialize();
                _trendController.ClearTrendViews();
                _ribbonController.UpdateControlUnits();
                _ribbonController.DisableEnableControlUnit(false);
            
            } _ribbonController.FeedBackRawDataViewClosed(); 
            };
            // The ribbon is updated only after the viewer is shown.
            _ribbonController.FeedBackRawDataViewOpened();
        }
        //Malfunction History Backup
        private void DoAbnormalDataBackup()
        {

            // Requires a current project that supports abnormal data backup. A report still being
            // made blocks the backup, and a known outdoor main unit is required. The error cycle
            // request is sent before the progress dialog opens modally, so this method returns
            // only once that dialog closes.
            if(ServiceManager.CurrentProject.IsAbnormalDataBackupSupport)
            {
                //Check Report
                if (reportWizardController != null && reportWizardController.IsReportCreationFinished == false)
                {
                    System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetAppText("DlgAbnormalDataBackup_WarningMessage")
                    , "Information", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);

                    return;
                }

                //Check Outdoor
                DeviceUnit outdoorMain = ServiceManager.DeviceUnitService.GetOutdoorMain();
                if (outdoorMain == null)
                {
                    System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetAppText("DlgInstallReport_WarningOutdoor"),
                        "Information", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    return;

                }

                //Open Progress Bar Window
                OutdoorEepromHistoryService OutdoorHistory = new OutdoorEepromHistoryService();

                // Blocks-style progress dialog with localized title and subject lines and an empty
                // middle line.
                ProgressBarView progressView = new ProgressBarView(LocalText.GetInstance().GetAppText("MenuAddOn_AbnormalDataBackup_ProgressBar"),
                                                        "",
                                                        LocalText.GetInstance().GetAppText("MenuAddOn_AbnormalDataBackup_ProgressBarSubject"));

                progressView.Style = ProgressBarStyle.Blocks;

                // A report of 100 closes the modal dialog and lets this method return; any other
                // value, such as 45, moves the bar to that percentage.
                OutdoorHistory.ProgressChanged += (sender, e) =>
                {
                    if (e.ProgressPercentage == 100)
                    {
                        progressView.Close();
                    }
                    else
                    {
                        progressView.Progress = e.ProgressPercentage;
                    }
                };

                OutdoorHistory.RequestOutdoorBackupData(EepromHistoryOperation.ErrorCycle);

                progressView.ShowDialog();

            }
            else
            {
                System.Windows.Forms.MessageBox.Show(
                    LocalText.GetInstance().GetAppText("MenuAddOn_AbnormalDataBackup_NotSupported"),
                    LocalText.GetInstance().GetAppText("Idiom_Information"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            
        }

        //DIP SWITCH
        private void DoControlLevelOpen()
        {
            LevelControlView levelInfo = new LevelControlView();
            // Opens the level control dialog modally.
            levelInfo.ShowDialog();
        
        }

        //EEPROM WRITER
        private void DoEEPROMWriterOpen()
        {
            // The outdoor option writer opens only while the link is Connected; otherwise a
            // warning asks the user to connect.
            if (ServiceManager.CommunicationService.Status == CommunicationStatus.Connected)
            {
                OutdoorOptionWriteView powerIndoorWriteView = new OutdoorOptionWriteView();
                powerIndoorWriteView.ShowDialog();
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetAppText("DlgIndoorOption_ConnectCommunication"), LocalText.GetInstance().GetAppText("Idiom_Warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        //ADDRESS SETTING
        private void DoIndoorOptionWriterOpen()
        {
            // The indoor option dialog receives the configured user permission.
            IndoorOptionWritingView domOptionView = new IndoorOptionWritingView(ServiceManager.ConfigService.UserPermission);

            domOptionView.ShowDialog();

        }
        private void DoSettingMyAddressOpen()
        {
            // The address dialog gets the main frame in its constructor; DoSerialConnect shows it
            // before every connection attempt.
            SettingMyAddress sma = new SettingMyAddress(this._mainFrame);
            sma.ShowDialog();
        }

        /// <summary>
        /// Older refrigerant check, used when the new check is unsupported. Every outdoor unit must
        /// have its installed capacity entity, and only then is every indoor unit checked for model
        /// information and absolute capacity. With no outdoor or indoor units the check passes. On
        /// success the external result dialog runs and its result is stored for the report.
        /// </summary>
        private void DoRefrigentDetectOpen()
        {
            if (ServiceManager.CurrentProject.IsRefrigerantCheckSupport)
            {
                bool reachedNeccessaryItems = true;

                List<DeviceUnit> outdoorMainList = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Outdoor);
                foreach (DeviceUnit outdoor in outdoorMainList)
                {
                    if (!outdoor.DataEntities.ContainsKey("VAR_out_install_capa"))
                    {
                        reachedNeccessaryItems = false;
                    }
                }

                if (reachedNeccessaryItems)
                {
                    List<DeviceUnit> indoors = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Indoor);
                    foreach (DeviceUnit indoor in indoors)
                    {
                        if (!indoor.DataEntities.ContainsKey("VAR_in_model_information") || !indoor.DataEntities.ContainsKey("VAR_in_capacity_absolute"))
                        {
                            reachedNeccessaryItems = false;
                        }
                    }
                }

                if (!reachedNeccessaryItems)
                {
                    System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetAppText("DlgRefrigerantDetect_WarningMessage"), 
                        "Info", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else
                {
                    SSim.frmRef refDetectView = new frmRef();
                    refDetectView.ShowDialog();
                    // The result is read after the modal dialog has closed.
                    enmResult res = refDetectView.Result;

                    // A result outside the three known values is stored as "N/A".
                    string refResult = "N/A";

                    switch (res)
                    {
                        case enmResult.Excessive:
                            refResult = LocalText.GetInstance().GetAppText("RefResult_Excessive");
                            break;
                        case enmResult.Normal:
                            refResult = LocalText.GetInstance().GetAppText("RefResult_Normal");
                            break;
                        case enmResult.Insufficient:
                            refResult = LocalText.GetInstance().GetAppText("RefResult_Insufficient");
                            break;
                        default:
                            break;
                    }

                    //ReportDataService Update
                    ServiceManager.ReportDataService.setRefrigerantResult(refResult);

                }
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetAppText("MenuAddOn_RefrigerantDetect_NotSupported"),
                    LocalText.GetInstance().GetAppText("Idiom_Information"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// Entry point for the ribbon's refrigerant request; it needs a project that supports the
        /// check and at least one outdoor unit. The new check view runs modally when the unit
        /// supports it. Otherwise the older DoRefrigentDetectOpen check runs instead.
        /// </summary>
        private void DoNewRefrigentDetectOpen()
        {
            if (ServiceManager.CurrentProject.IsRefrigerantCheckSupport)
            {
                List<DeviceUnit> outdoors = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Outdoor);

                if (outdoors.Count != 0)
                {
                    NewRefCheckView check = new NewRefCheckView();
                    // A unit without the new check closes the view in its constructor.
                    if (check.isSupportNewRefCheck) check.ShowDialog();

                    // Read again after the dialog so an unsupported unit falls through to the
                    // older check.
                    if (!check.isSupportNewRefCheck)
                    {
                         DoRefrigentDetectOpen();
                    }
                }
                else
                {
                    // Shown while no outdoor unit is known yet.
                    System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetAppText("실외기 데이터 수집중입니다. 잠시 후에 다시 시도해주세요."), 
                        LocalText.GetInstance().GetAppText("Idiom_Information"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetAppText("MenuAddOn_RefrigerantDetect_NotSupported"),
                    LocalText.GetInstance().GetAppText("Idiom_Information"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        private void DoAutoStartUpOpen()
        {
            // Opens the test run result dialog modally.
            TestRunResultDialog view = new TestRunResultDialog(); ;
            view.ShowDialog();
        }

        private void DoDeviceUpdateOpen()
        {
            // Device update needs a live link; the view is disposed by the using block once it
            // closes.
            if (ServiceManager.CommunicationService.Status == CommunicationStatus.Connected)
            {
                using (DeviceUpdateView deviceUpdateView = new DeviceUpdateView())
                    deviceUpdateView.ShowDialog();
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetAppText("MenuAddOn_Update_requestconnect"), 
                    LocalText.GetInstance().GetAppText("Idiom_Information"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }


        private void DoUARTUpdateOpen()
        {
            // UART update opens without a connection check and is disposed by the using block.
            using (UARTUpdateView UARTUpdate = new UARTUpdateView())
                UARTUpdate.ShowDialog();
        }
        private void DoEmptyRoomControlOpen()
        {
            // Opens the empty room control dialog modally.
            EmptyRoomControlDialog EmptyRoomControl = new EmptyRoomControlDialog();
            EmptyRoomControl.ShowDialog();
        }
        private void DoExternalControlOpen()
        {
            // Opens the external control dialog modally.
            ExternalControlDialog ExternalControl = new ExternalControlDialog();
            ExternalControl.ShowDialog();
        }
        private void DoTenantAddressOpen()
        {
            // Tenant address dialog is shown modally and disposed by the using block.
            using (TenantAddressControlDialog TenantAddressControl = new TenantAddressControlDialog())
                TenantAddressControl.ShowDialog();
        }
        private void DoHWTestOpen()
        {
            // Opens the hardware test view modally.
            HWTestView _thisView = new HWTestView();
            _thisView.ShowDialog();
        }

        private void DoETOSettingOpen()
        {
            // Opens the emergency temperature output dialog modally.
            EmergencyTempOutputDialog ETOView = new EmergencyTempOutputDialog();
            ETOView.ShowDialog();
        }

        private void DoRangeHelpOpen()
        {
            // Korean UI culture opens the Korean CHM file from the HelpDoc folder under the
            // startup path; every other language opens the English one.
            if (Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName == "ko")
            {
                Process.Start(Application.StartupPath + @"\HelpDoc\Vaild_Range_kr.chm");
            }
            else
            {
                Process.Start(Application.StartupPath + @"\HelpDoc\Vaild_Range_en.chm");
            }
        }

        private void DoHelpOpen()
        {
            // Any failure to open the manual is swallowed, so a missing file shows nothing to the
            // user.
            try
            {
                if (Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName == "ko")
                {
                    Process.Start(Application.StartupPath + @"\HelpDoc\S-NET pro User Manual_kr.chm");
                }
                else
                {
                    Process.Start(Application.StartupPath + @"\HelpDoc\S-NET pro User Manual_en.chm");
                }
            }
            catch
            { }

        }

        private void DoErrorCodeOpen()
        {
            // Same language choice as the other help files, for the error information CHM.
            if (Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName == "ko")
            {
                Process.Start(Application.StartupPath + @"\HelpDoc\ErrorInfo_kr.chm");
            }
            else
            {
                Process.Start(Application.StartupPath + @"\HelpDoc\ErrorInfo_en.chm");
            }
        }

        private void DoAboutShow()
        {
            // The about box gets the user permission and version, and its restart request goes to
            // RestartingRequesting.
            AboutBox about = new AboutBox(ServiceManager.ConfigService.UserPermission,
                                                        ServiceManager.ConfigService.Version);
            about.RestartRequesting += new EventHandler(RestartingRequesting);
            about.ShowDialog();


        }

        private void RestartingRequesting(object sender, EventArgs e)
        {
            DialogResult res;
            res = System.Windows.Forms.MessageBox.Show(LocalText.GetInstance().GetAppText("MainMenu_ProgramRestart"),
                LocalText.GetInstance().GetAppText("Idiom_Information"), MessageBoxButtons.YesNo);
            
            // Yes closes the main frame, which runs _mainFrame_FormClosing cleanup; No leaves the
            // program running.
            if (res == DialogResult.Yes)
            {
                _mainFrame.Close();

            }

        }

        /// <summary>
        /// Serial port connection request: Try to connect
        /// </summary>
        /// <param name="portNum"></param>
        /// <returns></returns>
        private bool ConnectSerialPort(int portNum)
        {
            // Always connects over RS485 on the given port; the result is whether ServiceManager
            // started the project.
            return ServiceManager.StartProject(CommunicationType.RS485, portNum);
        }

        /// <summary>
        /// close controller possible if exist
        /// </summary>
        private void DisconnectSerialPort()
        {
            // The layout and its trends are saved only while a project is current, then the
            // project is ended.
            if (ServiceManager.CurrentProject != null)
            {
                InfragisticsLayoutManager.SaveLayout(_mainFrame, _trendController);
            }
            ServiceManager.EndProject();
        }

        private void StopReplay()
        {
            // The replay file is closed before the ribbon is told the replay stopped.
            ServiceManager.ReplayService.Close();
            _ribbonController.FeedBackStopReplay();
        }

        #endregion


        #region Service Event
        /// <summary>
        /// Every service state change first disposes the parked hidden panes. Initial clears the
        /// ribbon's project choice. ProjectChanging saves the outgoing layout, re-initializes the
        /// frame and shows the title. ProjectSelected only refreshes the title.
        /// </summary>
        void ServiceManager_ServiceStateChanged(object sender, ServiceStateEventArgs e)
        {
            Debug.WriteLine("MainController Get State Change message from Service Manager : " + e.State.ToString());
            
            //clean up invisible pane list
            foreach(DockableControlPane dcp in _invisiblePanes)
            {
                dcp.Dispose();
            }

            switch (e.State)
            {
                case ServiceState.Initial:
                    _ribbonController.SelectedProject = null;
                    break;
                case ServiceState.ProjectChanging:
                    if (ServiceManager.CurrentProject != null)
                    {
                        // The layout is saved before Initialize resets the frame, so the outgoing
                        // project's panes and trends are captured.
                        InfragisticsLayoutManager.SaveLayout(_mainFrame, _trendController);
                        _mainFrame.Initialize();
                        _mainFrame.DisplayMainTitle(ServiceManager.CurrentProject.RegionalName);
                    }
                    break;
                case ServiceState.ProjectSelected:
                    if (ServiceManager.CurrentProject != null) //happens when reconnecting after record
						_mainFrame.DisplayMainTitle(ServiceManager.CurrentProject.RegionalName);
                    break;
                case ServiceState.Ready:
                    // Ready is acted on only for a live connection. A Ready while connected
                    // but with no project is treated as an invalid project, and the UI returns to
                    // disconnected.
                    if (ServiceManager.CommunicationService.Status == CommunicationStatus.Connected)
                    {
                        //means project is not valid
                        if (ServiceManager.CurrentProject == null)
                        {
                            _ribbonController.FeedBackDisconnected();
                            _mainFrame.ResetMainTitle();
                        }
                        else
                        {
                            _ribbonController.FeedBackConnected();
                            _mainFrame.DisplayMainTitle(ServiceManager.CurrentProject.RegionalName);
                        }
                    }
                    break;
            }
        }

        #endregion

        void _mainFrame_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Recording is stopped, the layout saved if a project is current, and only then are
            // the trends cleared, so the saved layout still holds them; services close last.
            DoRecordStop();
            if (ServiceManager.CurrentProject != null)
            {
                InfragisticsLayoutManager.SaveLayout(_mainFrame, _trendController);
            }
            _trendController.ClearTrendViews();
            ServiceManager.CloseService();
        }

        /// <summary>
        /// Close program
        /// </summary>
        private void MainController_CloseToolClick(object sender, Infragistics.Win.UltraWinToolbars.ToolClickEventArgs e)
        {
            // Closing the frame runs the FormClosing cleanup.
            _mainFrame.Close();
        }

        private void _ribbonController_StartProject(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// RibbonTab이 선택되기 전에 gadget의 모든 entity를 select가능하도록 변경해준다.
        /// </summary>
        void _uiRibbonManager_BeforeRibbonTabSelected(object sender, Infragistics.Win.UltraWinToolbars.BeforeRibbonTabSelectedEventArgs e)
        {
            ServiceManager.DisplayService.ResetGadgetEntitySelectable();
        }

        void DisplayService_FrameAddingFinished(object sender, EventArgs e)
        {
            // Restores the saved layout and trends once all frames exist, then sets each pane
            // found by frame ID to its frame's title, so panes show the current titles even where
            // the opened layout set other text.
            InfragisticsLayoutManager.OpenLayout(_trendController, _mainFrame);
            foreach (FrameBase f in ServiceManager.DisplayService.Frames)
            {
                if (_mainFrame._ultraDockManager.ControlPanes.Exists(f.ID))
                {
                    _mainFrame._ultraDockManager.ControlPanes[f.ID].Text = f.Title;
                }
            }
        }
        void _flashPacketTimer_Tick(object sender, EventArgs e)
        {
            // Connected, replaying and replay-finished all show green; Disconnected and any other
            // status show gray.
            switch (ServiceManager.CommunicationService.Status)
            {
                case CommunicationStatus.Connected:
                case CommunicationStatus.ReplayFinished:
                case CommunicationStatus.OnReplay:
                    _mainFrame.ShowStatusCommunication(CommunicationStatusColor.Mark_Green);
                    break;
                case CommunicationStatus.Disconnected:
                    _mainFrame.ShowStatusCommunication(CommunicationStatusColor.Mark_Gray);
                    break;
                default:
                    _mainFrame.ShowStatusCommunication(CommunicationStatusColor.Mark_Gray);
                    break;
            }
        }

        void Frames_ItemChanged(object sender, NotificationCollectionItemChangedEventArgs<FrameBase> e)
        {
            // Only additions are handled; each added frame gets its pane from CreateGadgetFrame.
            switch (e.ChangeType)
            {
                case ChangeType.Added:
                    Debug.Assert(e.ChangedItem is GadgetFrame);
                    CreateGadgetFrame(e.ChangedItem as GadgetFrame);
                    break;
            }
        }
        void ChildGadgets_ItemChanged(object sender, NotificationCollectionItemChangedEventArgs<GadgetBase> e)
        {
            // Only additions are handled; each added gadget gets its UI from CreateGadget.
            switch (e.ChangeType)
            {
                case ChangeType.Added:
                    CreateGadget(e.ChangedItem);
                    break;
            }
        }
        #endregion

    }
}
