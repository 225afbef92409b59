/*
 * Base for frames built from a display-rule XML element: the constructor reads the ID, Width and
 * Height attributes from the parser's current node, and the rest is plain state (title,
 * visibility, a UI object attached from outside) that subclasses and the UI share.
 */
using System.Xml.XPath;

namespace TalbeNia.Shared.Gadget
{
    public abstract class FrameBase
    {
        protected XPathNavigator _xmlRule;

        protected string _title = "";
        protected int _width = 0;
        protected int _height = 0;
        protected string _id;
        protected bool _isVisible = false;
        private object _referenceFrameUI;
        public object ReferenceFrameUI
        {
            get { return _referenceFrameUI; }
            set { _referenceFrameUI = value; }
        }
  
        public bool IsVisible
        {
            get { return _isVisible; }
            set { _isVisible = value; }
        }

        public string ID
        {
            get { return _id; }
            set { _id = value; }
        }

        public string Title
        {
            get { return _title; }
            set { _title = value; }
        }

        public int Width
        {
            get { return _width; }
        }

        public int Height
        {
            get { return _height; }
        }

        /// <summary>
        /// The parser must be positioned on the frame's element when this runs. GetAttribute
        /// returns an empty string for a missing attribute, so an absent Width or Height keeps 0,
        /// while a present but non-numeric value makes int.Parse throw FormatException.
        /// </summary>
        public FrameBase(DisplayRuleParser parser)
        {
            _id = parser.CurrentNavigator.GetAttribute("ID", "");
            string width = parser.CurrentNavigator.GetAttribute("Width", "");
            if (width != string.Empty)
            {
                _width = int.Parse(width);
            }
            string height = parser.CurrentNavigator.GetAttribute("Height", "");
            if (height != string.Empty)
            {
                _height = int.Parse(height);
            }

        }
    }
}
