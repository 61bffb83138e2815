/*
 * Draws each visible series as a filled polygon from its points down to the value axis crossing
 * line. The main axis is always a category axis, so points sit at positions 1..DataCount. Data
 * positions come from the _xPos array that XYChart.DrawChart caches, and each point registers a
 * 5×5 hit rectangle with a DataPoint for tap lookup. Series are filled in order, so later series
 * cover earlier ones where they overlap.
 */
using System;
using System.Drawing;

namespace Renvaren.Controls.CompactChart
{
    public class AreaChart : XYChart
    {
		#region Construction

        protected internal AreaChart(CompactChart parent): base(parent)
        {
        }

		#endregion

		#region Common X chart drawing

        /// <summary>
        /// Only the main axis is changed: it becomes a category axis, so data indexes map to even
        /// steps instead of X values.
        /// </summary>
        protected override Axis CreateAxis(AxisType axisType)
        {
            Axis axis = base.CreateAxis(axisType);
            if (axisType == AxisType.Main)
            {
                axis.IsCategoryAxis = true;
            }
            return axis;
        }

        protected override void PrepareIndependentSeries(SeriesCollection seriesCollection)
        {
            // With no X series name, the point count is the longest visible series and
            // Series.Default stands in as the independent series. With a name, the named series
            // sets the count; SeriesCollection throws IndexOutOfRangeException if the name is not
            // found.
            string name = XSeriesName;

            
            if ( name.Length == 0 )
            {
                DataCount = 0;
                foreach (Series series in seriesCollection)
                {
                    if (series.IsVisible)
                    {
                        if (series.Count > DataCount)
                        {
                            DataCount = series.Count;
                        }
                    }
                }
                IndependentSeries = Series.Default;
            }
            else
            {
                IndependentSeries = seriesCollection[name];
                DataCount = IndependentSeries.Count;
            }

            // Caches DataCount values of the independent series for the drawing that follows.
            IndependentSeries.CacheValues(0, DataCount, false);
        }

        public override void DrawSeries(Graphics graphics, Axis primary, Axis secondary)
        {
			// "this" is reference graphics; either primary or secondary may be null

			Series series;
			Axis validAxis;
			Color color;
			Pen pen = Utility.GetPen(Color.Black);
			Brush brush;

            Point[] points = new Point[DataCount + 2];
			int primaryPos = primary.CrossingPosition;
			// Without a secondary axis, secondary series would share the primary crossing
			// position.
			int secondaryPos = secondary == null ? primaryPos : secondary.CrossingPosition;

            for (int j = 0; j < VisibleCount; j++)
            {
                series = VisibleSeries[j];

                int count = Math.Min(series.Count, DataCount);
                if (count == 0)
                {
                    continue;
                }
                // The point array is reused while consecutive series have the same count, and
                // reallocated otherwise.
                if (points.Length != count + 2)
                {
                    points = new Point[count + 2];
                }

                int pos;
                if (series.IsSecondary)
                {
                    validAxis = secondary ?? primary;
                    pos = secondaryPos;
                }
                else
                {
                    validAxis = primary;
                    pos = primaryPos;
                }

                // The last two polygon points drop from the last and first data positions onto the
                // crossing line, closing the area. With 3 horizontal points the order is p0, p1,
                // p2, (x2, pos), (x0, pos).
                if (Vertical)
                {
                    points[count].X = pos;
                    points[count + 1].X = pos;
                    points[count].Y = _xPos[count - 1];
                    points[count + 1].Y = _xPos[0];
                }
                else
                {
                    points[count].Y = pos;
                    points[count + 1].Y = pos;
                    points[count].X = _xPos[count - 1];
                    points[count + 1].X = _xPos[0];
                }

                color = series.Color;
                brush = Utility.GetBrush(color);

                for (int i = 0; i < count; i++)
                {
                    int x, y;
                    if (Vertical)
                    {
                        y = _xPos[i];
                        x = validAxis.GetPosition(series.GetCachedValue(i));
                    }
                    else
                    {
                        x = _xPos[i];
                        y = validAxis.GetPosition(series.GetCachedValue(i));
                    }
                    // A 5×5 hit rectangle centred on the point lets a tap find this series and
                    // index.
                    AddRectangle(x - 2, y - 2, 5, 5, new DataPoint(series, i));

                    points[i].X = x;
                    points[i].Y = y;
                }

                // Fills the area in the series colour, then outlines it in black, including the
                // baseline edge.
                graphics.FillPolygon(brush, points);
                graphics.DrawPolygon(pen, points);
            } 
            
 		}
		#endregion
    }
}
