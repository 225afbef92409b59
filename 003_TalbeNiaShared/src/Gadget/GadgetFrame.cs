/*
 * A frame that owns child gadgets and forwards data to them, with an optional visibility condition
 * and an optional menu read from its rule element. The constructor parses the Condition and Menu
 * children. UpdateDataEntity may turn the frame visible when the condition matches, then passes
 * the data on to every child. AddContent hands a found device to table and image gadgets, and menu
 * clicks are re-raised as this frame's MenuItemClicked.
 */
using System;
using System.Xml.XPath;
using System.Windows.Forms;
 
   
namespace TalbeNia.Shared.Gadget
{
    public class GadgetFrame : FrameBase
    {
        protected NotificationCollection<GadgetBase> _childGadgets;
        public NotificationCollection<GadgetBase> ChildGadgets
        {
            get
            {
                return _childGadgets;
            }
            set { _childGadgets = value; }
        }

        #region events & delegates
        public event EventHandler FrameGotVisible;

        public event EventHandler<StringEventArgs> MenuItemClicked;
        #endregion

        protected FrameCondition _frameCondition;
        protected FrameMenu _frameMenu;
        public FrameMenu Menu
        {
            get { return _frameMenu; }
        }

        public GadgetFrame(DisplayRuleParser parser)
            : base(parser)
        {
            _childGadgets = new NotificationCollection<GadgetBase>();
            XPathNavigator ruleNavigator;

            // Both child nodes are optional: without Condition the frame counts as always visible,
            // and without Menu the Menu property stays null.
            ruleNavigator = parser.SelectSingleNode("./ns:Condition");
            if (ruleNavigator != null)
            {
                _frameCondition = new FrameCondition(ruleNavigator);
            }
            ruleNavigator = parser.SelectSingleNode("./ns:Menu");
            if (ruleNavigator != null)
            {
                _frameMenu = new FrameMenu(ruleNavigator);
                // Re-raises with the frame as sender, so subscribers see the frame rather than the
                // menu; the handler is read at click time, so subscribing after construction still
                // works.
                _frameMenu.MenuItemClicked += (sender, e) =>
                {
                    if (MenuItemClicked != null) { MenuItemClicked(this, e); }
                };

            }

        }

        /// <summary>
        /// This hides the base IsVisible rather than overriding it, so code holding a FrameBase
        /// reference reads the raw field instead. Without a condition it always reports true.
        /// </summary>
        public bool IsVisible
        {
            get
            {
                return _frameCondition != null ? _isVisible : true;
            }

            set { _isVisible = value; }
        }

        public void AddContent(DeviceUnit device, bool IsForDMS)
        {
            foreach (GadgetBase gad in _childGadgets)
            {
                // In DMS mode only the table whose name equals the localized InstalledUnitsInfo
                // text is expanded; otherwise every other table is. Image gadgets are expanded in
                // both modes.
                if (IsForDMS)
                {
                    if (gad is ColumnTableGadget && gad.Name == LocalText.GetInstance().GetAppText("InstalledUnitsInfo"))
                    {
                        (gad as ColumnTableGadget).ExpandRowFromFoundDevice(device);
                    }


                    if (gad is ImageGadget)
                    {
                        (gad as ImageGadget).ExpandImageGadgetFromFoundDevice(device);
                    }
                }
                else
                {
                    if (gad is ColumnTableGadget && gad.Name != LocalText.GetInstance().GetAppText("InstalledUnitsInfo"))
                    {
                        (gad as ColumnTableGadget).ExpandRowFromFoundDevice(device);
                    }

                    if (gad is ImageGadget)
                    {
                        (gad as ImageGadget).ExpandImageGadgetFromFoundDevice(device);
                    }
                }
                
            }
        }

       

        public void UpdateDataEntity(DataEntity data)
        {
            //Check Frame Condition
            if (_frameCondition != null)
            {
                //Evaluate: not Visible -> Evalute -> make visible
                if (!IsVisible)
                {
                    if (_frameCondition.ProtocolID == data.ID)
                    {
                        if (_frameCondition.Evaluate(data) == true
                            && _frameCondition.Operation == FrameOperation.Visible)
                        {
                            IsVisible = true;
                            if (FrameGotVisible != null)
                            {
                                FrameGotVisible(this, new EventArgs());
                            }
                        }
                    }
                }
            }

            // Children receive the data whether or not the frame is visible; null entries in the
            // collection are skipped.
            foreach (GadgetBase child in _childGadgets)
            {
                if (child != null)
                {
                    child.UpdateDataEntity(data);
                }
            }
        }
    }
}
