using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

using Infragistics.Win.UltraWinDock;

using TalbeNia.Service;
using TalbeNia.Shared;

namespace TalbeNia.View
{
    /// <summary>
    /// The main window: the ribbon whose tools the controllers look up by key, the dock area of the
    /// gadget-frame and trend panes, and the status bar.
    /// </summary>
    public partial class MainFrame : Form
    {
        /// <summary>
        /// Raised before the application menu opens, so its project and recent-file lists can be
        /// built on demand.
        /// </summary>
        public event CancelEventHandler ApplicationMenuDropping;

        public MainFrame()
        {
            InitializeComponent();
            _uiRibbonManager.BeforeApplicationMenuDropDown += (sender, e) => ApplicationMenuDropping?.Invoke(this, e);
            ResetMainTitle();
        }

        /// <summary>
        /// Empties the dock area before a display rule adds its frames again.
        /// </summary>
        public void Initialize()
        {
            _ultraDockManager.ControlPanes.Clear();
        }

        /// <summary>
        /// Removes the gadget-frame panes and keeps the trend panes.
        /// </summary>
        public void RemoveDynamicPanel()
        {
            foreach (DockableControlPane pane in _ultraDockManager.ControlPanes.Where(p => !"TrendPane".Equals(p.Tag)).ToList())
            {
                _ultraDockManager.ControlPanes.Remove(pane);
            }
        }

        public void AddPanel(DockableControlPane pane, DockedLocation location)
        {
            _ultraDockManager.DockControlPane(pane, location);
        }

        public void RemovePanel(DockableControlPane pane)
        {
            _ultraDockManager.ControlPanes.Remove(pane);
        }

        public void DisplayVersionAtStatusBar(string version)
        {
            _statusBar.Panels[VersionPanel].Text = version;
        }

        public void DisplayCOMPortAtStatusBar(string port)
        {
            _statusBar.Panels[PortPanel].Text = port;
        }

        /// <summary>
        /// Paints the communication lamp in the colour the mark names (Mark_Green paints it green).
        /// </summary>
        public void ShowStatusCommunication(CommunicationStatusColor color)
        {
            _statusBar.Panels[LampPanel].Appearance.ForeColor = Color.FromName(color.ToString().Substring("Mark_".Length));
        }

        public void DisplayMainTitle(string regionalName)
        {
            Text = LocalText.GetInstance().GetAppText("MainFrame_MainTitleDescription") + " - " + regionalName;
        }

        public void ResetMainTitle()
        {
            Text = LocalText.GetInstance().GetAppText("MainFrame_MainTitleDescription");
        }

        /// <summary>
        /// Shows the layer this PC talks on: "Set Layer" or "Control Layer" (MainController compares
        /// the latter).
        /// </summary>
        public void SetNetworkPositionLayer(NetworkLayer layer)
        {
            _statusBar.Panels[LayerPanel].Text = layer.ToString().Replace("Layer", " Layer");
        }

        public void ResetNetworkPositionLayer()
        {
            _statusBar.Panels[LayerPanel].Text = string.Empty;
        }
    }
}
