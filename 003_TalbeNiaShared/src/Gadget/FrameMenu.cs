/*
 * Builds a top-docked status bar whose button panels come from the child elements of a menu XML
 * element, and turns panel clicks into MenuItemClicked events. The constructor first runs Init,
 * which sizes the bar and hooks its ButtonClick handler. It then adds one button panel for each
 * Button child, with the localized Name attribute as its text and the ID attribute stored in Tag.
 * Clicking a panel raises MenuItemClicked with that Tag string, so listeners receive the ID, not
 * the displayed text.
 */
using System;
using System.Windows.Forms;
using System.Xml.XPath;
using Infragistics.Win.UltraWinStatusBar;
using Infragistics.Win;

namespace TalbeNia.Shared.Gadget
{
    public class FrameMenu
    {
        public event EventHandler<StringEventArgs> MenuItemClicked;

        private UltraStatusBar _uiMenuBar = new UltraStatusBar();
        public UltraStatusBar MenuBar
        {
            get { return _uiMenuBar; }
        }

        public FrameMenu(XPathNavigator menuElement)
        {
            Init();

            XPathNodeIterator nodeSet = menuElement.SelectChildren(XPathNodeType.Element);
            foreach (XPathNavigator navigator in nodeSet)
            {
                string name = navigator.Name;

            // Only Button children become panels; an element with any other name falls through the
            // switch and is skipped.
            switch (name)
            {
                case "Button":
                        UltraStatusPanel bt = new UltraStatusPanel();
                        bt.SizingMode = PanelSizingMode.Spring;
                        bt.Style = PanelStyle.Button;
                        // GetAttribute returns an empty string when the attribute is absent, so a
                        // Button without Name or ID still gets a panel with empty text or Tag.
                        bt.Text = navigator.GetAttribute("Name", "");
                    bt.Text = LocalText.GetInstance().GetDomainText(bt.Text);
                        bt.Tag = navigator.GetAttribute("ID", "");
                        _uiMenuBar.Panels.Add(bt);
                    break;
                }
            }
        }

        private void Init()
        {
            _uiMenuBar.Dock = DockStyle.Top;
            _uiMenuBar.Size = new System.Drawing.Size(413, 34);

            _uiMenuBar.Padding.Bottom = 2;
            _uiMenuBar.Padding.Top = 2;
            _uiMenuBar.Padding.Left = 10;
            _uiMenuBar.Padding.Right = 0;

            _uiMenuBar.ButtonClick += delegate(object sender, PanelEventArgs e)
            {
                MenuItemClicked(this, new StringEventArgs(e.Panel.Tag as string));
            };
        }

        public void DisableMenuBar()
        {
            _uiMenuBar.Visible = false;
            _uiMenuBar.Width = 0;
        }
    }
}
