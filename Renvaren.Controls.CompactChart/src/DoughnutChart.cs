/*
 * Draws one concentric ring per visible series, outermost first, and maps a screen point back to
 * the ring and slice under it. DrawChart records the centre, outer radius, ring thickness and
 * every slice angle in _arcs. GetDisplayText, GetClickSeries and GetClickIndex read those values,
 * so they return empty results until the chart has been drawn once. Angles run from
 * _StartingRadian in the chosen Direction.
 */
using System;
using System.Drawing;

namespace Renvaren.Controls.CompactChart
{
    public class DoughnutChart : PieChart
    {
        Point _center;
        const double twopi = 2 * Math.PI;
        int _R;
        int _deltaR;
        int _HolePercent = 50;

        /// <summary>
        /// Slice angles in radians, stored without sign, indexed by ring and then by data index.
        /// </summary>
        double[,] _arcs = new double[0, 0];

        protected internal DoughnutChart(CompactChart parent): base(parent) { }


        public int HolePercent
        {
            get { return _HolePercent; }
            set
            {
                if (value < 0 || value >= 100)
                    throw new ArgumentOutOfRangeException("value", "Should be 0 - 99");

                if (_HolePercent != value)
                {
                    _HolePercent = value;
                    OnPropertyChanged(EventArgs.Empty);
                }
            }
        }

        public override string GetDisplayText(int x, int y)
        {
            int seriesCount = _arcs.GetLength(0);
            if (seriesCount == 0)
                return "";

            x -= _center.X;
            y -= _center.Y;
            double r = Math.Sqrt(x * x + y * y);


            // Points outside the outer circle or inside the hole hit nothing.
            if (r > _R || r <= _R - seriesCount * _deltaR)
                return "";

            // Rings are counted inward: with _R 100 and _deltaR 25, a distance of 80 is ring 0 and
            // 60 is ring 1.
            int row = (int)((_R - r) / _deltaR);

            // Acos gives 0..π. Screen y grows downward, so points below the centre map to π..2π
            // and the angle runs anticlockwise on screen. It is then measured from the start angle
            // in the drawing direction and wrapped into 0..2π.
            double angle = (y > 0) ? twopi - Math.Acos(x / r) : Math.Acos(x / r);
            double curAngle = (Direction == PieDirection.Clockwise) ? (_StartingRadian - angle) : (angle - _StartingRadian);
            if (curAngle < 0)
                curAngle += twopi;


            double endAngle = 0;
            int i;
            Series s = VisibleSeries[row];
            int count = s.Count;
            // Walks the cumulative slice angles until they pass the point, then steps back one:
            // slices of 1.0, 2.0 and 3.28 with an angle of 1.5 give index 1.
            for (i = 0; i < count; i++)
            {
                if (endAngle > curAngle)
                    break;
                endAngle += _arcs[row, i];
            }
            i--;

            return s.GetText(i);
        }

        /// <summary>
        /// Same hit test as GetDisplayText, returning only the ring's series.
        /// </summary>
        public override Series GetClickSeries(int x, int y)
        {
            int seriesCount = _arcs.GetLength(0);
            if (seriesCount == 0)
                return null;

            x -= _center.X;
            y -= _center.Y;
            double r = Math.Sqrt(x * x + y * y);


            if (r > _R || r <= _R - seriesCount * _deltaR)
                return null;

            int row = (int)((_R - r) / _deltaR);

            double angle = (y > 0) ? twopi - Math.Acos(x / r) : Math.Acos(x / r);
            double curAngle = (Direction == PieDirection.Clockwise) ? (_StartingRadian - angle) : (angle - _StartingRadian);
            if (curAngle < 0)
                curAngle += twopi;

            return VisibleSeries[row];
        }

        /// <summary>
        /// Same hit test as GetDisplayText, returning the slice index, or -1 when nothing is hit.
        /// </summary>
        public override int GetClickIndex(int x, int y)
        {
            int seriesCount = _arcs.GetLength(0);
            if (seriesCount == 0)
                return -1;

            x -= _center.X;
            y -= _center.Y;
            double r = Math.Sqrt(x * x + y * y);


            if (r > _R || r <= _R - seriesCount * _deltaR)
                return -1;

            int row = (int)((_R - r) / _deltaR);

            double angle = (y > 0) ? twopi - Math.Acos(x / r) : Math.Acos(x / r);
            double curAngle = (Direction == PieDirection.Clockwise) ? (_StartingRadian - angle) : (angle - _StartingRadian);
            if (curAngle < 0)
                curAngle += twopi;

            double endAngle = 0;
            int i;
            Series s = VisibleSeries[row];
            int count = s.Count;
            for (i = 0; i < count; i++)
            {
                if (endAngle > curAngle)
                    break;
                endAngle += _arcs[row, i];
            }
            i--;
            return i;
        }


        /// <summary>
        /// Grows DataCount to the longest visible series, which later sizes _arcs, and has each
        /// series cache all its values.
        /// </summary>
        protected override void PrepareSeries(Series series)
        {
            int dataCount = series.Count;
            if (DataCount < dataCount)
                DataCount = dataCount;
            series.CacheValues(0, dataCount, true);
        }


        public override void DrawChart(Graphics graphics, SeriesCollection seriesCollection, Rectangle chartArea)
        {
            if (!PrepareChart(seriesCollection, chartArea))
                return;

            double total;
            double quant;
            Series pie;

            // The outer radius is half the smaller side. With R 100, a 50% hole and 2 series, the
            // rings are 25 pixels thick, running 100 to 75 and 75 to 50.
            _center.X = chartArea.Width / 2;
            _center.Y = chartArea.Height / 2;
            _R = Math.Min(_center.X, _center.Y);

            _center.Offset(chartArea.X, chartArea.Y);
            _arcs = new double[VisibleCount, DataCount];

            int r = _R;
            _deltaR = (100 - _HolePercent) * _R / (100 * VisibleCount);

            bool drawBorders = DrawBorders;
            Brush brush;
            Pen pen = Utility.GetPen(Color.Black);
            // Each ring is drawn as full sectors of radius r. The next, smaller ring paints over
            // its centre, and the final hole fill leaves only the outer band visible.
            for (int s = 0; s < VisibleCount; s++)
            {
                pie = VisibleSeries[s];

                total = 0;
                double max = 0;
                int maxIndex = 0;
                int cnt = pie.Count;
                int i;
                double d;
                for (i = 0; i < cnt; i++)
                {
                    d = pie.GetCachedValue(i);
                    total += d;
                    if (d > max)
                    {
                        max = d;
                        maxIndex = i;
                    }
                }

                // A slice larger than a quarter of the total is painted as a full disc first and
                // skipped in the slice loop; the other slices drawn over it leave only its share
                // visible.
                bool bigNumber = max > (total / 4.0);

                // Direction is ±2, so quant turns each value into a signed share of a full turn:
                // values 1 and 3 give π/2 and 3π/2. A zero total gives empty slices.
                quant = total == 0 ? 0 : ((int)Direction * Math.PI) / total;
                double arc = _StartingRadian;
                double cumulativeArc = _StartingRadian;

                if (bigNumber)
                {
                    if (pie.SelectedIndex != maxIndex)
                        brush = Utility.GetBrush(Series.GetColor(maxIndex));
                    else
                        brush = Utility.GetBrush(pie.SelectedColor);

                    graphics.FillEllipse(brush, _center.X - r, _center.Y - r, 2 * r, 2 * r);
                    if (drawBorders)
                        graphics.DrawEllipse(pen, _center.X - r, _center.Y - r, 2 * r, 2 * r);
                }
                else
                {
                    maxIndex = -1;
                }

                for (i = 0; i < cnt; i++)
                {
                    double nextArc = pie.GetCachedValue(i) * quant;
                    cumulativeArc += nextArc;
                    if (i != maxIndex)
                    {
                        if (pie.SelectedIndex != i)
                            brush = Utility.GetBrush(Series.GetColor(i));
                        else
                            brush = Utility.GetBrush(pie.SelectedColor);


                        DrawArc(graphics, brush, pen, _center, r + 1, arc, cumulativeArc, drawBorders);
                    }

                    // Stored without sign so hit testing can add the angles up in either
                    // direction.
                    _arcs[s, i] = Math.Abs(nextArc);

                    arc = cumulativeArc;
                }

                r -= _deltaR;
            }


            // After the loop r is about the hole radius, and the hole is filled with the parent's
            // background colour.
            brush = Utility.GetBrush(Parent.BackColor);
            graphics.FillEllipse(brush, _center.X - r, _center.Y - r, 2 * r, 2 * r);
            if (drawBorders)
                graphics.DrawEllipse(pen, _center.X - r, _center.Y - r, 2 * r, 2 * r);
        }
    }
}
