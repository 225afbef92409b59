using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Infragistics.Win;
using Infragistics.Win.UltraWinDock;
using Infragistics.Win.UltraWinStatusBar;
using Infragistics.Win.UltraWinToolbars;

using TalbeNia.Shared;

namespace TalbeNia.View
{
    partial class MainFrame
    {
        /// <summary>
        /// RibbonController.ToolEnableCondition masks, kept in each tool's SharedProps.Tag: a bus
        /// tool is off at launch, in replay and when the link closes and on while connected; a
        /// result tool is also on in replay; a tool that opens the port itself is off while connected.
        /// </summary>
        private const int DisableWhenLaunch = 1, EnableWhenReplay = 2, EnableWhen485Comm = 4, DisableWhenCommClosed = 8, DisableWhenReplay = 16, DisableWhen485Comm = 32;
        private const int OnBus = DisableWhenLaunch | EnableWhen485Comm | DisableWhenCommClosed | DisableWhenReplay;
        private const int OnBusOrReplay = DisableWhenLaunch | EnableWhenReplay | EnableWhen485Comm | DisableWhenCommClosed;

        private const int VersionPanel = 1, PortPanel = 4, CommandPanel = 6, LampPanel = 7, LayerPanel = 8;

        private IContainer components = null;
        public UltraToolbarsManager _uiRibbonManager;
        public UltraDockManager _ultraDockManager;
        public UltraStatusBar _statusBar;
        private RecordPlayer _uiRecordPlayer;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new Container();
            this._uiRibbonManager = new UltraToolbarsManager(this.components);
            this._ultraDockManager = new UltraDockManager(this.components);
            this._statusBar = new UltraStatusBar();
            this._uiRecordPlayer = new RecordPlayer();
            this.SuspendLayout();
            // 
            // _uiRibbonManager: application menu
            // 
            AddTool(new PopupMenuTool("Open Project"), "MainMenu_SelectModel", DisableWhen485Comm);
            AddTool(new ButtonTool("Open Record File"), "MainMenu_OpenRecordFile", null);
            AddTool(new ButtonTool("Connect"), "Idiom_Connect", null);
            AddTool(new ButtonTool("Options"), "MainMenu_Option", null);
            AddTool(new ButtonTool("Close"), "MainMenu_Exit", null);
            AddTool(new LabelTool("Recently Used"), "MainMenu_RecentlyUsed", null);
            AddTool(new ListTool("Recently Used List"), "MainMenu_RecentlyUsed", null);
            foreach (string key in new[] { "Open Project", "Open Record File", "Connect", "Options", "Close" })
            {
                this._uiRibbonManager.Ribbon.ApplicationMenu.ToolAreaLeft.Tools.AddTool(key);
            }
            this._uiRibbonManager.Ribbon.ApplicationMenu.ToolAreaRight.Tools.AddTool("Recently Used");
            this._uiRibbonManager.Ribbon.ApplicationMenu.ToolAreaRight.Tools.AddTool("Recently Used List");
            this._uiRibbonManager.OptionSets.Add("Projects");
            // 
            // Home tab
            // 
            AddTool(new PopupMenuTool("Select Port"), "Idiom_SerialPort", null);
            AddTool(new ListTool("Port Name"), "Idiom_Port", null);
            ((PopupMenuTool)this._uiRibbonManager.Tools["Select Port"]).Tools.AddTool("Port Name");
            AddTool(new ButtonTool("MenuHome_SerialPort_Connect"), "Idiom_Connect", null).SharedProps.AppearancesLarge.Appearance.Image = Properties.Resources.Connect_Serial;
            AddTool(new ComboBoxTool("Control unit"), "Control unit", null);
            AddTool(new ButtonTool("Start Backup"), "MenuBackup_Network_Start", OnBus).SharedProps.AppearancesLarge.Appearance.Image = Properties.Resources.Play_Backup;
            AddTool(new ButtonTool("Open directory"), "MenuBackup_Directory_Open", null);
            AddTool(new ButtonTool("DefaultDisplay"), "MenuHome_Layout_Reset", null);
            AddTool(new ButtonTool("Report Wizard"), "MenuHome_Management_Report", OnBus);
            AddTool(new ButtonTool("Abnormal Data Backup"), "MenuBackup_Network_AbnormalBackup", OnBus);
            RibbonTab tab = AddTab("Home", "MenuHome_Title");
            AddGroup(tab, "MenuHome_SerialPort_Title", "Select Port", "MenuHome_SerialPort_Connect", "Control unit");
            AddGroup(tab, "MenuHome_FileRecord_Title", "Start Backup", "Open directory");
            AddGroup(tab, "MenuHome_Layout_Title", "DefaultDisplay");
            AddGroup(tab, "MenuHome_Management_Title", "Report Wizard", "Abnormal Data Backup");
            // 
            // Trend tab: TrendController enables its tools once a trend exists.
            // 
            AddTool(new ButtonTool("New Trend"), "MenuGraph_View_Add", null);
            AddTool(new ButtonTool("Add Value"), "MenuGraph_Graph_Add", null).SharedProps.AppearancesLarge.Appearance.Image = Properties.Resources.AddItem_Trend;
            AddTool(new ButtonTool("TrendDeleteItem"), "MenuGraph_Graph_Delete", null);
            AddTool(new PopupGalleryTool("TrendSelectedItems"), "MenuGrid_Items_Title", null);
            AddTool(new StateButtonTool("AutoZoom"), "MenuGraph_YAxis_AutoRange", null);
            AddTool(new TextBoxTool("ZoomTop"), "MenuGraph_YAxis_Max", null);
            AddTool(new TextBoxTool("ZoomBottom"), "MenuGraph_YAxis_Min", null);
            AddTool(new ButtonTool("ApplyBoundary"), "MenuGraph_YAxis_Apply", null);
            ComboBoxTool period = AddTool(new ComboBoxTool("Period"), "MenuGraph_TimeLine_Span", null);
            foreach (int minutes in new[] { 1, 5, 10, 30, 60 })
            {
                period.ValueList.ValueListItems.Add(new ValueListItem(minutes * 60) { DisplayText = minutes + " min" });
            }
            AddTool(new ButtonTool("AccumulateTime"), "MenuGraph_TimeLine_Cumulate", null);
            foreach (string key in new[] { "Add Value", "TrendDeleteItem", "TrendSelectedItems", "AutoZoom", "ZoomTop", "ZoomBottom", "ApplyBoundary", "Period", "AccumulateTime" })
            {
                this._uiRibbonManager.Tools[key].SharedProps.Enabled = false;
            }
            tab = AddTab("Trend", "MenuGraph_Title");
            AddGroup(tab, "MenuGraph_View_Title", "New Trend");
            AddGroup(tab, "MenuGraph_Graph_Title", "Add Value", "TrendDeleteItem", "TrendSelectedItems");
            AddGroup(tab, "MenuGraph_YAxis_Title", "AutoZoom", "ZoomTop", "ZoomBottom", "ApplyBoundary");
            AddGroup(tab, "MenuGraph_TimeLine_Title", "Period", "AccumulateTime");
            // 
            // Add-on tab
            // 
            AddTool(new ButtonTool("Controller"), "MenuAddOn_Tools_Controller", OnBus);
            AddTool(new ButtonTool("RawdataViewer"), "MenuAddOn_Tools_AddressChange", OnBus);
            AddTool(new ButtonTool("EEPROM Writer"), "MenuAddOn_Tools_EEPROMWriter", OnBus);
            AddTool(new ButtonTool("IndoorOptionWriter"), "MenuAddOn_Tools_IndoorOptionWriter", OnBus);
            AddTool(new ButtonTool("Refrigerant Detect"), "MenuAddOn_Tools_RefrigerantDetect", OnBus);
            AddTool(new ButtonTool("Auto Start Up Result"), "MenuAddOn_Tools_AutoStartUp", OnBusOrReplay);
            AddTool(new ButtonTool("DeviceLevelSetting"), "CntrlLvlSettingLvl", OnBus);
            AddTool(new ButtonTool("DeviceUpdate"), "Idiom_Update", OnBus);
            AddTool(new ButtonTool("UART_Update"), "UART_Update", DisableWhen485Comm);
            AddTool(new ButtonTool("Control Unoccupied Room"), "EmptyAndEnterRoomControl", OnBus);
            AddTool(new ButtonTool("K Button Control"), "RemoteCntrlExternalCntrl", OnBus);
            AddTool(new ButtonTool("Setting Tenant Address"), "SettingWiFiKit_Title", OnBus);
            AddTool(new ButtonTool("HWTest"), "HWTest", DisableWhen485Comm);
            AddTool(new ButtonTool("ETOController"), "ETO_Title", OnBus);
            tab = AddTab("AddOn", "MenuAddOn_Title");
            AddGroup(tab, "MenuAddOn_Tools_Title", "Controller", "RawdataViewer", "EEPROM Writer", "IndoorOptionWriter", "Refrigerant Detect", "Auto Start Up Result", "DeviceLevelSetting",
                "DeviceUpdate", "UART_Update", "Control Unoccupied Room", "K Button Control", "Setting Tenant Address", "HWTest", "ETOController");
            // 
            // Replay tab (RibbonController shows it while a record plays)
            // 
            this._uiRecordPlayer.Name = "_uiRecordPlayer";
            AddTool(new ControlContainerTool("ReplayControlContainer"), "MenuReplay_Player_Title", null).Control = this._uiRecordPlayer;
            AddTool(new ButtonTool("SpeedDown"), "MenuReplayer_Player_SpeedDown", null);
            AddTool(new LabelTool("SpeedLabel"), "1x", null);
            AddTool(new ButtonTool("SpeedUp"), "MenuReplay_Player_SpeedUp", null);
            tab = AddTab("Replay", "MenuReplay_Title");
            AddGroup(tab, "MenuReplay_Player_Title", "ReplayControlContainer", "SpeedDown", "SpeedLabel", "SpeedUp");
            // 
            // Help tab
            // 
            AddTool(new ButtonTool("Manual"), "MenuHelp_Contents_Manual", null);
            AddTool(new ButtonTool("Range of valid value"), "MenuHelp_Contents_ValidBoundary", null);
            AddTool(new ButtonTool("Error code"), "MenuHelp_Contents_ErrorCodes", null);
            AddTool(new ButtonTool("AboutTalbeNia"), "MenuHelp_About_Program", null);
            tab = AddTab("Help", "MenuHelp_Title");
            AddGroup(tab, "MenuHelp_Contents_Title", "Manual", "Range of valid value", "Error code");
            AddGroup(tab, "MenuHelp_About_Title", "AboutTalbeNia");
            this._uiRibbonManager.DockWithinContainer = this;
            this._ultraDockManager.DockWithinContainer = this;
            // 
            // _statusBar: version, port, command state, communication lamp, network layer
            // 
            foreach (string text in new[] { "Idiom_Version", "", "", "Idiom_SerialPort", "", "Idiom_State", "CMD", "\u25CF", "" })
            {
                this._statusBar.Panels.Add(new UltraStatusPanel { Text = text.StartsWith("Idiom_") ? LocalText.GetInstance().GetAppText(text) : text });
            }
            this._statusBar.Panels[2].SizingMode = PanelSizingMode.Spring;
            this._statusBar.Panels[CommandPanel].Enabled = false;
            this._statusBar.Panels[CommandPanel].ToolTipText = LocalText.GetInstance().GetAppText("MainFrame_StatusPanel_CommandDisableToolTip");
            this._statusBar.Panels[LampPanel].Appearance.ForeColor = Color.Gray;
            this._statusBar.Dock = DockStyle.Bottom;
            this._statusBar.Name = "_statusBar";
            // 
            // MainFrame
            // 
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(1024, 768);
            this.Controls.Add(this._statusBar);
            this.Name = "MainFrame";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Adds a tool to the manager with its caption (looked up by key) and its enable-condition
        /// mask (null: the controllers alone switch it).
        /// </summary>
        private T AddTool<T>(T tool, string captionKey, object enableCondition) where T : ToolBase
        {
            tool.SharedProps.Caption = LocalText.GetInstance().GetAppText(captionKey);
            tool.SharedProps.Tag = enableCondition;
            this._uiRibbonManager.Tools.Add(tool);
            return tool;
        }

        private RibbonTab AddTab(string key, string captionKey)
        {
            RibbonTab tab = this._uiRibbonManager.Ribbon.Tabs.Add(key);
            tab.Caption = LocalText.GetInstance().GetAppText(captionKey);
            return tab;
        }

        private void AddGroup(RibbonTab tab, string captionKey, params string[] toolKeys)
        {
            RibbonGroup group = tab.Groups.Add(captionKey);
            group.Caption = LocalText.GetInstance().GetAppText(captionKey);
            foreach (string key in toolKeys)
            {
                group.Tools.AddTool(key);
            }
        }
    }
}
