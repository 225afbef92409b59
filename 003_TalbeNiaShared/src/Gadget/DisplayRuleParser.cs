/*
 * Loads a schema-validated display rule XML file and turns each GadgetFrame element into a
 * GadgetFrame object plus table, pair-table and image gadgets, announcing each one through events.
 * The parser keeps one XPath cursor, CurrentNavigator, and moves it to each frame and then to each
 * gadget element before constructing that gadget. Gadget constructors read their settings through
 * the parser's Select methods relative to that cursor. A static namespace manager binds the ns
 * prefix, so the static helpers and EnableFrame work only after a Parse call.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Xml;
using System.Xml.XPath;
using System.Xml.Schema;
using System.Windows.Forms;
using System.Diagnostics;
using TalbeNia.Shared;
using System.Threading;

namespace TalbeNia.Shared.Gadget
{
    /// <summary>
    /// Event payload that carries the newly created frame or gadget to subscribers.
    /// </summary>
    public class CreateContentEventArgs<T> : EventArgs
    {
        private T _content;

        public T Content { get { return _content; } }

        public CreateContentEventArgs(T content)
        {
            _content = content;
        }
    }

    public class DisplayRuleParser
    {
        /// <summary>
        /// Static, so every parser instance and the static helpers share whichever manager the
        /// latest Parse created.
        /// </summary>
        private static XmlNamespaceManager _namespaceManager;
        /// <summary>
        /// Moving cursor: after Parse or EnableFrame it usually rests on the last child element
        /// visited, not on the document root.
        /// </summary>
        private XPathNavigator _currentNavigator;
        private Metric _currentMetric;
        private int numberofTotalFrames;

        public event EventHandler<CreateContentEventArgs<GadgetFrame>> GadgetFrameCreated;
        public event EventHandler<CreateContentEventArgs<GadgetBase>> GadgetCreated;

        private Dictionary<string, string> creationConditionMaps;

        private Boolean _parsingSuccess;

        public int TotalDispFrames
        {
            get { return numberofTotalFrames; }
        }

        public Metric CurrentMetric { get { return _currentMetric; } }

        public Dictionary<string, string> ConditionMaps
        {
            get
            {
                return this.creationConditionMaps;
            }
        }

        public XPathNavigator CurrentNavigator
        {
            get
            {
                return _currentNavigator;
            }
            set
            {
                _currentNavigator = value;
            }
        }

        /// <summary>
        /// Relative paths resolve against the current cursor, and the ns prefix needs the namespace
        /// manager that Parse creates.
        /// </summary>
        public XPathNodeIterator Select(string xpath)
        {
            return _currentNavigator.Select(xpath, _namespaceManager);
        }

        /// <summary>
        /// Selects a single node.
        /// </summary>
        /// <param name="xpath">
        /// The XPath expression to match.
        /// </param> 
        public XPathNavigator SelectSingleNode(string xpath)
        {
            return _currentNavigator.SelectSingleNode(xpath, _namespaceManager);
        }

        /// <summary>
        /// Evaluates the target rule file, and builds the member variables used
        /// to instruct the display controller.
        /// </summary>
        /// <param name="targetFilePath">Absolute path to the target rule file</param>
        /// <returns>true, if successful; otherwise false</returns>
        public Boolean Parse(string targetFilePath, Metric currentMetric)
        {
            _currentMetric = currentMetric;
            _parsingSuccess = true;
            XmlSchemaSet schemaSet = new XmlSchemaSet();
            // The schema is read from a fixed location under the application startup folder, and
            // its namespace must match the ns prefix added below.
            schemaSet.Add("urn:AirKitRuleSchema", Application.StartupPath + "\\Projects\\RuleScript\\AirKitRuleSchema.xsd");

            XmlReaderSettings readerSettings = new XmlReaderSettings();
            readerSettings.ValidationType = ValidationType.Schema;
            readerSettings.ProhibitDtd = false;
            // With no resolver, external references in the document are not fetched.
            readerSettings.XmlResolver = null;
            readerSettings.Schemas = schemaSet;
            readerSettings.ValidationEventHandler += new ValidationEventHandler(ValidationErrorEventHandler);

            XmlReader reader = XmlReader.Create(targetFilePath, readerSettings);
            // Validation happens while this document loads, so any handler calls occur here,
            // before the cursor is assigned on the next line.
            XPathDocument xpathDoc = new XPathDocument(reader);
            _currentNavigator = xpathDoc.CreateNavigator();

            _namespaceManager = new XmlNamespaceManager(_currentNavigator.NameTable);
            _namespaceManager.AddNamespace("ns", "urn:AirKitRuleSchema");

            XPathNodeIterator frames = _currentNavigator.Select("/ns:DisplayRule/ns:GadgetFrame", _namespaceManager);

            // Counts every frame element in the file and is exposed as TotalDispFrames.
            numberofTotalFrames = frames.Count;

            foreach (XPathNavigator frame in frames)
            {
                // CreateGadgetFrame works from the cursor, so the cursor must point at the frame
                // before the call.
                _currentNavigator = frame;

                CreateGadgetFrame();

            }

            return _parsingSuccess;
        }

        /// <summary>
        /// Rebuilds only the frame whose ID attribute equals id and returns whether one was found.
        /// The absolute path reaches the root from wherever the cursor rests, so Parse must have
        /// run first.
        /// </summary>
        public Boolean EnableFrame(string id)
        {
            XPathNodeIterator frames = _currentNavigator.Select("/ns:DisplayRule/ns:GadgetFrame", _namespaceManager);
            Boolean succeed = false;
            string frameId;
            foreach (XPathNavigator frame in frames)
            {
                _currentNavigator = frame;

                frameId = _currentNavigator.GetAttribute("ID", "");
                if (frameId.Equals(id))
                {
                    CreateGadgetFrame();
                    succeed = true;
                    break;
                }
            }
            return succeed;
        }

        /// <summary>
        /// Creates the frame from the Name child under the cursor and raises GadgetFrameCreated
        /// before any gadget exists. It then creates one gadget for each recognized child element;
        /// other element names, including Name, are skipped.
        /// </summary>
        private void CreateGadgetFrame()
        {
            GadgetFrame newFrame = new GadgetFrame(this);

            XPathNavigator thisNavigator = _currentNavigator.SelectSingleNode("./ns:Name", _namespaceManager);

            // Localization can run twice: the helper already maps a ResourceID through
            // GetDomainText, and its result is mapped again here.
            string localizedString = GetLocalizedValueFromNameElement(thisNavigator, _currentMetric);
            localizedString = LocalText.GetInstance().GetDomainText(localizedString);
            newFrame.Title = localizedString;

            if (GadgetFrameCreated != null)
            {
                GadgetFrameCreated(this, new CreateContentEventArgs<GadgetFrame>(newFrame));
            }


            XPathNodeIterator gadgets = _currentNavigator.SelectChildren(XPathNodeType.Element);
            string gadgetClass;
            GadgetBase newGadget;
            foreach (XPathNavigator gadget in gadgets)
            {
                gadgetClass = gadget.Name;
                newGadget = null;

                // Gadget constructors read their XML through the parser's cursor, so the cursor
                // moves to this element first; it is not restored to the frame afterwards.
                _currentNavigator = gadget;
                switch (gadget.Name)
                {
                    case "PairTableGadget":
                        newGadget = new PairTableGadget(this, _currentMetric);
                        newGadget.ParentFrame = newFrame;
                        if (GadgetCreated != null)
                        {
                            GadgetCreated(this, new CreateContentEventArgs<GadgetBase>(newGadget));
                        }
                        break;

                    case "TableGadget":
                        newGadget = new ColumnTableGadget(this, _currentMetric);
                        newGadget.ParentFrame = newFrame;
                        if (GadgetCreated != null)
                        {
                            GadgetCreated(this, new CreateContentEventArgs<GadgetBase>(newGadget));
                        }
                        break;

                    case "ImageGadget":
                        newGadget = new ImageGadget(this, _currentMetric);
                        newGadget.ParentFrame = newFrame;
                        if (GadgetCreated != null)
                        {
                            GadgetCreated(this, new CreateContentEventArgs<GadgetBase>(newGadget));
                        }
                        break;
                }
            }
        }

        /// <summary>
        /// Logs the schema error with its line and position and marks the parse as failed.
        /// </summary>
        private void ValidationErrorEventHandler(Object sender, ValidationEventArgs e)
        {
            string msg = e.Exception + "  Line : " + e.Exception.LineNumber.ToString() + "  Position : " + e.Exception.LinePosition;
            SystemLogger.WriteLine(msg, false);

            // During Parse this null is overwritten once the document finishes loading, so the
            // success flag is what carries the failure.
            _currentNavigator = null;
            _parsingSuccess = false;
        }

        /// <summary>
        /// A ResourceID attribute wins and is resolved through the domain text table. Otherwise a
        /// String child is chosen by language, and a temperature unit may be appended.
        /// </summary>
        public static string GetLocalizedValueFromNameElement(XPathNavigator thisNavigator, Metric currentMetric)
        {
            string resourceId = thisNavigator.GetAttribute("ResourceID", "");
            if (resourceId != string.Empty)
            {
                return LocalText.GetInstance().GetDomainText(resourceId);
            }
            else
            {//ResourceID가 명시되어 있지 않으면, 기존 코드대로 String 요소를 뽑아낸다.
                // With an English UI culture this is "en", which selects String[@Language='en'];
                // if that is absent, the String without a Language attribute is used. If neither
                // exists, stringElement is null when its Value is read.
                string twoLetterLanguageName = Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName;
                XPathNavigator stringElement = thisNavigator.SelectSingleNode("child::ns:String[@Language='" + twoLetterLanguageName + "']", _namespaceManager);
                if (stringElement == null)
                {
                    stringElement = thisNavigator.SelectSingleNode("child::ns:String[not(@Language)]", _namespaceManager);
                }
                // Only "Temperature" has an effect: the current temperature unit text is appended
                // in parentheses after a space, and any other non-empty value is ignored.
                string parenthese = thisNavigator.GetAttribute("ShowMetric", "");
                string value = stringElement.Value;
                if (parenthese != string.Empty)
                {
                    if (parenthese == "Temperature")
                    {
                        value = value + " (" + Metric.ToString(currentMetric.Temperature) + ")";
                    }
                }
                return value;
            }
        }

        /// <summary>
        /// Reads optional appearance children, defaulting absent booleans to false and RowHeight to
        /// -1. The element must be a TableAppearance, which is asserted only in debug builds.
        /// </summary>
        public static TableAppearance GetTableAppearance(XPathNavigator thisNavigator)
        {
            Debug.Assert(thisNavigator.LocalName == "TableAppearance");
            TableAppearance thisAppearance = new TableAppearance();

            XPathNavigator temp = thisNavigator.SelectSingleNode("child::ns:VerticalHeader", _namespaceManager);
            if (temp != null)
            {
                thisAppearance.VerticalHeader = temp.ValueAsBoolean;
            }
            else
            {
                thisAppearance.VerticalHeader = false;
            }


            temp = thisNavigator.SelectSingleNode("child::ns:ColumnAutoFit", _namespaceManager);
            if (temp != null)
            {
                thisAppearance.ColumnAutoFit = temp.ValueAsBoolean;
            }
            else
            {
                thisAppearance.ColumnAutoFit = false;
            }


            temp = thisNavigator.SelectSingleNode("child::ns:RowHeight", _namespaceManager);
            if (temp != null)
            {
                thisAppearance.RowHeight = temp.ValueAsInt;
            }
            else
            {
                thisAppearance.RowHeight = -1;
            }
            return thisAppearance;
        }

        /// <summary>
        /// Same pattern for card views: an absent ApplyCardView is false, and an absent LabelWidth
        /// or CellWidth is -1.
        /// </summary>
        public static CardViewAppearance GetCardViewAppearance(XPathNavigator thisNavigator)
        {
            Debug.Assert(thisNavigator.LocalName == "CardViewAppearance");
            CardViewAppearance thisAppearance = new CardViewAppearance();

            XPathNavigator temp = thisNavigator.SelectSingleNode("child::ns:ApplyCardView", _namespaceManager);
            if (temp != null)
            {
                thisAppearance.ApplyCardView = temp.ValueAsBoolean;
            }
            else
            {
                thisAppearance.ApplyCardView = false;
            }

            temp = thisNavigator.SelectSingleNode("child::ns:LabelWidth", _namespaceManager);
            if (temp != null)
            {
                thisAppearance.LabelWidth = temp.ValueAsInt;
            }
            else
            {
                thisAppearance.LabelWidth = -1;
            }

            temp = thisNavigator.SelectSingleNode("child::ns:CellWidth", _namespaceManager);
            if (temp != null)
            {
                thisAppearance.CellWidth = temp.ValueAsInt;
            }
            else
            {
                thisAppearance.CellWidth = -1;
            }

            return thisAppearance;
        }
    }
}
