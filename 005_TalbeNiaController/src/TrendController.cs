/*
 * Runs the trend-graph part of the main window. It creates chart panes docked in the main frame
 * and keeps them in a list keyed by view number. The ribbon's trend tools act on whichever trend
 * pane was created or activated last. Values reach a chart in one of two ways: the user selects
 * gadget entities while add mode is on, or a saved file is loaded. A saved key with no entity yet
 * waits in the view's pending-key list until the display service reports the entity. A popup
 * gallery mirrors the current chart's entities and pending keys, and Reset disables the graph
 * tools when the last chart goes away.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

using TalbeNia.Shared;
using TalbeNia.Service;
using TalbeNia.View;
using Infragistics.Shared;
using Infragistics.Win.UltraWinDock;
using Infragistics.Win.UltraWinToolbars;
using Infragistics.Win;
using System.Diagnostics;


namespace TalbeNia.Controller
{
    public class TrendController
    {
        /// <summary>
        /// Owns the ribbon manager and dock manager that every tool and pane below is taken from or
        /// added to.
        /// </summary>
        private MainFrame _mainFrame;
        /// <summary>
        /// The trend pane that every graph tool acts on, through SelectedTrendView. It starts null
        /// and is set when a chart is created or a pane tagged "TrendPane" is activated.
        /// </summary>
        private DockableControlPane _lastSelectedPane = null;
        /// <summary>
        /// Views keyed by their Number. The SortedList returns values in ascending number order,
        /// which GenerateViewNumber relies on to find the lowest free number.
        /// </summary>
        private SortedList<int, ITrendView> _trendViewList = new SortedList<int, ITrendView>();

        //tools for trend graph
        private ButtonTool _uiApplyBoundaryButton;
        private ButtonTool _uiNewTrendButton;
        private ButtonTool _uiAddItemButton;
        private ButtonTool _uiDeleteItemButton;
        private PopupGalleryTool _uiSelectedItemsGallery;

        private StateButtonTool _autoZoomButton;
        private TextBoxTool _zoomTopBox;
        private TextBoxTool _zoomBottomBox;
        private ButtonTool _accumulateTimeButton;
        private ComboBoxTool _periodComboBox;

        public SortedList<int, ITrendView> TrendListViews
        {
            get
            {
                return _trendViewList;
            }
        }

        public PopupGalleryTool UiSelectedItemsGallery
        {
            get
            {
                return _uiSelectedItemsGallery;
            }
        }

        /// <summary>
        /// True while the Add Value button is toggled on and gadget entities can be selected for
        /// the current chart.
        /// </summary>
        private Boolean _isAddMode = false;

        /// <summary>
        /// The typed zoom bounds. NaN means no valid number has been entered; the exit-edit
        /// handlers set them, and applyBoundary_ToolClick reads them.
        /// </summary>
        private double _zoomTop = double.NaN;
        private double _zoomBottom = double.NaN;

        /// <summary>
        /// Looks up each ribbon tool by key and subscribes to it. Each key must exist with the
        /// matching tool type; otherwise the `as` cast gives null and the subscription that follows
        /// throws.
        /// </summary>
        public TrendController(MainFrame mainFrame)
        {
            _mainFrame = mainFrame;

            _uiNewTrendButton = _mainFrame._uiRibbonManager.Tools["New Trend"] as ButtonTool;
            _uiAddItemButton = _mainFrame._uiRibbonManager.Tools["Add Value"] as ButtonTool;
            _uiDeleteItemButton = _mainFrame._uiRibbonManager.Tools["TrendDeleteItem"] as ButtonTool;
            _uiSelectedItemsGallery = _mainFrame._uiRibbonManager.Tools["TrendSelectedItems"] as PopupGalleryTool;
            _uiNewTrendButton.ToolClick += new ToolClickEventHandler(_uiNewTrendButton_ToolClick);
            _uiAddItemButton.ToolClick += new ToolClickEventHandler(_uiAddItemButton_ToolClick);
            _uiDeleteItemButton.ToolClick += new ToolClickEventHandler(_uiDeleteItemButton_ToolClick);
            _uiSelectedItemsGallery.GalleryToolItemClick += new GalleryToolItemEventHandler(_uiSelectedItemsGallery_GalleryToolItemClick);

            // Besides the tools, the controller listens for ribbon tab changes, pane activation
            // and new gadget entities from the display service. The last of these is what
            // completes the pending keys that were loaded from a file.
            _mainFrame._uiRibbonManager.BeforeRibbonTabSelected += new BeforeRibbonTabSelectedEventHandler(_uiRibbonManager_BeforeRibbonTabSelected);
            _mainFrame._ultraDockManager.PaneActivate += new ControlPaneEventHandler(_ultraDockManager_PaneActivate);
            ServiceManager.DisplayService.GadgetEntityAdded += new EventHandler<GagetEntityEventArgs>(DisplayService_GagetValueEntityAdded);

            //tools for trend graph
            _autoZoomButton = _mainFrame._uiRibbonManager.Tools["AutoZoom"] as StateButtonTool;
            _autoZoomButton.ToolClick += new ToolClickEventHandler(autoZoomButton_ToolClick);

            _zoomTopBox = _mainFrame._uiRibbonManager.Tools["ZoomTop"] as TextBoxTool;
            _zoomTopBox.AfterToolExitEditMode +=new AfterToolExitEditModeEventHandler(zoomTopBox_AfterToolExitEditMode);

            _zoomBottomBox = _mainFrame._uiRibbonManager.Tools["ZoomBottom"] as TextBoxTool;
            _zoomBottomBox.AfterToolExitEditMode += new AfterToolExitEditModeEventHandler(zoomBottomBox_AfterToolExitEditMode);

            _uiApplyBoundaryButton = _mainFrame._uiRibbonManager.Tools["ApplyBoundary"] as ButtonTool;
            _uiApplyBoundaryButton.ToolClick += new ToolClickEventHandler(applyBoundary_ToolClick);
            // Apply Boundary stays disabled until a chart exists or a valid pair of bounds has
            // been typed.
            _uiApplyBoundaryButton.SharedProps.Enabled = false;

            _accumulateTimeButton = _mainFrame._uiRibbonManager.Tools["AccumulateTime"] as ButtonTool;
            _accumulateTimeButton.ToolClick += new ToolClickEventHandler(accumulateTimeButton_ToolClick);

            _periodComboBox = _mainFrame._uiRibbonManager.Tools["Period"] as ComboBoxTool;
            _periodComboBox.ToolValueChanged += new ToolEventHandler(periodComboBox_ToolValueChanged);
        }

        /// <summary>
        /// Closes every chart and empties the list. It then disables the graph tools through Reset
        /// and re-enables New Trend only when a project is open.
        /// </summary>
        public void ClearTrendViews()
        {
            if (TrendListViews != null && TrendListViews.Count > 0 )
            {
                foreach (ITrendView tView in TrendListViews.Values)
                {
                    UiSelectedItemsGallery.Items.Clear();
                    tView.closeView();
                }
                TrendListViews.Clear();
            }
            Reset();
            if (ServiceManager.CurrentProject != null)
                _uiNewTrendButton.SharedProps.Enabled = true;
        }

        /// <summary>
        /// Writes the current views, keyed by number, to the given file through the serializer.
        /// </summary>
        public void Serialize(String filePath)
        {
            TrendControllerSerializer serializer = new TrendControllerSerializer();
            serializer.Serialize(this._trendViewList, filePath);
        }

        /// <summary>
        /// Rebuilds charts from a file. For each saved view it calls the New Trend handler, which
        /// creates a pane and makes it SelectedTrendView, so the keys that follow land on that new
        /// chart. The handler does not read its sender or event arguments, so passing nulls is
        /// accepted.
        /// </summary>
        public void Deserialize(String filePath)
        {
            try{
            this._trendViewList.Clear();

            Reset();

            TrendControllerSerializer deserializer = new TrendControllerSerializer();
            deserializer.Deserialize(filePath);

            foreach (TrendViewSerializeInfo tInfo in deserializer.TrendViews)
            {
                _uiNewTrendButton_ToolClick(null, null);
                
                foreach (DisplayKeySerializeInfo kInfo in tInfo.GadgetKey )
                {
                        DisplayKEY displayKey = new DisplayKEY(kInfo.Address, kInfo.ProtocolID);
                        GadgetEntity entity = TalbeNia.Service.ServiceManager.DisplayService.GetGadgetEntity(displayKey);

                        // A saved key with no live entity yet (its unit not received) waits on the
                        // chart until DisplayService_GagetValueEntityAdded adds its entity.
                        if (entity != null)
                        {
                            this.SelectedTrendView.GadgetEntities.Add(entity);
                        }
                        else
                        {
                            this.SelectedTrendView.KeysOfNotGeneratedGadgetEntity.Add(displayKey);
                        }

                        // Rebuilding after each key keeps the gallery in step with the chart being
                        // filled, including pending keys that raise no gallery event here.
                        GenerateGalleryToolItems(this.SelectedTrendView);
                }
            }
            // Runs once after all views exist, so the New Trend button reflects the final count.
            UpdateOnGraphCount();
            }
            catch{}
        }

        #region make treeview pane
        /// <summary>
        /// Requires a trend pane to have been created or activated first; _lastSelectedPane starts
        /// null.
        /// </summary>
        private ITrendView SelectedTrendView
        {
            get
            {
                return _lastSelectedPane.Control as ITrendView;
            }
        }

        /// <summary>
        /// Clears the gallery and refills it from one view. Entities come first, then pending keys,
        /// so each item's colour follows its position in that order.
        /// </summary>
        private void GenerateGalleryToolItems(ITrendView view)
        {
            NotificationCollection<GadgetEntity> thisCollection = view.GadgetEntities;

            this._uiSelectedItemsGallery.Items.Clear();

            foreach (GadgetEntity thisEntity in thisCollection)
            {
                this.MakeGalleryItem(thisEntity);
            }

            foreach (DisplayKEY key in view.KeysOfNotGeneratedGadgetEntity)
            {
                this.MakeGalleryItem(key);
            }
        }

        

        /// <summary>
        /// The colour index is the gallery count before the add. For example, the third item gets
        /// colours 2. An item whose key (the entity's FullName) is already present is not added a
        /// second time.
        /// </summary>
        private void MakeGalleryItem(GadgetEntity thisEntity)
        {
            GalleryToolItem galleryItem = new GalleryToolItem(thisEntity.FullName, thisEntity.FullName);
            galleryItem.Tag = thisEntity;
            galleryItem.Settings.Appearance.BackColor = ColorContainer.GetColor(_uiSelectedItemsGallery.Items.Count, false);
            galleryItem.Settings.Appearance.BackColor2 = ColorContainer.GetColor(_uiSelectedItemsGallery.Items.Count, true);

            if (!this._uiSelectedItemsGallery.Items.Exists(galleryItem.Key) )
            {
                this._uiSelectedItemsGallery.Items.Add(galleryItem);
            }
        }

        /// <summary>
        /// Pending keys get a placeholder string Tag instead of an entity. The `as GadgetEntity`
        /// checks elsewhere therefore see null for these items.
        /// </summary>
        private void MakeGalleryItem(DisplayKEY key)
        {
            GalleryToolItem galleryItem = new GalleryToolItem(key.ToString(), key.ToString());
            galleryItem.Tag = "NotGenerated";
            galleryItem.Settings.Appearance.BackColor = ColorContainer.GetColor(_uiSelectedItemsGallery.Items.Count, false);
            galleryItem.Settings.Appearance.BackColor2 = ColorContainer.GetColor(_uiSelectedItemsGallery.Items.Count,true);

            if (!this._uiSelectedItemsGallery.Items.Exists(galleryItem.Key))
            {
                this._uiSelectedItemsGallery.Items.Add(galleryItem);
            }
        }

        /// <summary>
        /// Returns the lowest positive number not in use. It walks the sorted views from 1 and
        /// stops at the first gap. For example, numbers {1,2,4} give 3, {1,2} give 3, and an empty
        /// list gives 1.
        /// </summary>
        private int GenerateViewNumber()
        {
            int number = 1;
            foreach (ITrendView view in _trendViewList.Values)
            {
                if (view.Number == number)
                {
                    number++;
                }
                else
                {
                    break;
                }
            }
            return number;
        }


        #region Make TrendPane

        /// <summary>
        /// Subscribes to the new view's collections before the pane exists, so entities added later
        /// (while loading, selecting or completing a key) can reach the gallery.
        /// </summary>
        private DockableControlPane GenerateTrendPane()
        {
            ITrendView trendView = GenerateTrendView();
            trendView.GadgetEntities.ItemChanged += new EventHandler<NotificationCollectionItemChangedEventArgs<GadgetEntity>>(GadgetEntities_ItemChanged);
            trendView.KeysOfNotGeneratedGadgetEntity.ItemChanged += new EventHandler<NotificationCollectionItemChangedEventArgs<DisplayKEY>>(KeysOfNotGeneratedGadgetEntity_ItemChanged);

           
            DockableControlPane controlPane = new DockableControlPane(trendView.Name);

            // PaneActivate looks for this tag to tell trend panes apart from other docked panes.
            controlPane.Tag = "TrendPane";

            
            controlPane.Control = trendView as Control;
            controlPane.Text = trendView.Name;
            controlPane.Settings.AllowClose = DefaultableBoolean.True;

            // Closing the pane is seen through its property-change event rather than a dedicated
            // close event.
            controlPane.SubObjectPropChanged += new SubObjectPropChangeEventHandler(dockableControlPane_SubObjectPropChanged);

            return controlPane;
        }

        /// <summary>
        /// A change to the Visible property is treated as the pane being closed. The view is
        /// dropped from the list by its number, and the panel is removed from the frame.
        /// </summary>
        private void dockableControlPane_SubObjectPropChanged(PropChangeInfo propChange)
        {
            if (propChange.PropId is PropertyIds)
            {
                if ((PropertyIds)propChange.PropId == PropertyIds.Visible)
                {
                    DockableControlPane pane = (DockableControlPane)propChange.Source;
                    _trendViewList.Remove((pane.Control as ITrendView).Number);
                    _mainFrame.RemovePanel(pane);
                    _uiNewTrendButton.SharedProps.Enabled = true;
                    _uiDeleteItemButton.SharedProps.Enabled = false;

                    // When the last chart goes, the frame's layout is reset while keeping the
                    // current pane active. After the reset, the pane with the same key is looked
                    // up in ControlPanes and activated.
                    if (_trendViewList.Count == 0)
                    {
                        if (_mainFrame._ultraDockManager.ActivePane != null)
                        {
                            DockableControlPane tempPane = this._mainFrame._ultraDockManager.ActivePane;
                            tempPane.Activate();

                            InfragisticsLayoutManager.Reset(_mainFrame, this);

                            foreach (DockableControlPane ctrlpane in this._mainFrame._ultraDockManager.ControlPanes)
                            {
                                if (ctrlpane.Key.Equals(tempPane.Key))
                                {
                                    ctrlpane.Activate();

                                    break;
                                }
                            }
                        }

                        Reset();

                        //zoom을 초기화
                        _zoomTopBox.Text = "";
                        _zoomBottomBox.Text = "";
                        // Setting the text raises no exit-edit event, so the bounds are cleared here.
                        _zoomTop = double.NaN;
                        _zoomBottom = double.NaN;
                        _periodComboBox.Text = "";
                    }
                }
            }
            
        }

        private void KeysOfNotGeneratedGadgetEntity_ItemChanged(object sender, NotificationCollectionItemChangedEventArgs<DisplayKEY> e)
        {
        }

        /// <summary>
        /// Only changes to the chart currently shown touch the gallery, because the gallery mirrors
        /// only that chart. Of all change types, only additions produce an item.
        /// </summary>
        private void GadgetEntities_ItemChanged(object sender, NotificationCollectionItemChangedEventArgs<GadgetEntity> e)
        {
            if (sender != SelectedTrendView.GadgetEntities) return;

            switch (e.ChangeType)
            {
                case ChangeType.Added:
                    this.MakeGalleryItem(e.ChangedItem);
                    break;
                case ChangeType.Replaced:
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// The view is registered in the list here, before its pane is docked. This way the number
        /// is taken as soon as it is handed out, and the title is the localized graph title
        /// followed by that number.
        /// </summary>
        private ITrendView GenerateTrendView()
        {
            TrendViewUI trendView = new TrendViewUI();
            trendView.Dock = DockStyle.Fill;
            trendView.Number = GenerateViewNumber();
            trendView.Name = LocalText.GetInstance().GetAppText("MenuGraph_Title") + " " + trendView.Number.ToString();

            this._trendViewList.Add(trendView.Number, trendView);

            return trendView;
        }

        /// <summary>
        /// Four charts disable New Trend. The button is re-enabled here only when no chart is left,
        /// communication is not connected, and a project is open. Other paths, such as closing a
        /// pane or ClearTrendViews, enable it directly.
        /// </summary>
        public void UpdateOnGraphCount()
        {
            if (_trendViewList.Count == 4)
            {
                _uiNewTrendButton.SharedProps.Enabled = false;
            }
            else if (this._trendViewList.Count == 0 && ServiceManager.CommunicationService.Status != CommunicationStatus.Connected && ServiceManager.CurrentProject != null)
            {
                _uiNewTrendButton.SharedProps.Enabled = true;
            }
        }

        #endregion

        #endregion

        /// <summary>
        /// Leaves add mode fully: flag, caption, image, and the display service's selectable state.
        /// </summary>
        private void ResetSelectionMode()
        {
            _isAddMode = false;
            _uiAddItemButton.SharedProps.Caption = LocalText.GetInstance().GetAppText("MenuGraph_Graph_Add");
            _uiAddItemButton.SharedProps.AppearancesLarge.Appearance.Image = View.Properties.Resources.AddItem_Trend;

            ServiceManager.DisplayService.ResetGadgetEntitySelectable();
        }

        private void _uiNewTrendButton_ToolClick(object sender, ToolClickEventArgs e)
        {
            DockableControlPane controlPane = GenerateTrendPane();
            _mainFrame.AddPanel(controlPane, DockedLocation.DockedLeft);
            controlPane.Activate();

            // Set explicitly so that SelectedTrendView points at the new chart right away, which
            // Deserialize depends on.
            _lastSelectedPane = controlPane;
            UpdateOnGraphCount();
            // Reset disables the graph tools, so they are turned back on when the first chart
            // appears.
            if (_trendViewList.Count == 1)
            {
                _uiApplyBoundaryButton.SharedProps.Enabled = true;
                _uiAddItemButton.SharedProps.Enabled = true;
                _uiSelectedItemsGallery.SharedProps.Enabled = true;
                _autoZoomButton.SharedProps.Enabled = true;
                _zoomTopBox.SharedProps.Enabled = true;
                _zoomBottomBox.SharedProps.Enabled = true;
                _accumulateTimeButton.SharedProps.Enabled = true;
                _periodComboBox.SharedProps.Enabled = true;
            }
        }

        /// <summary>
        /// Toggles add mode. On entry it collects the entities already on any chart and hands them
        /// to the display service along with a selection setting. Entities the user then selects or
        /// deselects come back through GadgetEntitySelectChanged.
        /// </summary>
        private void _uiAddItemButton_ToolClick(object sender, ToolClickEventArgs e)
        {
            if (!this._isAddMode)
            {
                List<GadgetEntity> selectedEntities = new List<GadgetEntity>();
                foreach (ITrendView view in _trendViewList.Values)
                {
                    foreach (GadgetEntity thisEntity in view.GadgetEntities)
                    {
                        selectedEntities.Add(thisEntity);
                    }
                }

                ServiceManager.DisplayService.SetGadgetEntitySelectable(1, selectedEntities);

                _isAddMode = true;
                _uiAddItemButton.SharedProps.Caption = LocalText.GetInstance().GetAppText("MenuGraph_View_FinishAdding");
                
            }
            else
            {
                ResetSelectionMode();
            }
        }

        /// <summary>
        /// Removes the selected gallery item and the entity held in its Tag from the current chart.
        /// Delete is disabled again afterwards, until another gallery item is clicked.
        /// </summary>
        private void _uiDeleteItemButton_ToolClick(object sender, ToolClickEventArgs e)
        {
            if (_uiSelectedItemsGallery.SelectedItem != null)
            {
                GadgetEntity thisEntity = _uiSelectedItemsGallery.SelectedItem.Tag as GadgetEntity;
                _uiSelectedItemsGallery.Items.Remove(_uiSelectedItemsGallery.SelectedItem);
                this.SelectedTrendView.GadgetEntities.Remove(thisEntity);

                if (_uiSelectedItemsGallery.Items.Count == 0)
                {
                    _uiDeleteItemButton.SharedProps.Enabled = false;
                }

                _uiDeleteItemButton.SharedProps.Enabled = false;
            }
        }

        /// <summary>
        /// A click that leaves a selected key enables Delete. An empty key clears the gallery and
        /// disables Delete.
        /// </summary>
        private void _uiSelectedItemsGallery_GalleryToolItemClick(object sender, GalleryToolItemEventArgs e)
        {
            if (_uiSelectedItemsGallery.SelectedItemKey != "")
            {
                _uiDeleteItemButton.SharedProps.Enabled = true;
            }
            else
            {
                _uiSelectedItemsGallery.Items.Clear();
                _uiDeleteItemButton.SharedProps.Enabled = false;
            }
        }

        /// <summary>
        /// Puts the graph tools in their no-chart state and leaves add mode. New Trend is not
        /// touched here; callers decide that.
        /// </summary>
        private void Reset()
        {
            _uiSelectedItemsGallery.Items.Clear();

            _uiApplyBoundaryButton.SharedProps.Enabled = false;
            _uiDeleteItemButton.SharedProps.Enabled = false;
            _uiAddItemButton.SharedProps.Enabled = false;
            _uiSelectedItemsGallery.SharedProps.Enabled = false;
            _autoZoomButton.SharedProps.Enabled = false;
            _zoomTopBox.SharedProps.Enabled = false;
            _zoomBottomBox.SharedProps.Enabled = false;
            _accumulateTimeButton.SharedProps.Enabled = false;
            _periodComboBox.SharedProps.Enabled = false;

            ResetSelectionMode();
        }

        /// <summary>
        /// Removes the last selected chart and its panel. When no chart is left, Reset disables the
        /// graph tools.
        /// </summary>
        private void deleteTrendButton_ToolClick(object sender, ToolClickEventArgs e)
        {
            _trendViewList.Remove((this._lastSelectedPane.Control as ITrendView).Number);
            _mainFrame.RemovePanel(_lastSelectedPane);
            _uiNewTrendButton.SharedProps.Enabled = true;

            if (_trendViewList.Count == 0)
            {
                Reset();
            }
        }

        /// <summary>
        /// Only trend panes change which chart the tools act on. Activating any other pane keeps
        /// _lastSelectedPane, so the tools keep targeting the last chart. In that case only Delete
        /// is disabled, when nothing in the gallery is selected.
        /// </summary>
        private void _ultraDockManager_PaneActivate(object sender, ControlPaneEventArgs e)
        {
            Debug.WriteLine(e.Pane.Tag as String);

            if (e.Pane.Tag as String == "TrendPane")
            {
                _lastSelectedPane = e.Pane;

                ITrendView view = _lastSelectedPane.Control as ITrendView;
                // The gallery is rebuilt for the newly active chart, because it holds only one
                // chart's items at a time.
                GenerateGalleryToolItems(view);
            }
            else
            {
                if (this._uiSelectedItemsGallery.SelectedItemKey == "" || this._uiSelectedItemsGallery.SelectedItemKey == null)
                {
                    _uiDeleteItemButton.SharedProps.Enabled = false;
                }

            }
        }

        private void accumulateTimeButton_ToolClick(object sender, Infragistics.Win.UltraWinToolbars.ToolClickEventArgs e)
        {
            // Passes 0 to the view's time-length setting.
            this.SelectedTrendView.SetTimeLength(0);
        }

        private void periodComboBox_ToolValueChanged(object sender, Infragistics.Win.UltraWinToolbars.ToolEventArgs e)
        {
            // Each period item's DataValue must be a boxed int. The cast below throws for any
            // other type.
            ComboBoxTool periodComboBox = e.Tool as ComboBoxTool;

            if (periodComboBox.SelectedItem as ValueListItem != null)
            {
                int timeLength = (int)(periodComboBox.SelectedItem as ValueListItem).DataValue;
                this.SelectedTrendView.SetTimeLength(timeLength);
            }
        }

        private void autoZoomButton_ToolClick(object sender, ToolClickEventArgs e)
        {
            // Passes NaN for both bounds, the same value the zoom fields use for "unset".
            this.SelectedTrendView.Zoom(double.NaN, double.NaN);
        }

        private void applyBoundary_ToolClick(object sender, ToolClickEventArgs e)
        {


            // Comparisons with NaN are false, so an unset bound does not trigger this warning. The
            // view receives the bottom bound first, then the top.
            if (_zoomBottom > _zoomTop)
            {
                MessageBox.Show("Max Range value is less than the Min Range value.", "Warning", MessageBoxButtons.OK);
            }
            else
            {
                try
                {
                    this.SelectedTrendView.Zoom(_zoomBottom, _zoomTop);
                }
                catch (Exception)
                {
                }
            }
        }

        /// <summary>
        /// Parses the bottom bound when editing ends. An empty text clears it. If the top is
        /// already set, a number is checked against the top and enables Apply Boundary when it is
        /// lower. Text that does not parse clears both the text and the value.
        /// </summary>
        private void zoomBottomBox_AfterToolExitEditMode(object sender, AfterToolExitEditModeEventArgs e)
        {
            TextBoxTool textTool = e.Tool as TextBoxTool;

            if (textTool.Text == "" || textTool.Text == null)
            {
                _uiApplyBoundaryButton.SharedProps.Enabled = false;
                _zoomBottom = double.NaN;
            }
            else if (_zoomTop.ToString() != "" && !double.IsNaN(_zoomTop) && Double.TryParse(textTool.Text, out _zoomBottom))
            {
                if (_zoomTop <= _zoomBottom)
                {
                    MessageBox.Show("Max Range Value Should be greater than Min Range value.", "Warning", MessageBoxButtons.OK);
                    textTool.Text = "";
                }
                else
                {
                    _uiApplyBoundaryButton.SharedProps.Enabled = true;
                }
            }
            else if (!Double.TryParse(textTool.Text, out _zoomBottom))
            {
                _uiApplyBoundaryButton.SharedProps.Enabled = false;
                _zoomBottom = double.NaN;
                MessageBox.Show(LocalText.GetInstance().GetAppText("MenuGraph_InputOnlyNumber"));
                textTool.Text = "";
            }
        }

        /// <summary>
        /// Mirrors the bottom-box handler for the top bound. Trace with bottom 10: text "50"
        /// enables Apply Boundary, and text "5" shows the warning and clears the box.
        /// </summary>
        private void zoomTopBox_AfterToolExitEditMode(object sender, AfterToolExitEditModeEventArgs e)
        {
            TextBoxTool textTool = e.Tool as TextBoxTool;
            if (textTool.Text == "" || textTool.Text == null)
            {
                _uiApplyBoundaryButton.SharedProps.Enabled = false;
                _zoomTop = double.NaN;
            }
            else if (_zoomBottom.ToString() != "" && !double.IsNaN(_zoomBottom) && Double.TryParse(textTool.Text, out _zoomTop))
            {
                if (_zoomTop <= _zoomBottom)
                {
                    MessageBox.Show("Set Max Range Value Greater than Min Range value.", "Warning", MessageBoxButtons.OK);
                    textTool.Text = "";
                }
                else
                {
                    _uiApplyBoundaryButton.SharedProps.Enabled = true;
                }
            }
            else if (!Double.TryParse(textTool.Text, out _zoomTop))
            {
                _uiApplyBoundaryButton.SharedProps.Enabled = false;
                _zoomTop = double.NaN;
                MessageBox.Show(LocalText.GetInstance().GetAppText("MenuGraph_InputOnlyNumber"), "Warning", MessageBoxButtons.OK);
                textTool.Text = "";
            }
        }


        /// <summary>
        /// Every new entity gets a selection handler, whether or not any chart is waiting for it.
        /// Its ProtocolID key is matched against each chart's pending keys.
        /// </summary>
        private void DisplayService_GagetValueEntityAdded(object sender, GagetEntityEventArgs e)
        {
            e.Value.SelectChanged += new EventHandler<GagetEntityEventArgs>(GadgetEntitySelectChanged);

            GadgetEntity lookUpEntity = e.Value;
            DisplayKEY lookUpKey = lookUpEntity.ProtocolID;

            foreach (ITrendView view in _trendViewList.Values)
            {
                foreach (DisplayKEY key in view.KeysOfNotGeneratedGadgetEntity)
                {
                    if (key.Equals(lookUpKey))
                    {
                        Debug.WriteLine("BINGO !! " + key.ToString());
                        // The waiting key gives way to its entity, on the chart that held it.
                        view.KeysOfNotGeneratedGadgetEntity.Remove(key);
                        view.GadgetEntities.Add(e.Value);
                        this.MakeGalleryItem(e.Value);
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// A selected entity is added to the current chart, up to six entities. For example, with
        /// five entities already on the chart the sixth is added; the next selection shows the
        /// limit message and is marked as not addable.
        /// </summary>
        private void GadgetEntitySelectChanged(object sender, GagetEntityEventArgs e)
        {
            if (e.Value.Selected)
            {
                if (this.SelectedTrendView.GadgetEntities.Count >= 6)
                {
                    MessageBox.Show(LocalText.GetInstance().GetAppText("MenuGraph_SelectMaxItems"));
                    e.Value.canBeaddToGraph = false;
                    
                }
                else
                {
                    this.SelectedTrendView.GadgetEntities.Add(e.Value);
                    e.Value.canBeaddToGraph = true;
                }
            }
            else
            {
                foreach (ITrendView view in _trendViewList.Values)
                {
                    GadgetEntity foundEntity = null;
                    foreach (GadgetEntity thisEntity in view.GadgetEntities)
                    {
                        if (thisEntity == e.Value)
                        {
                            foundEntity = thisEntity;
                            break;
                        }
                    }

                    if (foundEntity != null)
                    {
                        view.GadgetEntities.Remove(foundEntity);

                        if (view == this.SelectedTrendView)
                        {
                            foreach (GalleryToolItem item in this._uiSelectedItemsGallery.Items)
                            {
                                if (item.Tag != null && item.Tag == (object)foundEntity)
                                {
                                    _uiSelectedItemsGallery.Items.Remove(item);
                                    // Breaking right after Remove keeps the gallery items from
                                    // being enumerated further after the change.
                                    break;
                                }
                            }
                        }
                    }
                }

                if (this._uiSelectedItemsGallery.Items.Count == 0)
                {
                    _uiDeleteItemButton.SharedProps.Enabled = false;
                }
            }
        }

        /// <summary>
        /// Leaving the Trend tab clears the add-mode flag and caption. Unlike ResetSelectionMode,
        /// it leaves the button image and the display service's selectable state unchanged.
        /// </summary>
        void _uiRibbonManager_BeforeRibbonTabSelected(object sender, BeforeRibbonTabSelectedEventArgs e)
        {
            if (e.Tab.Key != "Trend")
            {
                _isAddMode = false;
                _uiAddItemButton.SharedProps.Caption = LocalText.GetInstance().GetAppText("MenuGraph_Graph_Add");
            }
        }
    }
}
