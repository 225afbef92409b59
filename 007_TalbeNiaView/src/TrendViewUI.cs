/*
 * Draws a live trend chart. Each gadget entity, or each key not yet backed by an entity, that is
 * added to one of the two notification collections gets a chart series named by its full name or
 * by the key's text. Each entity's ValueChanged event then appends a time-stamped point. Numeric
 * values go onto line series whose Y range follows the data. Text, int or bitmap values go onto
 * step-line series, and each of those takes an equal horizontal band of the Y axis, marked by a
 * custom label, with its points drawn at the band's middle. When the Y limits change or a text
 * series comes or goes, every band and label is recomputed from the current axis Minimum and
 * Maximum, so the band layout depends on the limits that numeric updates set.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using TalbeNia.Shared;
using Dundas.Charting.WinControl;
using System.Drawing;
using System.Diagnostics;

namespace TalbeNia.View
{
    public partial class TrendViewUI : UserControl, ITrendView
    {
        #region private member variables

        private Dundas.Charting.WinControl.Chart _uiChart;
        private ContextMenuStrip _contextMenuStrip;

        /// <summary>
        /// Entities that own a series and a ValueChanged subscription here; adding or removing one
        /// drives _gadgetValueEntities_ItemChanged.
        /// </summary>
        private NotificationCollection<GadgetEntity> _gadgetEntities = new NotificationCollection<GadgetEntity>();
        /// <summary>
        /// Keys whose entities don't exist yet; each keeps an empty, reserved series until it is
        /// removed.
        /// </summary>
        private NotificationCollection<DisplayKEY> _keysOfNotGeneratedGadgetEntity = new NotificationCollection<DisplayKEY>();
        /// <summary>
        /// Width of the visible X window in seconds; NaN means points are never trimmed and the X
        /// axis scales itself.
        /// </summary>
        private double _timeLength = Double.NaN;
        /// <summary>
        /// True while AddNumericPoint may move the Y limits; Zoom turns it off for any range and
        /// back on only when both arguments are NaN.
        /// </summary>
        private bool _isYAutoHeight = true;
        /// <summary>
        /// Running lowest and highest numeric values. The starting 0 and 50 are only the
        /// constructor's axis limits and are replaced by the first numeric point.
        /// </summary>
        private double _minYValue = 0.0;
        private double _maxYValue = 50.0;

        /// <summary>
        /// Before the first numeric point, min and max don't come from data. The first value v sets
        /// them to v-5 and v+5, so 20 gives 15..25 and an axis of 13..27.
        /// </summary>
        private bool _wasMinInitialized = false;
        private bool _wasMaxInitialized = false;

        int _number = 0;

        /// <summary>
        /// For each text series, maps every distinct value string to the order in which it was
        /// first seen; that number picks the point's marker colour.
        /// </summary>
        Dictionary<string, Dictionary<string, int>> _nonNumericGadgetValueMap = new Dictionary<string, Dictionary<string, int>>();
        /// <summary>
        /// Text series keys in arrival order; a key's position here decides which band of the Y
        /// axis it gets.
        /// </summary>
        List<string> _nonNumericGadgets = new List<string>();

        private ToolStripMenuItem toolStripMenuItem2;

        #endregion

        #region public properties
        public int Number
        {
            get { return _number; }
            set { _number = value; }
        }

        /// <summary>
        /// Counts every series, including the empty ones reserved for keys.
        /// </summary>
        public int ItemCount
        {
            get { return _uiChart.Series.Count; }
        }

        public NotificationCollection<DisplayKEY> KeysOfNotGeneratedGadgetEntity
        {
            get { return _keysOfNotGeneratedGadgetEntity; }
        }

        public NotificationCollection<GadgetEntity> GadgetEntities
        {
            get { return _gadgetEntities; }
        }
        #endregion

        #region constructors
        public TrendViewUI()
        {
            InitializeComponent();

            // The collection handlers use _uiChart, which InitializeComponent creates, so they are
            // hooked after it.
            _gadgetEntities.ItemChanged += new EventHandler<NotificationCollectionItemChangedEventArgs<GadgetEntity>>(_gadgetValueEntities_ItemChanged);
            _keysOfNotGeneratedGadgetEntity.ItemChanged += new EventHandler<NotificationCollectionItemChangedEventArgs<DisplayKEY>>(_keysOfNotGeneratedGadgetEntity_ItemChanged);

            // The Y axis starts at 0..50 with grid lines and labels every 5 until the first
            // numeric point resizes it.
            _uiChart.ChartAreas[0].AxisY.Minimum = _minYValue;
            _uiChart.ChartAreas[0].AxisY.Maximum = _maxYValue;
            _uiChart.ChartAreas[0].AxisY.MajorGrid.Interval = 5;
            _uiChart.ChartAreas[0].AxisY.LabelStyle.Interval = 5;
            _uiChart.ChartAreas[0].AxisY.MajorTickMark.Enabled = false;
            _uiChart.ChartAreas[0].AxisY.Enabled = AxisEnabled.True;

            _uiChart.ChartAreas[0].AxisX.Interval = 0;
            _uiChart.ChartAreas[0].AxisX.LabelsAutoFit = false;
            // X values are OLE Automation dates, shown as 24-hour clock times; this replaces the
            // designer's "t" format.
            _uiChart.ChartAreas[0].AxisX.LabelStyle.Format = "HH:mm:ss";
            // Disposal unhooks every entity's value event through UnregisterFactor.
            this.Disposed += new EventHandler(TrendViewUI_Disposed);
            _uiChart.Disposed+=new EventHandler(_uiChart_Disposed);
        }

        private void _uiChart_Disposed(object sender, EventArgs e)
        {
            Debug.WriteLine("void _uiChart_Disposed(object sender, EventArgs e)");
        }

        /// <summary>
        /// Only two NaN arguments reset the zoom and return the Y axis to auto-fit. Any other pair,
        /// even one with a single NaN, zooms the view and stops automatic Y limits.
        /// </summary>
        public void Zoom(double minValue, double maxValue)
        {
            if (Double.IsNaN(minValue) && Double.IsNaN(maxValue))
            {
                _isYAutoHeight = true;
                _uiChart.ChartAreas[0].AxisY.View.ZoomReset();
            }
            else
            {
                _isYAutoHeight = false;
                _uiChart.ChartAreas[0].AxisY.View.Zoom(minValue, maxValue);
            }
        }

        /// <summary>
        /// Zero or less keeps the whole history. A value of 60 keeps points no older than 60
        /// seconds before the newest point's time stamp.
        /// </summary>
        public void SetTimeLength(int second)
        {
            if (second <= 0)
            {
                _timeLength = double.NaN;
            }
            else
            {
                _timeLength = second;
            }
        }

        #endregion

        /// <summary>
        /// Unhooking stops the entities from calling into the disposed control; UnregisterFactor
        /// skips the chart work once the chart itself is disposed.
        /// </summary>
        void TrendViewUI_Disposed(object sender, EventArgs e)
        {
            Debug.WriteLine("TrendViewUI_Disposed(object sender, EventArgs e)");
            foreach (GadgetEntity gvg in _gadgetEntities)
            {
                this.UnregisterFactor(gvg);
            }
        }

        /// <summary>
        /// The new series takes its colour from the index of the last series, which is its own
        /// position, and Series.Add's index is returned.
        /// </summary>
        private int AddNewSeries(string seriesKey)
        {
            Dundas.Charting.WinControl.Series ptSeries = new Dundas.Charting.WinControl.Series(seriesKey);
            int rlt = _uiChart.Series.Add(ptSeries);
            ptSeries.Color = ColorContainer.GetColor(_uiChart.Series.Count - 1, false);

            return rlt;
        }

        enum SeriesType
        {
            Line,
            Text
        }

        /// <summary>
        /// Line suits numeric series and StepLine with square markers suits text series; both take
        /// DateTime X values. The Text case also sets the colour from the index of the last series
        /// at the time of the call.
        /// </summary>
        private void SetSeriesStyle(Dundas.Charting.WinControl.Series series, SeriesType seriesType)
        {
            switch (seriesType)
            {
                case SeriesType.Line:
                    series.Type = SeriesChartType.Line;
                    series.XValueType = ChartValueTypes.DateTime;
                    series.ShadowColor = Color.Black;
                    series.ShadowOffset = 2;
                    series.MarkerSize = 5;
                    series.MarkerStep = 1;
                    series.MarkerStyle = MarkerStyle.Circle;
                    series.BorderWidth = 3;
                    series.BorderColor = Color.FromArgb(180, 26, 59, 105);
                    break;

                case SeriesType.Text:
                    series.Type = SeriesChartType.StepLine;
                    series.XValueType = ChartValueTypes.DateTime;
                    series.ShadowColor = Color.Black;
                    series.ShadowOffset = 1;
                    series.MarkerSize = 10;
                    series.MarkerStep = 1;
                    series.MarkerStyle = MarkerStyle.Square;
                    series.BorderWidth = 1;
                    series.Color = ColorContainer.GetColor(_uiChart.Series.Count - 1, false);
                    series.BorderColor = Color.FromArgb(180, 26, 59, 105);
                    break;

                default:
                    Debug.Assert(false, "정의 되지 않은 타입");
                    break;
            }
        }

        /// <summary>
        /// Stops value events first, then drops the series, its value map, its list entry and its
        /// axis label. The remaining text bands are then spread over the axis again: three text
        /// series with a third each become two with half each.
        /// </summary>
        private void UnregisterFactor(GadgetEntity gadgetValueEntity)
        {
            gadgetValueEntity.ValueChanged -= gadgetValueEntity_ValueChanged;

            //Dispose时，先不要销毁
            if (this._uiChart.IsDisposed)
            {

            }
            else
            {
                int index = _uiChart.Series.GetIndex(gadgetValueEntity.FullName);
                _uiChart.Series.RemoveAt(index);

                _nonNumericGadgetValueMap.Remove(gadgetValueEntity.FullName);
                _nonNumericGadgets.Remove(gadgetValueEntity.FullName);

                foreach (CustomLabel c in _uiChart.ChartAreas[0].AxisY.CustomLabels)
                {
                    if (c.Text == gadgetValueEntity.FullName)
                    {
                        _uiChart.ChartAreas[0].AxisY.CustomLabels.Remove(c);

                        break;
                    }
                }

                CalibrateNonNumericSeries();
                CalibrateCustomLabels();
            }
        }

        /// <summary>
        /// When the new text equals the last point's label, that point loses its label and becomes
        /// a small diamond, so a run such as "A","A","B" shows the label "A" only on the second
        /// point.
        /// </summary>
        private void RemovePreviousDuplicatedMarkIfHave(Series thisSeries, string value)
        {
            if (thisSeries.Points.Count > 0)
            {
                DataPoint lastDataPoint = thisSeries.Points[thisSeries.Points.Count - 1];
                if (lastDataPoint.Label == value)
                {
                    lastDataPoint.Label = null;
                    lastDataPoint.MarkerStyle = MarkerStyle.Diamond;
                    lastDataPoint.MarkerSize = 3;
                }
            }
        }

        //원래 yPoint는 들어올 수 없으므로, Custom Label을 표시할 포지션. 
        private void AddNonNumericPoint(DateTime timeStamp, double yPoint, string value, int colorIndex, Series ptSeries)
        {
            // X is the time stamp as an OLE date; Y is the middle of the series' band, not a
            // value.
            DataPoint dp = new DataPoint(timeStamp.ToOADate(), yPoint);
            RemovePreviousDuplicatedMarkIfHave(ptSeries, value);
            // colorIndex is the value's first-seen order, so each distinct text keeps one marker
            // colour.
            dp.MarkerColor = ColorContainer.GetColor(colorIndex, false);
            dp.Label = value;
            dp.ToolTip = value;
            ptSeries.Points.Add(dp);

            // Drops points older than the new time stamp minus the window, then pins the X axis
            // from the oldest point left to that point plus the window. With 60 s and a new point
            // at 10:01:30, points before 10:00:30 go; if 10:00:45 is left oldest, the axis spans
            // 10:00:45 to 10:01:45. The point just added is never older than the limit, so the
            // loop stops at or before it.
            if (!double.IsNaN(_timeLength))
            {
                double limitDate = timeStamp.AddSeconds(_timeLength * -1).ToOADate();
                while (ptSeries.Points[0].XValue < limitDate)
                {
                    ptSeries.Points.RemoveAt(0);
                }

                _uiChart.ChartAreas[0].AxisX.Minimum = ptSeries.Points[0].XValue;
                _uiChart.ChartAreas[0].AxisX.Maximum = DateTime.FromOADate(ptSeries.Points[0].XValue).AddSeconds(_timeLength).ToOADate();
            }
            else
            {
                _uiChart.ChartAreas[0].AxisX.Minimum = double.NaN;
                _uiChart.ChartAreas[0].AxisX.Maximum = double.NaN;
            }
        }

        /// <summary>
        /// Disposing raises Disposed, which unhooks the entities.
        /// </summary>
        public void closeView()
        {
            this.Dispose();
        }


        //리턴 값은 자동 재조정 되었는지 여부
        private bool AddNumericPoint(DateTime timeStamp, double value, Dundas.Charting.WinControl.Series ptSeries)
        {
            // Reports whether auto height moved the Y limits; the caller then recomputes the text
            // bands, which are derived from those limits.
            bool wasRespaced = false;

            #region Min-Max Value update
            if (double.IsNaN(_minYValue))
                _minYValue = value;
            if (double.IsNaN(_maxYValue))
                _maxYValue = value;
            #endregion

            #region Add New Point
            DataPoint dp = new DataPoint(timeStamp.ToOADate(), value);
            dp.ToolTip = value.ToString();

            // Only a value that differs from the previous point gets a label, and the first point
            // always does, so 3, 3, 4 labels the first and third points.
            if ((ptSeries.Points.Count - 1) != -1)
            {
                DataPoint previousDP = ptSeries.Points[ptSeries.Points.Count - 1];
                if (previousDP.YValues[0] != value)
                {
                    dp.Label = value.ToString();
                }
            }
            else
            {
                dp.Label = value.ToString();
            }

            ptSeries.Points.Add(dp);
            #endregion

            #region Y Axis Zoom Handling
            // After the first point, min and max only widen; trimming old points never narrows
            // them.
            if (!_wasMinInitialized)
            {
                _minYValue = value - 5;
                _wasMinInitialized = true;
            }
            else if (value < _minYValue)
                _minYValue = value;

            if (!_wasMaxInitialized)
            {
                _maxYValue = value + 5;
                _wasMaxInitialized = true;
            }
            else if (value > _maxYValue)
                _maxYValue = value;

            // The axis is padded by 2 on each side, so min 15 and max 27 give 13..29. Limits are
            // written and reported only when they differ.
            if (_isYAutoHeight)
            {
                if (_uiChart.ChartAreas[0].AxisY.Maximum != _maxYValue + 2 || _uiChart.ChartAreas[0].AxisY.Minimum != _minYValue - 2)
                {
                    _uiChart.ChartAreas[0].AxisY.Maximum = _maxYValue + 2;
                    _uiChart.ChartAreas[0].AxisY.Minimum = _minYValue - 2;
                    wasRespaced = true;
                }
            }
            #endregion

            #region X Axis Zoom Handling
            // Same window trimming as for text points, using this series' oldest remaining point.
            if (!double.IsNaN(_timeLength))
            {
                double limitDate = timeStamp.AddSeconds(_timeLength * -1).ToOADate();
                while(ptSeries.Points[0].XValue < limitDate)
                {
                    ptSeries.Points.RemoveAt(0);
                }

                _uiChart.ChartAreas[0].AxisX.Minimum = ptSeries.Points[0].XValue;
                _uiChart.ChartAreas[0].AxisX.Maximum = DateTime.FromOADate(ptSeries.Points[0].XValue).AddSeconds(_timeLength).ToOADate();
            }
            else
            {
                _uiChart.ChartAreas[0].AxisX.Minimum = double.NaN;
                _uiChart.ChartAreas[0].AxisX.Maximum = double.NaN;
            }
            #endregion

            // Redraws the chart after the point and axis changes.
            _uiChart.Invalidate();

            return wasRespaced;
        }

        /// <summary>
        /// Gives each custom label, whose text is a series key, its series' current band as
        /// From..To and puts it back at the same index.
        /// </summary>
        private void CalibrateCustomLabels()
        {
            for (int i = 0; i < _uiChart.ChartAreas[0].AxisY.CustomLabels.Count; i++)
            {
                CustomLabel cl = _uiChart.ChartAreas[0].AxisY.CustomLabels[i];
                double top = 0;
                double bottom = 0;
                double yPoint = 0;
                CalculateProperPointForNonNumericItem(cl.Text, out bottom, out top, out yPoint);
                CustomLabel tempCl = _uiChart.ChartAreas[0].AxisY.CustomLabels[i];
                tempCl.From = bottom;
                tempCl.To = top;
                _uiChart.ChartAreas[0].AxisY.CustomLabels.RemoveAt(i);
                _uiChart.ChartAreas[0].AxisY.CustomLabels.Insert(i, tempCl);
            }
        }

        /// <summary>
        /// Splits the axis range equally among the text series in list order. With an axis of
        /// 13..29 and two text series, the height is 8; the second gets bottom 21, top 29 and
        /// yPoint 25.
        /// </summary>
        private void CalculateProperPointForNonNumericItem(string seriesKey, out double bottom, out double top, out double yPoint)
        {
            bottom = 0;
            top = 0;
            yPoint = 0;

            // If the key is not in the list, all three outputs stay 0.
            foreach (string item in _nonNumericGadgets)
            {
                if (item == seriesKey)
                {
                    int nth = _nonNumericGadgets.IndexOf(item);
                    int nthCount = _nonNumericGadgets.Count;

                    double height = (_uiChart.ChartAreas[0].AxisY.Maximum - _uiChart.ChartAreas[0].AxisY.Minimum) / nthCount;
                    bottom = _uiChart.ChartAreas[0].AxisY.Minimum + nth * height;
                    top = bottom + height;
                    yPoint = bottom + (height / 2);
                    return;
                }
            }

            Debug.Assert(false, "적어도 매치 되는 키가 하나 존재 해야 함");
        }

        /// <summary>
        /// Moves every existing point of each text series to the middle of its band after the band
        /// layout changes.
        /// </summary>
        private void CalibrateNonNumericSeries()
        {
            foreach (string item in _nonNumericGadgets)
            {
                Dundas.Charting.WinControl.Series ptSeries = _uiChart.Series[item];
                double top;
                double bottom;
                double yPoint;
                CalculateProperPointForNonNumericItem(item, out bottom, out top, out yPoint);

                foreach (DataPoint dp in ptSeries.Points)
                {
                    dp.YValues[0] = yPoint;
                }
            }
        }

        /// <summary>
        /// Added creates a series named by the full name and plots any current value before
        /// subscribing, so it shows at once. Removed goes through UnregisterFactor, and other
        /// change types throw.
        /// </summary>
        private void _gadgetValueEntities_ItemChanged(object sender, NotificationCollectionItemChangedEventArgs<GadgetEntity> e)
        {
            switch (e.ChangeType)
            {
                case ChangeType.Added:

                    string newKey = e.ChangedItem.FullName;

                    // Series names must be unique; a negative GetIndex means the name is free.
                    Debug.Assert((_uiChart.Series.GetIndex(newKey)) < 0, "동일한 이름(key)를 가진 그래프 진입 불가");
                    this.AddNewSeries(newKey);

                    if(e.ChangedItem.Value != null )
                        gadgetValueEntity_ValueChanged(this, new GagetEntityEventArgs(e.ChangedItem));

                    e.ChangedItem.ValueChanged += gadgetValueEntity_ValueChanged;

                    break;

                case ChangeType.Removed:
                    this.UnregisterFactor(e.ChangedItem);
                    break;

                default:
                    throw new NotImplementedException("Clear and Set are not implemented");
            }
        }

        /// <summary>
        /// This only reserves an empty series under the key's text until the key is removed (its
        /// entity has come).
        /// </summary>
        private void _keysOfNotGeneratedGadgetEntity_ItemChanged(object sender, NotificationCollectionItemChangedEventArgs<DisplayKEY> e)
        {
            // Added reserves an empty series under the key's text; Removed drops it and recolours
            // the rest.
            switch (e.ChangeType)
            {
                case ChangeType.Added:
                    string newKey = e.ChangedItem.ToString();
                    Debug.Assert((_uiChart.Series.GetIndex(newKey)) < 0, "동일한 이름(key)를 가진 그래프 진입 불가");
                    this.AddNewSeries(newKey);
                    break;

                case ChangeType.Removed:
                    // The others take the colours of their new positions, as AddNewSeries gave them.
                    _uiChart.Series.RemoveAt(_uiChart.Series.GetIndex(e.ChangedItem.ToString()));
                    for (int i = 0; i < _uiChart.Series.Count; i++)
                        _uiChart.Series[i].Color = ColorContainer.GetColor(i, false);
                    break;

                default:
                    throw new NotImplementedException("Clear and Set are not implemented");
            }
        }

        private void gadgetValueEntity_ValueChanged(object sender, GagetEntityEventArgs e)
        {
            // Events can still arrive while the control or chart is being disposed, and then
            // nothing is drawn.
            if (this.Disposing || this.IsDisposed)
                return;

            if (e.Value == null || e.Value.Value == null)
                return;

            if (_uiChart.Disposing || _uiChart.IsDisposed)
                return;//因为有带进程安全的保护，所以不需要再加lock


            DateTime timeStamp = e.Value.UpdateTimeStamp;
            string seriesKey = e.Value.FullName;

            // The series was added under this full name before the entity was subscribed.
            int seriesIndex = _uiChart.Series.GetIndex(seriesKey);
            Dundas.Charting.WinControl.Series ptSeries = _uiChart.Series[seriesIndex];

            // A value is plotted as a number only when NumericValue isn't NaN, TextValue isn't
            // empty and the ID lacks "ENUM"; anything else goes to the type checks below.
            if (!double.IsNaN(e.Value.HoldingDataEntity.NumericValue) &&
                !string.IsNullOrEmpty(e.Value.HoldingDataEntity.TextValue) &&
                !e.Value.HoldingDataEntity.ID.Contains("ENUM"))//收到不是string类型，那么新建一个进行trending显示
            {
                // Style is set only for the first point; a series that already has points keeps
                // its style.
                if (ptSeries.Points.Count == 0)
                {
                    SetSeriesStyle(ptSeries, SeriesType.Line);
                }

                double value = e.Value.HoldingDataEntity.NumericValue;
                if (this.AddNumericPoint(timeStamp, value, _uiChart.Series[seriesIndex]))
                {
                    CalibrateNonNumericSeries();
                    CalibrateCustomLabels();
                }

            }
            else if (e.Value.Value.GetType() == typeof(string)
                //数字或条码类型（数字类型不会再条码）
                || e.Value.Value.GetType() == typeof(int)
                ||e.Value.Value.GetType() == typeof(System.Drawing.Bitmap))
            {
                // The first text value fixes a series as text. It registers the value map, adds a band
                // and a placeholder label (1..1), then recalibrates, which gives the real band
                // edges to every text series, old and new.
                if (!_nonNumericGadgetValueMap.ContainsKey(seriesKey))
                {
                    SetSeriesStyle(ptSeries, SeriesType.Text);
                    _nonNumericGadgetValueMap.Add(seriesKey, new Dictionary<string, int>());
                    _nonNumericGadgets.Add(seriesKey);
                    _uiChart.ChartAreas[0].AxisY.CustomLabels.Add(1, 1, seriesKey);

                    CalibrateNonNumericSeries();
                    CalibrateCustomLabels();
                }

                // New distinct strings get the next number, so "OFF","ON","OFF" map to 0, 1, 0.
                string value = e.Value.ToString();
                Dictionary<string, int> mapDicOfKey = _nonNumericGadgetValueMap[e.Value.FullName];
                if (!mapDicOfKey.ContainsKey(value))
                {
                    mapDicOfKey.Add(value, mapDicOfKey.Count);
                }

                double top;
                double bottom;
                double yPoint;
                // The band is computed again on every value because the Y limits may have moved
                // since the last one.
                CalculateProperPointForNonNumericItem(seriesKey, out bottom, out top, out yPoint);

                AddNonNumericPoint(timeStamp, yPoint, value, mapDicOfKey[value], _uiChart.Series[seriesKey]);
            }
            else
            {
                // Value types other than string, int or Bitmap throw.
                throw new ApplicationException("Not defined data type");
            }
        }

        private void _contextMenuStrip_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Every opening is cancelled, so the context menu is never shown.
            e.Cancel = true;
        }
    }
}
