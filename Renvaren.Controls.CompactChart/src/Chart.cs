/*
 * Base for each chart kind. It gathers the visible series, caches their values against an
 * independent series that fixes how many items are drawn, and keeps screen rectangles that map
 * taps back to data. PrepareChart resets this per-draw state: it clears the rectangles, sets
 * DataCount from the series named by XSeriesName, numbers each visible series through VisibleIndex
 * and caches its values. During drawing, rectangles are registered with AddRectangle, and
 * GetDataAt later finds the data under a point. Property changes go out through PropertyChanged so
 * the owning control can redraw.
 */
using System;
using System.Drawing;

namespace Renvaren.Controls.CompactChart
{
    /// <summary>
    /// Basic class of the single Chart (Line, Pie, Bar etc)
    /// </summary>
    public abstract class Chart
    {
        #region Variables and Properties
        private const int _LegendMarkerWidth = 8;
        private const int _LegendMarkerMinOffset = 2;
        private const int _LegendMarkerMinSize = 12;

        /// <summary>
        /// Size and location of the chart IN draw
        /// </summary>
        protected Rectangle ChartArea = Rectangle.Empty;

        /// <summary>
        /// Reference to the parent chart control
        /// </summary>
        protected readonly CompactChart Parent;

        // series that gives us independent axis (pie on all values, bar on labels etc)
        protected Series IndependentSeries = null;

        // count of Series that are visible
        protected Series[] VisibleSeries = null;
        protected int VisibleCount = 0;

        protected int DataCount = 0;

        /// <summary>
        /// Hit rectangle with inclusive edges: AddRectangle(10, 0, 5, 5, d) covers x from 10 to 15
        /// and y from 0 to 5.
        /// </summary>
        internal struct ActiveRectangle
        {
            public int X1;
            public int X2;
            public int Y1;
            public int Y2;

            public object Data;
        }
        /// <summary>
        /// Kept sorted by X1 so that GetDataAt can stop early; PrepareChart clears it at the start
        /// of each draw.
        /// </summary>
        private System.Collections.ArrayList _activeRegions = new System.Collections.ArrayList();

        // used when we draw chart to communicate with the parent chart (if we need to redraw etc)
        public event EventHandler PropertyChanged = null;
        #endregion

        // constructor - set Parent
        protected Chart(CompactChart parent)
        {
            Parent = parent;
        }

        protected void AddRectangle(int x, int y, int width, int height, object data)
        {
            ActiveRectangle rect = new ActiveRectangle();

            rect.X1 = x;
            rect.X2 = x + width;
            rect.Y1 = y;
            rect.Y2 = y + height;
            rect.Data = data;

            // Inserts before the first region that starts further right, so regions with equal X1
            // stay in the order they were added.
            for (int i = 0; i < _activeRegions.Count; i++)
            {

                if (((ActiveRectangle)_activeRegions[i]).X1 > x)
                {
                    _activeRegions.Insert(i, rect);
                    return;
                }
            }

            _activeRegions.Add(rect);
        }

        protected void AddRectangle(Rectangle rectangle, object data)
        {
            AddRectangle(rectangle.X, rectangle.Y, rectangle.Width, rectangle.Height, data);
        }
        protected object GetDataAt(int x, int y)
        {
            {
                ActiveRectangle rect;
                // Regions are scanned in X1 order, and once one starts right of x, none after it
                // can contain x. Reaching the bounds test means X1 <= x, so only X2 and the y
                // range are checked. With regions at X1 = 0, 10 and 20 and a tap at x = 12, the
                // first of the first two that contains the point wins; otherwise the scan stops at
                // 20 and returns null.
                for (int i = 0; i < _activeRegions.Count; i++)
                {
                    rect = (ActiveRectangle)_activeRegions[i];
                    if (rect.X1 > x)
                    {
                        return null;
                    }
                    if (rect.X2 >= x && rect.Y1 <= y && y <= rect.Y2)
                    {
                        return rect.Data;
                    }
                }
            }

            return null;
        }

        #region Public only methods

        /// <summary>
        /// Draws chart itself
        /// </summary>
        /// <param name="graphics">graphics which should we use to draw the Chart</param>
        /// <param name="series">SeriesCollection which should we draw</param>
        /// <param name="chartArea">where should we draw chart</param>
        public abstract void DrawChart(Graphics graphics, SeriesCollection series, Rectangle chartArea);

        /// <summary>
        /// Draws legend of the chart
        /// </summary>
        /// <param name="graphics">graphics which should we use to draw the Chart</param>
        /// <param name="series">SeriesCollection which should we draw</param>
        /// <param name="chartArea">where should we draw legend</param>
        public abstract Rectangle DrawLegend(Graphics graphics, SeriesCollection series, Rectangle chartArea);


        /// <summary>
        /// Gets text to display for current position of tap
        /// </summary>
        /// <param name="x">x position of tap</param>
        /// <param name="y">y position of tap</param>
        /// <returns>text that we should display</returns>
        public abstract string GetDisplayText(int x, int y);

        /// <summary>
        /// Gets series on which we clicked
        /// </summary>
        /// <param name="x">x position of event</param>
        /// <param name="y">y position of event</param>
        /// <returns>Series on which we clicked</returns>
        public abstract Series GetClickSeries(int x, int y);

        /// <summary>
        /// Gets index of clicked series event
        /// </summary>
        /// <param name="x">x position of event</param>
        /// <param name="y">y position of event</param>
        /// <returns></returns>
        public abstract int GetClickIndex(int x, int y);

        private string _independentName = "";
        /// <summary>
        /// Gets or sets the Name of Series that should let us the Category for chart
        /// </summary>
        public string XSeriesName
        {
            get 
            {
                return _independentName; 
            }
            // Raises PropertyChanged on every set, even when the name is unchanged; null is stored
            // as an empty string.
            set
            {
                if (value == null)
                    value = "";

                _independentName = value;
                OnPropertyChanged(EventArgs.Empty);
            }
        }

        private bool ShouldSerializeXSeriesName()
        {
            return (_independentName.Length > 0);
        }
        #endregion

        #region Protected only methods
        /// <summary>
        /// Determines if we can draw chart (SeriesCollection is not empty and visible seriess are more then 0)
        /// </summary>
        /// <param name="seriesCollection">SeriesCollection which should we draw</param>
        /// <param name="chartArea">where should we draw chart</param>
        /// <returns>True if we can draw Chart - false else</returns>
        protected bool PrepareChart(SeriesCollection seriesCollection, Rectangle chartArea)
        {
            int cnt = seriesCollection.Count;

            // An empty collection returns false at once, before the area, hit regions or visible
            // list are updated.
            if (cnt < 1)
                return false;

            ChartArea = chartArea;

            _activeRegions.Clear();

            // Must run before the series loop, because PrepareSeries caps each cache at the
            // DataCount set here.
            PrepareIndependentSeries(seriesCollection);

            VisibleCount = 0;

            // The array only grows, so slots at VisibleCount and beyond can hold series from an
            // earlier draw; readers must stop at VisibleCount.
            if (VisibleSeries == null || VisibleSeries.Length < cnt)
                VisibleSeries = new Series[cnt];

            for (int i = 0; i < cnt; i++)
            {
                Series s = seriesCollection[i];
                if (s.IsVisible)
                {
                    // Hidden series are left out of the numbering, so if the first series is
                    // hidden, the second gets VisibleIndex 0 and the first default colour.
                    s.VisibleIndex = VisibleCount;
                    // set basic properties (Minimum, Maximum, Changed)
                    PrepareSeries(s);

                    VisibleSeries[VisibleCount++] = s;
                }
            }

            // Nothing is drawn when there is no visible series or no items, and with no
            // independent series found DataCount is 0.
            return VisibleCount > 0 && DataCount > 0;
        }

        /// <summary>
        /// Prepares Series for possible draw (caluclte maximum value, total sum etc)
        /// </summary>
        /// <param name="seriesCollection">SeriesCollection which should we prepare for draw</param>
        protected virtual void PrepareIndependentSeries(SeriesCollection seriesCollection)
        {
            // An empty name keeps whatever series an earlier call found.
            if (_independentName.Length > 0)
                IndependentSeries = seriesCollection[_independentName];

            if (IndependentSeries != null)
            {
                DataCount = IndependentSeries.Count;
                IndependentSeries.CacheValues(0, DataCount, false);
            }
            else
            {
                DataCount = 0;
            }
        }

        /// <summary>
        /// Main Preparation method of Series(calculates Minimum, Maximum values)
        /// </summary>
        /// <param name="series"></param>
        protected virtual void PrepareSeries(Series series)
        {
            // Caches at most DataCount values: with DataCount 10, a series of 6 values caches 6,
            // and a series of 12 is cut to 10.
            series.CacheValues(0, Math.Min(DataCount, series.Count), false);
        }

        protected virtual void OnPropertyChanged(EventArgs e)
        {
            if(PropertyChanged != null)
                PropertyChanged(this, e);
        }
        #endregion

        #region Protected legend layout
        /// <summary>
        /// Virtual so a derived chart can change these legend sizes; the defaults are 8, 2 and 12.
        /// </summary>
        protected virtual int LegendMarkerWidth
        {
            get
            { return _LegendMarkerWidth; }
        }
        protected virtual int LegendMarkerMinOffset
        {
            get
            { return _LegendMarkerMinOffset; }
        }
        protected virtual int LegendMarkerMinSize
        {
            get
            { return _LegendMarkerMinSize; }
        }
        #endregion

    }
}
