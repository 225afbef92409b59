/*
 * Builds the display screens from a display rule file and routes device data into them. Start
 * clears the frame list and has DisplayRuleParser parse the file. The parser's frame and gadget
 * events, hooked in the constructor, fill _frames, attach gadgets to their parent frames and hold
 * back gadgets that carry a runtime creation condition in _conditions. UpdateDataEntity then
 * pushes each incoming DataEntity to the frames and attaches a held-back gadget once its condition
 * matches the data. Gadget entities are registered with the device unit service before
 * GadgetEntityAdded is raised, and frame menu clicks go either to that service or out through
 * EHSButtonClick.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Xml;
using TalbeNia.Service.EEPROM;
using TalbeNia.Shared;


using TalbeNia.Shared.Gadget;

namespace TalbeNia.Service
{
    /// <summary>
    /// EEPROM , Remote Channel Control Data Gadget , Gadget 
    /// </summary>
    public class DisplayService
    {
        #region Properties

        /// <summary>
        /// Filled by ParserGadgetFrameCreated while a rule file is parsed, and emptied by Start and
        /// Reset; AddContent casts every member to GadgetFrame, while the other loops skip members
        /// of any other type.
        /// </summary>
        private NotificationCollection<FrameBase> _frames = null;
        /// <summary>
        /// Gadget Display Rule  Frame
        /// </summary>
        public NotificationCollection<FrameBase> Frames { get { return _frames; } }

        /// <summary>
        /// Created once in the constructor and reused by every Start; TotalDispFrames reads its
        /// count straight from it.
        /// </summary>
        private DisplayRuleParser _ruleParser = null;

        public int TotalDispFrames
        {
            get { return _ruleParser.TotalDispFrames; }
        }

        #endregion

        #region Event Hanlders

        /// <summary>
        /// GadgetEntityAdded follows each entity registration, DataEntityUpdated follows a
        /// same-channel data update, EHSButtonClick carries menu commands handled by subscribers,
        /// and ServiceStarted or StartFailed report the outcome of Start.
        /// </summary>
        public event EventHandler<GagetEntityEventArgs> GadgetEntityAdded;
        public event EventHandler<DataEntityEventArgs> DataEntityUpdated;
        public event EventHandler<ButtonEventArgs> EHSButtonClick;
        public event EventHandler ServiceStarted;
        public event EventHandler StartFailed;
        #endregion

        /// <summary>
        /// The parser handlers are hooked here, before any Start call, because the parser reports
        /// frames and gadgets through these two events while Parse runs.
        /// </summary>
        public DisplayService()
        {
            //Displayrule  Frame  
            _frames = new NotificationCollection<FrameBase>();
            _ruleParser = new DisplayRuleParser();
            _ruleParser.GadgetFrameCreated +=
                new EventHandler<CreateContentEventArgs<GadgetFrame>>(ParserGadgetFrameCreated);
            _ruleParser.GadgetCreated +=
                new EventHandler<CreateContentEventArgs<GadgetBase>>(ParserGadgetCreated);
        }
 
        #region Service methods

        /// <summary>
        ///      Frame Display Data  Gadget 
        /// </summary>
        /// <param name="device"></param>
        public void AddContent(DeviceUnit device, bool IsForDMS = false)
        {
            // NAME Gadget
            if (IsForDMS == true)
            {
                // In DMS mode only the frame with this fixed ID receives the device; the hard cast
                // relies on every member being a GadgetFrame, as those added by
                // ParserGadgetFrameCreated are.
                foreach (var frame in _frames)
                {

                    GadgetFrame thisFrame = (GadgetFrame)frame;
                    if (thisFrame.ID == "ID_7D82808A-DEFF-483C-90BB-A1E1CEEEA9C9")
                        thisFrame.AddContent(device, IsForDMS);

                }
            }
            else
            {
                foreach (var frame in _frames)
                {
                    GadgetFrame thisFrame = (GadgetFrame)frame;
                    thisFrame.AddContent(device, IsForDMS);
                }
            }
        }

        /// <summary>
        ///      Gadget Event Handler
        /// </summary>
        /// <param name="sender" />
        /// <param name="e" />
        private void ParserGadgetCreated(object sender, CreateContentEventArgs<GadgetBase> e)
        {
            // A gadget with no runtime creation condition goes straight into its parent frame; a
            // gadget with one is only stored, and UpdateDataEntity attaches it once incoming data
            // satisfies the condition.
            if (e.Content.RuntimeCreationCondition == null)
            {
                e.Content.ParentFrame.ChildGadgets.Add(e.Content);

                // Gadget  Generated Entity Registration Action
                foreach (GadgetEntity entity in e.Content.GadgetEntities)
                    newGadget_GadgetEntityAdded(this, new GagetEntityEventArgs(entity));

                // Entities the gadget already holds were registered by the loop above; this
                // subscription catches the ones it adds later.
                e.Content.GadgetValueEntityAdded += new EventHandler<GagetEntityEventArgs>(newGadget_GadgetEntityAdded);
            }
            else
            {
                // The condition stays in _conditions after it later matches; neither Start nor
                // Reset clears this list.
                _conditions.Add(e.Content.RuntimeCreationCondition);
            }
        }

        /// <summary>
        ///     Gadget Frame Event Handler
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ParserGadgetFrameCreated(object sender, CreateContentEventArgs<GadgetFrame> e)
        {
            // The frame is kept whatever the connection state is; only its menu handling depends
            // on the state.
            _frames.Add(e.Content);

            // While the communication service is Connected or DisConnected, the frame's menu bar,
            // if any, is disabled and no click handler is attached.
            if (ServiceManager.CommunicationService.Status == CommunicationStatus.Connected ||
                ServiceManager.CommunicationService.Status == CommunicationStatus.DisConnected)
            {
                if (e.Content.Menu != null)
                    e.Content.Menu.DisableMenuBar();
            }
            else
            {
                //  MenuItemClick , DisplayService HandlerFrameMenuItemClicked().
                e.Content.MenuItemClicked += new EventHandler<StringEventArgs>(HandlerFrameMenuItemClicked);
            }
        }


        /// <summary>
        ///  MenuItemClicked Event Handler
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void HandlerFrameMenuItemClicked(object sender, StringEventArgs e)
        {
            // Commands are matched by exact string. Update, install-option and clear-history
            // commands call the device unit service directly, while SD card, export and import
            // commands are passed on as EHSButtonClick with the matching EHSEvents value. An
            // unmatched string does nothing, and the EHS commands are dropped when nobody
            // subscribes.
            switch (e.Message)
            {
                case "UpdateAllLtFsv":
                    ServiceManager.DeviceUnitService.UpdateAllHLtFsv();
                    break;

                case "UpdateAllHtFsv":
                    ServiceManager.DeviceUnitService.UpdateAllHtFsv();
                    break;

                case "UpdateAllMonoFsv":
                    ServiceManager.DeviceUnitService.UpdateAllMonoFsv();
                    break;
                case "UpdateAllTdmFsv":
                    ServiceManager.DeviceUnitService.UpdateAllTdmFsv();
                    break;

                case "UpdateSDcardFsv":
                    if (EHSButtonClick != null) EHSButtonClick(this, new ButtonEventArgs(EHSEvents.UpdateSDcardFsv));
                    break;

                case "UpdateSDcardTDMFsv":
                    if (EHSButtonClick != null) EHSButtonClick(this, new ButtonEventArgs(EHSEvents.UpdateSDcardTDMFsv));
                    break;

                case "UpdateInstallOption":
                    ServiceManager.DeviceUnitService.UpdateInstallationOption();
                    break;

                case "ClearErrorHistory":
                    ServiceManager.DeviceUnitService.ClearErrorHistory();
                    break;

                case "ClearErrorHistoryForDiffuser":
                    ServiceManager.DeviceUnitService.ClearErrorHistoryForDiffuser();
                    break;

                case "ExportAllLtFsv":
                     if (EHSButtonClick != null) EHSButtonClick(this, new ButtonEventArgs(EHSEvents.ExportAllLtFsv));
                     break;

                case "ExportAllHtFsv":
                     if (EHSButtonClick != null) EHSButtonClick(this, new ButtonEventArgs(EHSEvents.ExportAllHtFsv));
                     break;

                case "ExportAllMonoFsv":
                    if (EHSButtonClick != null) EHSButtonClick(this, new ButtonEventArgs(EHSEvents.ExportAllMonoFsv));
                    break;

                case "ExportAllTdmFsv":
                    if (EHSButtonClick != null) EHSButtonClick(this, new ButtonEventArgs(EHSEvents.ExportAllTdmFsv));
                    break;

                case "ImportAllLtFsv":
                     if (EHSButtonClick != null) EHSButtonClick(this, new ButtonEventArgs(EHSEvents.ImportAllLtFsv));
                     break;

                case "ImportAllHtFsv":
                     if (EHSButtonClick != null) EHSButtonClick(this, new ButtonEventArgs(EHSEvents.ImportAllHtFsv));
                     break;

                case "ImportAllMonoFsv":
                     if (EHSButtonClick != null) EHSButtonClick(this, new ButtonEventArgs(EHSEvents.ImportAllMonoFsv));
                     break;
            
                case "ImportAllTdmFsv":
                     if (EHSButtonClick != null) EHSButtonClick(this, new ButtonEventArgs(EHSEvents.ImportAllTdmFsv));
                     break;
            
            }
        }


        #endregion

        #region private(dependents)

        /// <summary>
        ///       DataEntity Updating
        /// </summary>
        /// <param name="thisData"></param>
        public void UpdateDataEntity(DataEntity thisData)
        {
            // With no selected control unit, the data is dropped: no frame update, no condition
            // check and no DataEntityUpdated.
            if (ServiceManager.ControlLayerService.SelectedControlUnit == null) return;

            // Channel   .
            if (ServiceManager.ControlLayerService.SelectedControlUnit.Address.Channel == thisData.NSenderAddress.Channel)
            {
                // Same-channel data goes to each GadgetFrame; members of other types are skipped.
                foreach (FrameBase frame in _frames)
                {
                    GadgetFrame thisFrame = frame as GadgetFrame;
                    if (thisFrame != null)
                    {
                        thisFrame.UpdateDataEntity(thisData);
                    }

                }

                // CreationCondition   Gadget  .
                for (int i = _conditions.Count - 1; 0 <= i; --i)
                {
                    // The list is walked from the end. A matching condition is not removed, so it
                    // is evaluated again for later data, and the check below skips its gadget
                    // whenever the parent frame already holds a gadget whose DeviceAddress equals
                    // the sender's key.
                    if (_conditions[i].Evaluate(thisData))
                    {
                        TalbeNia.Shared.Gadget.GadgetBase newGadget = _conditions[i].Gadget;

                        // CreationCondition   Gadget   Gadget   Frame  
                        bool IsAdded = false;
                        // Example: data from a sender whose NSenderAddress.Key is K satisfies a
                        // condition; if any child of the gadget's parent frame has DeviceAddress
                        // K, IsAdded becomes true and the gadget is skipped, otherwise it is
                        // appended and its entities are registered.
                        for (int k = 0; k < newGadget.ParentFrame.ChildGadgets.Count; ++k)
                            if (newGadget.ParentFrame.ChildGadgets[k].DeviceAddress == thisData.NSenderAddress.Key)
                                IsAdded = true;

                        if (IsAdded == true)
                            continue;

                        newGadget.ParentFrame.ChildGadgets.Add(newGadget);
                        foreach (GadgetEntity entity in newGadget.GadgetEntities)
                            newGadget_GadgetEntityAdded(this, new GagetEntityEventArgs(entity));
                        // Entities the gadget already held are registered by the loop above; this
                        // subscription covers those it adds afterwards.
                        newGadget.GadgetValueEntityAdded += new EventHandler<TalbeNia.Shared.GagetEntityEventArgs>(this.newGadget_GadgetEntityAdded);
                    }
                }

                // Raised only for same-channel data, after the frames have received the entity and
                // any conditional gadgets have been attached.
                if (DataEntityUpdated != null) DataEntityUpdated(this, new DataEntityEventArgs(thisData));
            }
            //EX)Indoor Unit No.
            else
            {
                // Data from another channel is forwarded only when its ID contains one of these
                // unit-count names, and only to the frame with the fixed ID; DataEntityUpdated is
                // not raised for it.
                if (thisData.ID.Contains("VAR_No_Indoor_Unit") || thisData.ID.Contains("VAR_No_Outdoor_Unit"))
                {
                    foreach (FrameBase frame in _frames)
                    {
                        GadgetFrame thisFrame = frame as GadgetFrame;
                        if (thisFrame != null)
                        {
                            if (thisFrame.ID == "ID_7D82808A-DEFF-483C-90BB-A1E1CEEEA9C9")
                                thisFrame.UpdateDataEntity(thisData);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Communciation Service
        /// </summary>
        public GadgetEntity GetGadgetEntity(DisplayKEY key)
        {

            // Frames and their gadgets are searched in list order, and the first non-null entity a
            // gadget reports as found is returned. With no such match, the result is the out value
            // left by the last GetValueEntity call, which is null when no gadget was visited.
            GadgetEntity value = null;


            foreach (TalbeNia.Shared.Gadget.FrameBase Frame in _frames)
            {
                if (Frame is TalbeNia.Shared.Gadget.GadgetFrame)
                {
                    foreach (TalbeNia.Shared.Gadget.GadgetBase gadget in ((TalbeNia.Shared.Gadget.GadgetFrame)Frame).ChildGadgets)
                    {
                        if (gadget.GetValueEntity(key, out value))
                        {
                            if (value != null)
                                return value;
                        }
                    }
                }
            }
            return value;

        }
        /// <summary>
        ///   Values Added   New Generated Entity Registration Action
        /// </summary>
        /// <param name="value"></param>
        public void OnGagetValueEntityAdded(GadgetEntity value)
        {
            // Registration happens before GadgetEntityAdded fires, so subscribers receive an
            // entity the device unit service already holds.
            ServiceManager.DeviceUnitService.RegisterGadgetEntity(value);
            if (GadgetEntityAdded != null) GadgetEntityAdded(this, new GagetEntityEventArgs(value));
        }


        /// <summary>
        ///      Serial  Display Reading/Loading
        /// </summary>
        /// <param name="displayFilePath"></param>
        public bool  Start(string displayFilePath)
        {
            // Old frames are dropped first because the parser's frame event appends to this same
            // collection.
            _frames.Clear();

            // The configured metric is passed along with the path; the parse result decides which
            // event is raised and what Start returns.
            if (_ruleParser.Parse(displayFilePath,
                ServiceManager.ConfigService.CurrentMetric))
            {
                if (ServiceStarted != null) ServiceStarted(this, new EventArgs());
            }
            else
            {
                // Reset stored frames.
                Reset();
                // StartFailed is raised with null event args, so handlers must not read them;
                // frames appended during a partial parse were removed just before.
                if (StartFailed != null) StartFailed(this, null);
                return false;
            }

            return true;

        }

        #endregion
        /// <summary>
        /// Clears the values of every gadget; a reset the user caused (a new control unit) clears
        /// the selectable marks too.
        /// </summary>
        public void ResetDataField(bool isUserDisplayReset)
        {
            // Only children of GadgetFrame members are reset, and the selectable marks are cleared
            // only after every gadget value has been reset.
            foreach (FrameBase frame in _frames)
            {
                GadgetFrame gadgetFrame = frame as GadgetFrame;
                if (gadgetFrame != null)
                {
                    foreach (GadgetBase gadget in gadgetFrame.ChildGadgets)
                    {
                        gadget.ResetDataField();
                    }
                }
            }

            if (isUserDisplayReset)
            {
                ResetGadgetEntitySelectable();
            }
        }

        /// <summary>
        /// Conditions of gadgets whose creation waits for runtime data; ParserGadgetCreated fills
        /// it and UpdateDataEntity evaluates it against each same-channel entity.
        /// </summary>
        List<CreationCondition> _conditions = new List<CreationCondition>();
        /// <summary>
        ///     Reset stored frames
        /// </summary>
        private void Reset()
        {
            // Only the frames are cleared; _conditions and all event subscriptions are left as
            // they are.
            _frames.Clear();
        }


        /// <summary>
        ///      Gadget  Generated  Entity  Registration Action
        /// </summary>
        private void newGadget_GadgetEntityAdded(object sender, GagetEntityEventArgs e)
        {
            // Shared by both entity paths: it is called directly for entities a gadget holds when
            // it is attached, and it is subscribed to GadgetValueEntityAdded for entities added
            // later.
            GadgetEntity value = e.Value;
            OnGagetValueEntityAdded(value);
        }


        /// <summary>
        ///   XML Element
        /// </summary>
        /// <param name="elementList"></param>
        private string GetThisLocaleText(XmlNodeList elementList)
        {
            // The list must be non-empty and its first element must have a child node; otherwise
            // the indexer or FirstChild yields null and a NullReferenceException follows.
            return elementList[0].FirstChild.Value;
        }
        /// <summary>
        ///      Node
        /// </summary>
        /// <param name="node"></param>
        private bool GetIsUse(XmlNode node)
        {
            string result = null;

            // A missing isUse attribute gives false; bool.Parse accepts True or False in any
            // letter case and throws FormatException on other text.
            foreach (XmlAttribute attribute in node.Attributes)
                if (attribute.Name == "isUse")
                    result = attribute.Value;

            return result == null ? false : bool.Parse(result);
        }
        /// <summary>
        ///      Display XML  Buffer
        /// </summary>
        /// <param name="fileName"></param>
        /// <returns></returns>
        private byte[] GetBufferDisplayXml(string fileName)
        {
            // Input File Open
            FileStream fs = new FileStream(fileName, FileMode.Open, FileAccess.Read);

            // Input File Open 
            byte[] buffer = new byte[fs.Length];

            // Buffer Read
            fs.Read(buffer, 0, buffer.Length);
            // The bytes are decoded as UTF-8 only to test for the DisplayRule tags; the method
            // returns raw bytes either way.
            string check = Encoding.UTF8.GetString(buffer);


            // file  XML  .zProject and SaveAs   .encSaveAs   
            if (check.Contains("<DisplayRule") && check.Contains("</DisplayRule>"))
            {
                // File Close
                fs.Close();

                // A file holding both the opening and closing DisplayRule tags is plain rule XML
                // and is returned unchanged; anything else is treated as encrypted and passed
                // through CryptoAES.Decrypt.
                return buffer;
            }

            // .encSaveAs   
            byte[] decryptBuffer = CryptoAES.Decrypt(buffer, "DISPLAY_RULE_KEY_PLACEHOLDER");

            // File Close
            fs.Close();

            return decryptBuffer;
        }


        #region "Synchrornous Parameter Setting Gadget Manage"

        /// <summary>
        /// Collects one device's entities from ColumnTableGadgets marked IsGridExportSeletable; the
        /// unbraced if governs the entity loop, so other gadget types are skipped. Example: for
        /// deviceAddress 5, only those table gadgets' entities whose Address is 5 are returned, in
        /// frame and gadget order, and the list is empty when none match.
        /// </summary>
        internal List<GadgetEntity> GetGadgetEntities(int deviceAddress)
        {
            List<GadgetEntity> gadgetEntities = new List<GadgetEntity>();

            foreach (var frame in _frames)
                if (frame is GadgetFrame)

                    foreach (var gadget in (frame as GadgetFrame).ChildGadgets)
                        if ((gadget is ColumnTableGadget) && (gadget.IsGridExportSeletable == true))


                        
                        foreach (var entity in gadget.GadgetEntities)
                            if (entity.Address == deviceAddress)
                                gadgetEntities.Add(entity);

            return gadgetEntities;
        }

        /// <summary>
        ///      Gadget URI  SecurityLevel  Selectable 
        /// </summary>
        /// <param name="securityClass">The access level of the user.</param>
        /// <param name="selectedEntities">The entities to be limited for that access level.</param>
        public void SetGadgetEntitySelectable(int securityClass, List<GadgetEntity> selectedEntities)
        {
            // Each gadget applies the security class and entity list itself; this method only fans
            // the call out over every GadgetFrame's children.
            foreach (var frame in this._frames)
                if (frame is GadgetFrame)
                    foreach (var gadget in (frame as GadgetFrame).ChildGadgets)
                        gadget.SetGadgetEntitySelectable(securityClass, selectedEntities);
        }

        /// <summary>
        ///      Status Selectable  False 
        /// </summary>
        public void ResetGadgetEntitySelectable()
        {
            // ResetDataField also calls this when the reset came from the user.
            foreach (var frame in this._frames)
                if (frame is GadgetFrame)
                    foreach (var gadget in (frame as GadgetFrame).ChildGadgets)
                        gadget.ResetGadgetEntitySelectable();
        }

        /// <summary>
        ///     Status Selectable  True 
        /// </summary>
        /// <param name="deletingKey"></param>
        public void RestoreSelectedToSelectable(int securityClass, string deletingKey)
        {
            // Fans out to every GadgetFrame child; each gadget matches securityClass and
            // deletingKey itself.
            foreach (var frame in this._frames)
                if (frame is GadgetFrame)
                    foreach (var gadget in (frame as GadgetFrame).ChildGadgets)
                        gadget.RestoreSelectedToSelectable(securityClass, deletingKey);
        }
        #endregion
    }
}
