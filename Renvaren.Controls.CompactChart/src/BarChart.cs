/*
 * Draws grouped bar charts. The main axis is a category axis with bars between grid lines, and
 * each visible series gets one bar per category, side by side. Without an independent series, the
 * category count is taken from the longest visible series. Each bar is filled, optionally
 * outlined, and registered with its series and index, so a click maps back to the data point.
 */
using System;
using System.Windows.Forms;
using System.Drawing;


namespace Renvaren.Controls.CompactChart
{
    public class BarChart : XYChart
    {
        bool _DrawBorders;

        #region ctor
        protected internal BarChart(CompactChart parent) : base(parent)
        {

        }
        #endregion

        #region public members

        public bool DrawBorders
        {
            get { return _DrawBorders; }
            set
            {
                if (_DrawBorders != value)
                {
                    _DrawBorders = value;
                    OnPropertyChanged(EventArgs.Empty);
                }
            }
        }



        #endregion

        #region protected and internal members

        protected override bool ShouldDisplayZero { get { return false; } }

        /// <summary>
        /// CrossBetween adds half a unit at each end of the main axis, giving each category a full
        /// slot centred on its value.
        /// </summary>
        protected override Axis CreateAxis(AxisType axisType)
        {
            Axis axis = base.CreateAxis(axisType);
            if (axisType == AxisType.Main)
            {
                axis.IsCategoryAxis = true;
                axis.CrossBetween = true;
            }
            return axis;
        }

        protected override void PrepareIndependentSeries(SeriesCollection seriesCollection)
        {
            base.PrepareIndependentSeries(seriesCollection);
            // Without an independent series, the category count is the longest visible series:
            // series of 3 and 5 values give 5 categories.
            if (IndependentSeries == null || IndependentSeries == Series.Default)
            {
                DataCount = 0;
                foreach (Series series in seriesCollection)
                {
                    if (series.IsVisible && series.Count > DataCount)
                        DataCount = series.Count;
                }

                IndependentSeries = Series.Default;
            }
        }

        public override void DrawSeries(System.Drawing.Graphics graphics, Axis primary, Axis secondary)
        {
            Series s;
            Pen p = Utility.GetPen(Color.Black);
            int visibleCount = VisibleCount;
            int seriesOffset, height, nX, deltaX, barWidth, nY;
            bool drawBorders = DrawBorders;

            // Each category slot is split into visibleCount + 1 bar widths, leaving one width of
            // gap. A 60-pixel unit and 3 series give 15-pixel bars; the first starts 30 - 7 = 23
            // pixels before the category position and each series sits 15 pixels further on.
            seriesOffset = -MainAxis.UnitWidth / 2;
            barWidth = MainAxis.UnitWidth / (visibleCount + 1);
            deltaX = barWidth / 2;
            // A negative unit width makes the offsets run the other way, so the width is made
            // positive and the first offset moved back one bar to keep rectangle sizes positive.
            if (barWidth < 0)
            {
                deltaX += barWidth;
                barWidth = -barWidth;
            }

            for (int i = 0; i < visibleCount; i++)
            {
                s = VisibleSeries[i];
                // A series shorter than DataCount draws only its own values.
                int barCount = Math.Min(s.Count, DataCount);
                if (barCount == 0)
                    continue;

                Axis axis = s.IsSecondary ? secondary ?? primary : primary;
                int cross = axis.GetPosition(axis.CrossingValue);

                Brush b = Utility.GetBrush(s.Color);
                for (int k = 0; k < barCount; k++)
                {
                    if (s.SelectedIndex != k)
                        b = Utility.GetBrush(s.Color);
                    else
                        b = Utility.GetBrush(s.SelectedColor);

                    nX = _xPos[k] + deltaX + seriesOffset;
                    double val = s.GetCachedValue(k);
                    nY = axis.GetPosition(val);
                    // Bars grow from the crossing line to the value in either direction; the
                    // smaller coordinate becomes the origin, so the height is never negative.
                    if (nY < cross)
                    {
                        height = (cross - nY);
                    }
                    else
                    {
                        height = (nY - cross);
                        nY = cross;
                    }

                    int x, y, dx, dy;
                    // A Vertical chart swaps coordinates, so bars run horizontally.
                    if (Vertical)
                    {
                        x = nY;
                        y = nX;
                        dy = barWidth;
                        dx = height;
                    }
                    else
                    {
                        x = nX;
                        y = nY;
                        dx = barWidth;
                        dy = height;
                    }

                    graphics.FillRectangle(b, x, y, dx, dy);
                    if (drawBorders)
                        graphics.DrawRectangle(p, x, y, dx, dy);

                    AddRectangle(x, y, dx, dy, new DataPoint(s, k));
                }

                if (deltaX < 0)
                    deltaX -= barWidth;
                else
                    deltaX += barWidth;

            }
        }

        #endregion
    }
}
