using System;
using System.Collections.Generic;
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

        private readonly List<DockableControlPane> _dynamicPanes = new List<DockableControlPane>();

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
            _dynamicPanes.Clear();
        }

        /// <summary>
        /// Removes the panes that frames raised while data came in (a frame that shows once a unit
        /// reports a value); the panes the project laid out, and the trend panes, stay.
        /// </summary>
        public void RemoveDynamicPanel()
        {
            foreach (DockableControlPane pane in _dynamicPanes)
            {
                _ultraDockManager.ControlPanes.Remove(pane);
                // Off the form, the pane's controls would be finalised after Mono's X driver has shut down.
                pane.Control.Dispose();
            }
            _dynamicPanes.Clear();
        }

        /// <summary>
        /// Docks a frame's pane; a pane already docked under the frame's key (the project opened
        /// again) gives way to the new one.
        /// </summary>
        public void AddPanel(DockableControlPane pane, DockedLocation location)
        {
            if (_ultraDockManager.ControlPanes.Exists(pane.Key) && _ultraDockManager.ControlPanes[pane.Key] != pane)
            {
                _ultraDockManager.ControlPanes.Remove(pane.Key);
            }
            // Only a frame that a unit's value raised holds its visible flag set (a frame without a
            // condition never sets it), so the project's own panes and the trend panes stay.
            if (ServiceManager.DisplayService.Frames.Any(f => f.ID == pane.Key && f.IsVisible))
            {
                _dynamicPanes.Add(pane);
            }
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
