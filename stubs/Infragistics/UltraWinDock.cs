// Stand-in for Infragistics.Win.UltraWinDock (and the Infragistics.Shared change notice it raises) built on Windows Forms; only the members the program calls. Not the vendor's code.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Linq;
using Infragistics.Shared;

namespace Infragistics.Shared
{
    public delegate void SubObjectPropChangeEventHandler(PropChangeInfo propChange);

    public class PropChangeInfo
    {
        internal PropChangeInfo(object source, object propId)
        {
            Source = source;
            PropId = propId;
        }

        public object Source { get; }

        public object PropId { get; }
    }
}

namespace Infragistics.Win.UltraWinDock
{
    public enum DockedLocation
    {
        DockedLeft, DockedRight, DockedTop, DockedBottom
    }

    public enum PropertyIds
    {
        Visible
    }

    public delegate void ControlPaneEventHandler(object sender, ControlPaneEventArgs e);

    public class ControlPaneEventArgs : EventArgs
    {
        public ControlPaneEventArgs(DockableControlPane pane)
        {
            Pane = pane;
        }

        public DockableControlPane Pane { get; }
    }

    public class DockableControlPaneSettings
    {
        public DefaultableBoolean AllowClose { get; set; }

        /// <summary>
        /// AllowDockAsTab and AllowResize are stored but never read in this stub; only AllowClose
        /// is used, to show or hide the caption's close button. With the Infragistics manager these
        /// settings limit how the user can dock and size the pane.
        /// </summary>
        public DefaultableBoolean AllowDockAsTab { get; set; }

        public DefaultableBoolean AllowResize { get; set; }
    }

    /// <summary>A pane holding one control; docked, it is a tab of the dock area on its side, under a caption bar.</summary>
    public class DockableControlPane : IDisposable
    {
        internal readonly TabPage Page = new TabPage();
        internal UltraDockManager Manager;
        internal DockedLocation Location = DockedLocation.DockedTop;
        private Control _control;
        private string _text;
        private string _textTab;

        public DockableControlPane(string key)
        {
            Key = key;
            Page.Tag = this;
            Page.Enter += (s, e) => Manager?.SetActive(this);
        }

        public event SubObjectPropChangeEventHandler SubObjectPropChanged;

        public string Key { get; }

        public object Tag { get; set; }

        public DockableControlPaneSettings Settings { get; } = new DockableControlPaneSettings();

        public Control Control
        {
            get => _control;
            set
            {
                if (_control != null)
                {
                    Page.Controls.Remove(_control);
                }
                _control = value;
                if (value != null)
                {
                    value.Dock = DockStyle.Fill;
                    Page.Controls.Add(value);
                }
            }
        }

        public string Text
        {
            get => _text;
            set
            {
                _text = value;
                Page.Text = _textTab ?? value;
                (Page.Parent?.Parent as DockArea)?.ShowCaption();
            }
        }

        public string TextTab
        {
            get => _textTab;
            set
            {
                _textTab = value;
                Page.Text = value ?? _text;
            }
        }

        public void Activate()
        {
            Manager?.Activate(this);
        }

        /// <summary>Takes the pane out of its dock manager.</summary>
        public void Dispose()
        {
            Manager?.ControlPanes.Remove(this);
        }

        /// <summary>The caption bar's close button: the pane leaves its area and reports that it is no longer visible.</summary>
        internal void CloseByUser()
        {
            Manager?.Unplace(this);
            SubObjectPropChanged?.Invoke(new PropChangeInfo(this, PropertyIds.Visible));
        }
    }

    public class ControlPanesCollection : KeyedCollection<string, DockableControlPane>
    {
        private readonly UltraDockManager _manager;

        internal ControlPanesCollection(UltraDockManager manager) : base(StringComparer.OrdinalIgnoreCase)
        {
            _manager = manager;
        }

        public bool Exists(string key)
        {
            return Contains(key);
        }

        protected override string GetKeyForItem(DockableControlPane item)
        {
            return item.Key;
        }

        protected override void InsertItem(int index, DockableControlPane item)
        {
            base.InsertItem(index, item);
            item.Manager = _manager;
            _manager.Place(item);
        }

        protected override void RemoveItem(int index)
        {
            DockableControlPane pane = this[index];
            _manager.Unplace(pane);
            pane.Manager = null;
            base.RemoveItem(index);
        }

        protected override void ClearItems()
        {
            foreach (DockableControlPane pane in this)
            {
                _manager.Unplace(pane);
                pane.Manager = null;
            }
            base.ClearItems();
        }
    }

    /// <summary>
    /// Docks panes in the DockWithinContainer form: one area per side, its panes as tabs under a caption bar with a
    /// close button. Left, right and bottom areas sit on their side with a splitter; the top area fills the rest.
    /// </summary>
    public class UltraDockManager : Component, ISupportInitialize
    {
        /// <summary>
        /// In this stub panes cannot be dragged, floated, pinned or auto-hidden. They move only
        /// through DockControlPane, LoadFromXML or the close button, while the Infragistics manager
        /// lets the user drag a pane to float it or dock it elsewhere.
        /// </summary>
        private readonly Dictionary<DockedLocation, DockArea> _areas = new Dictionary<DockedLocation, DockArea>();

        public UltraDockManager()
        {
            ControlPanes = new ControlPanesCollection(this);
        }

        public UltraDockManager(IContainer container) : this()
        {
            container.Add(this);
        }

        public event ControlPaneEventHandler PaneActivate;

        public ContainerControl DockWithinContainer { get; set; }

        public ControlPanesCollection ControlPanes { get; }

        public DockableControlPane ActivePane { get; private set; }

        /// <summary>Docks the pane as the last tab of the area on the given side, adding it to ControlPanes if it is new.</summary>
        public void DockControlPane(DockableControlPane pane, DockedLocation location)
        {
            pane.Location = location;
            if (ControlPanes.Contains(pane))
            {
                Place(pane);
            }
            else
            {
                ControlPanes.Add(pane);
            }
        }

        /// <summary>Writes each area's side, size and panes in tab order (no XML declaration, so it can follow other text).</summary>
        public void SaveAsXML(Stream stream)
        {
            XElement layout = new XElement("DockLayout", _areas.Select(a => new XElement("Area",
                new XAttribute("Location", a.Key), new XAttribute("Size", a.Value.Extent),
                a.Value.Tabs.TabPages.Cast<TabPage>().Select(p => new XElement("Pane", new XAttribute("Key", ((DockableControlPane)p.Tag).Key))))));
            using (XmlWriter writer = XmlWriter.Create(stream, new XmlWriterSettings { OmitXmlDeclaration = true, Indent = true, Encoding = new UTF8Encoding(false) }))
            {
                layout.WriteTo(writer);
            }
        }

        /// <summary>Moves the known panes to the saved sides in the saved order and sizes the areas; other XML is left alone.</summary>
        public void LoadFromXML(Stream stream)
        {
            XElement layout = XElement.Load(stream);
            // Only the DockLayout element written by SaveAsXML is understood. Layout XML saved by
            // the Infragistics manager has another root, so loading it here changes nothing.
            if (layout.Name != "DockLayout")
            {
                return;
            }
            foreach (XElement area in layout.Elements("Area"))
            {
                DockedLocation location = (DockedLocation)Enum.Parse(typeof(DockedLocation), (string)area.Attribute("Location"));
                foreach (string key in area.Elements("Pane").Select(p => (string)p.Attribute("Key")).Where(ControlPanes.Contains))
                {
                    DockControlPane(ControlPanes[key], location);
                }
                DockArea docked;
                if (_areas.TryGetValue(location, out docked))
                {
                    docked.Extent = (int)area.Attribute("Size");
                }
            }
        }

        void ISupportInitialize.BeginInit()
        {
        }

        void ISupportInitialize.EndInit()
        {
        }

        internal void Place(DockableControlPane pane)
        {
            Unplace(pane);
            DockArea area;
            if (!_areas.TryGetValue(pane.Location, out area))
            {
                _areas[pane.Location] = area = new DockArea(this, pane.Location, DockWithinContainer);
                DockArea fill;
                if (_areas.TryGetValue(DockedLocation.DockedTop, out fill))
                {
                    fill.BringToFront();
                }
            }
            area.Tabs.TabPages.Add(pane.Page);
            area.ShowCaption();
        }

        internal void Unplace(DockableControlPane pane)
        {
            TabControl tabs = pane.Page.Parent as TabControl;
            if (tabs == null)
            {
                return;
            }
            tabs.TabPages.Remove(pane.Page);
            // Mono keeps the index when the selected page goes, so the page that takes its place stays hidden.
            tabs.SelectedTab?.Show();
            if (ActivePane == pane)
            {
                ActivePane = ControlPanes.FirstOrDefault(p => p != pane && p.Page.Parent != null);
            }
            DockArea area = (DockArea)tabs.Parent;
            if (tabs.TabPages.Count == 0)
            {
                _areas.Remove(area.Side);
                if (area.Splitter != null)
                {
                    area.Parent.Controls.Remove(area.Splitter);
                }
                area.Parent.Controls.Remove(area);
            }
            area.ShowCaption();
        }

        internal void Activate(DockableControlPane pane)
        {
            TabControl tabs = pane.Page.Parent as TabControl;
            if (tabs != null)
            {
                tabs.SelectedTab = pane.Page;
                pane.Control?.Focus();
            }
            SetActive(pane);
        }

        internal void SetActive(DockableControlPane pane)
        {
            if (ActivePane != pane)
            {
                ActivePane = pane;
                PaneActivate?.Invoke(this, new ControlPaneEventArgs(pane));
            }
        }
    }

    /// <summary>The panes docked on one side: a caption bar (the selected pane's Text and a close button) over their tabs.</summary>
    internal sealed class DockArea : Panel
    {
        internal readonly TabControl Tabs = new TabControl();
        internal readonly Splitter Splitter;
        internal readonly DockedLocation Side;
        private readonly Label _caption = new Label();
        private readonly Label _close = new Label();

        internal DockArea(UltraDockManager manager, DockedLocation location, Control host)
        {
            Side = location;
            Panel head = new Panel { Dock = DockStyle.Top, Height = 20, BackColor = SystemColors.ActiveCaption };
            _caption.Dock = DockStyle.Fill;
            _caption.TextAlign = ContentAlignment.MiddleLeft;
            _caption.ForeColor = SystemColors.ActiveCaptionText;
            _close.Dock = DockStyle.Right;
            _close.Width = 20;
            _close.Text = "X";
            _close.TextAlign = ContentAlignment.MiddleCenter;
            _close.ForeColor = SystemColors.ActiveCaptionText;
            _close.Cursor = Cursors.Hand;
            _close.Click += (s, e) => Selected?.CloseByUser();
            head.Controls.Add(_caption);
            head.Controls.Add(_close);
            Tabs.Dock = DockStyle.Fill;
            Tabs.SelectedIndexChanged += (s, e) =>
            {
                ShowCaption();
                if (Selected != null)
                {
                    manager.SetActive(Selected);
                }
            };
            Controls.Add(Tabs);
            Controls.Add(head);
            Dock = location == DockedLocation.DockedLeft ? DockStyle.Left : location == DockedLocation.DockedRight ? DockStyle.Right
                : location == DockedLocation.DockedBottom ? DockStyle.Bottom : DockStyle.Fill;
            Width = host.ClientSize.Width / 3;
            Height = host.ClientSize.Height / 3;
            host.Controls.Add(this);
            BringToFront();
            if (Dock != DockStyle.Fill)
            {
                Splitter = new Splitter { Dock = Dock };
                host.Controls.Add(Splitter);
                Splitter.BringToFront();
            }
        }

        internal DockableControlPane Selected => Tabs.SelectedTab?.Tag as DockableControlPane;

        /// <summary>The width of a side area, the height of a bottom one.</summary>
        internal int Extent
        {
            get => Dock == DockStyle.Left || Dock == DockStyle.Right ? Width : Dock == DockStyle.Bottom ? Height : 0;
            set
            {
                if (Dock == DockStyle.Left || Dock == DockStyle.Right)
                {
                    Width = value;
                }
                else if (Dock == DockStyle.Bottom)
                {
                    Height = value;
                }
            }
        }

        internal void ShowCaption()
        {
            _caption.Text = Selected?.Text;
            _close.Visible = Selected != null && Selected.Settings.AllowClose != DefaultableBoolean.False;
        }
    }
}
