/*
 * Draws a pie chart from the first cached value of each visible series and maps a tap back to the
 * slice under it. DrawChart sums the values, turns them into angles and paints the slices as
 * filled polygons through DrawArc. It stores the centre, the radius and the unsigned sweep of each
 * slice in fields. GetDisplayText and GetClickSeries read those fields, so they answer for the pie
 * as it was last drawn and return empty or null before the first draw. DrawLegend lists the series
 * names in one column along the right edge and returns the area left over for the pie.
 */
using System;
using System.Drawing;

namespace Renvaren.Controls.CompactChart
{
	public class PieChart : Chart 
	{

        #region Constructor

        protected internal PieChart(CompactChart parent): base(parent)
        {
        }
        #endregion
        #region Public Members

        /// <summary>
        /// When true, a black outline is drawn around the full disc and around each slice polygon;
        /// a change raises a property change only if the value actually differs.
        /// </summary>
        private bool _DrawBorders = true;
        public bool DrawBorders
        {
            get
            {
                return _DrawBorders;
            }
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

        #region Pie Chart Drawing

        /// <summary>
        /// Pixels of arc length per polygon vertex in DrawArc; a larger value gives fewer vertices
        /// and a coarser edge.
        /// </summary>
        private const int Smoothness = 2;

        /// <summary>
        /// Centre in control coordinates, set by DrawChart and used by the hit tests.
        /// </summary>
        private Point _center;
        /// <summary>
        /// Radius used for hit testing; DrawChart leaves it one pixel larger than the disc it
        /// paints.
        /// </summary>
        private int _R;
        /// <summary>
        /// Unsigned sweep in radians of each visible series' slice, in VisibleSeries order; empty
        /// until the first draw.
        /// </summary>
        private double[] _arcs = new double[0];

        protected double _StartingRadian = Math.PI / 2.0; // 90 degrees
        /// <summary>
        /// Kept in 0..359 by the StartingAngle setter, which also updates _StartingRadian to match.
        /// </summary>
        private int _StartingAngle = 90; // default start in degrees

        private PieDirection _Direction = PieDirection.Clockwise;
         
        #endregion

        #region Public Properties

        /// <summary>
        /// Finds the slice under the point and returns its series' text for the current row, or an empty
        /// string when nothing has been drawn, the point is outside the radius, or it lies exactly
        /// on the centre (where Acos would divide by zero).
        /// </summary>
        public override string GetDisplayText(int x, int y)
        {
            if (_arcs.Length == 0)
            {
                return "";
            }
            x = x - _center.X;
            y = y - _center.Y;
            double R = Math.Sqrt(x * x + y * y);
            if (R > _R || R == 0)
            {
                return "";
            }
            // Math angle of the point with y pointing up: Acos gives 0..π, and points below the
            // centre (screen y > 0) are mirrored into π..2π.
            double alpha = (y > 0) ? (Math.PI * 2 - Math.Acos(x / R)) : Math.Acos(x / R);
            // Angle from the start line, measured in the drawing direction, so that it can be
            // compared with the running total of slice sweeps.
            double beta = _Direction == PieDirection.Clockwise ? _StartingRadian - alpha : alpha - _StartingRadian;
            if (beta < 0)
            {
                beta += Math.PI * 2;
            }
            double gamma = 0;
            int i = 0;
            // Adds sweeps until the total passes beta, then steps back one. With sweeps {1.0, 2.0}
            // and beta 1.5: the total becomes 1.0, then 3.0, which passes 1.5 at i = 2, so i--
            // selects slice 1. If beta is past every slice, the loop ends at Length and the last
            // slice is chosen.
            for (; i < _arcs.Length; i++)
            {
                if (gamma > beta)
                {
                    break;
                }
                gamma += _arcs[i];
            }
            i--;
            return VisibleSeries[i].GetText(-1);
        }

        /// <summary>
        /// Uses the same angle search as GetDisplayText but returns the series itself, or null in
        /// the same cases where GetDisplayText returns an empty string.
        /// </summary>
        public override Series GetClickSeries(int x, int y)
        {
            if (_arcs.Length == 0)
            {
                return null;
            }
            x = x - _center.X;
            y = y - _center.Y;
            double R = Math.Sqrt(x * x + y * y);
            if (R > _R || R == 0)
            {
                return null;
            }
            double alpha = (y > 0) ? (Math.PI * 2 - Math.Acos(x / R)) : Math.Acos(x / R);
            double beta = _Direction == PieDirection.Clockwise ? _StartingRadian - alpha : alpha - _StartingRadian;
            if (beta < 0)
            {
                beta += Math.PI * 2;
            }
            double gamma = 0;
            int i = 0;
            for (; i < _arcs.Length; i++)
            {
                if (gamma > beta)
                {
                    break;
                }
                gamma += _arcs[i];
            }
            i--;
            return VisibleSeries[i];
        }

        /// <summary>
        /// The current row, whose value each series gives the pie.
        /// </summary>
        public override int GetClickIndex(int x, int y)
        {
            return Parent.Position;
        }

        protected override void PrepareSeries(Series series)
        {
            // Each series is asked to cache a single value; DrawChart and the hit tests only read
            // cached value 0.
            series.CacheValues(-1, 1, true);
        }

        public override void DrawChart(Graphics graphics, SeriesCollection seriesCollection, Rectangle chartArea)
        {
            if (!PrepareChart(seriesCollection, chartArea))
            {
                return;
            }

            
            // Centre relative to the chart area first, so that the half-sizes give the radius; it
            // is moved into control coordinates further down.
            _center = new Point(chartArea.Width / 2, chartArea.Height / 2);
           
            _R = Math.Min(_center.X, _center.Y);  // ok to get circle fit in, even if ugly numbers

			Series series;
			double a;
			double sum = 0, max = 0;
			int pref = 0;

			// Totals the values and remembers the index of the largest one for the full-disc
			// shortcut below.
			for (int j = 0; j < VisibleCount; j++)
			{
				series = VisibleSeries[j];
                a = series.GetCachedValue(0);
				sum += a;
				if (a > max)
				{
					max = a;
					pref = j;
				}
			}

			// A series holding more than a quarter of the total is painted as a whole disc under
			// the other slices, instead of as its own polygon.
			bool preferredOutside = max > sum / 4;
			// Radians per unit of value. Its sign and size come from the integer value of
			// Direction, so the slices together sweep |(int)_Direction|·π radians, and the sign
			// sets which way the angle runs. A zero total gives empty slices.
			double KOEF = sum == 0 ? 0 : (int)_Direction * Math.PI / sum;

            _center.Offset(chartArea.X, chartArea.Y);

			Graphics g = graphics;
			
            double alpha = _StartingRadian;
            double beta = _StartingRadian;
			bool bDrawLine = DrawBorders;

			Series s;
			Brush brush;
			Pen pen = Utility.GetPen(Color.Black);

			// The disc uses the selected colour when the series has any selected index; later
			// slices are painted over it, and whatever is left uncovered shows as that series'
			// slice.
			if (preferredOutside)
			{
				s = VisibleSeries[pref];
				if (s.SelectedIndex < 0)
				{
					brush = Utility.GetBrush(s.Color);
				}
				else
				{
					brush = Utility.GetBrush(s.SelectedColor);
				}
                g.FillEllipse(brush, _center.X - _R, _center.Y - _R, 2 * _R, 2 * _R);
				if (bDrawLine) 
				{
                    g.DrawEllipse(pen, _center.X - _R, _center.Y - _R, 2 * _R, 2 * _R);
				}
			}
			else
			{
				// -1 matches no index in the loop below, so every series is drawn as its own
				// slice.
				pref = -1;
			}

			
			// Slices are drawn one pixel wider than the disc so that they cover its edge. Hit
			// tests also use this larger radius.
			_R++;

            _arcs = new double[VisibleCount];

            for (int i = 0; i < VisibleCount; i++)
            {
                s = VisibleSeries[i];

				a = s.GetCachedValue( 0 ) * KOEF;
				beta += a;

				// The largest series already shows through as the disc, so drawing its slice is
				// skipped, but its sweep is still recorded for the hit tests.
				if (i != pref)
				{
					
					if (s.SelectedIndex < 0)
					{
						brush = Utility.GetBrush(s.Color);
					}
					else
					{
						brush = Utility.GetBrush(s.SelectedColor);
					}
					DrawArc(g, brush, pen, _center, _R, alpha, beta, bDrawLine);
				}

				// The sweep is stored without its sign, because the hit tests measure angles from
				// the start line in the drawing direction.
				_arcs[i] = Math.Abs(a);
				alpha = beta;
			}
		}

		/// <summary>
		/// Fills a slice as a polygon with a start point on the circle, evenly spaced points along
		/// the arc, an end point and the centre. Angles are in math orientation, so y offsets are
		/// subtracted for screen coordinates.
		/// </summary>
		protected void DrawArc(Graphics graphics, Brush brush, Pen pen, Point center, int R, double alpha, double beta, bool bDrawLine)
		{
			// radius points
			int dx0 = (int)(R * Math.Cos(alpha));
			int dy0 = (int)(R * Math.Sin(alpha));
			int dx4 = (int)(R * Math.Cos(beta));
			int dy4 = (int)(R * Math.Sin(beta));

			// get smoothness per 1 pixel
			int n = (int)(Math.Abs(R * (beta - alpha))) / Smoothness + 1;
			// n is one vertex per Smoothness pixels of arc, plus one. For R = 50 and a sweep of
			// π/2 the arc is about 78 pixels, so n = 78 / 2 + 1 = 40, giving 39 inner points plus
			// start, end and centre: 42 points in total.
			Point[] points = new Point[n + 2];

			points[0] = new Point(center.X + dx0, center.Y - dy0);

			int i = 1;
			double step = (beta - alpha) / n;
			while (i < n)
			{
				alpha += step;
				int dx = (int)(R * Math.Cos(alpha));
				int dy = (int)(R * Math.Sin(alpha));
				points[i++] = new Point(center.X + dx, center.Y - dy);
			}
			points[i++] = new Point(center.X + dx4, center.Y - dy4);
			// The centre closes the polygon into a wedge; without it the fill would only cover the
			// chord segment.
			points[i] = center;

			graphics.FillPolygon(brush, points);
			if (bDrawLine) 
			{
				graphics.DrawPolygon(pen, points);
			}
		}

		/// <summary>
		/// Lays out one column of colour markers and names, right-aligned and centred vertically,
		/// and returns the chart area narrowed by the column width so the pie is drawn to its left.
		/// </summary>
		public override Rectangle DrawLegend(Graphics graphics, SeriesCollection seriesCollection, Rectangle chartArea)
		{			
			 
			// Legend sizes are given for 96 DPI and scaled by this factor; on a 192 DPI screen
			// each size doubles.
			float dpifac = graphics.DpiX / 96f;

			int markerMaxSize = (int)System.Math.Ceiling(LegendMarkerWidth * dpifac);
			int offset = (int)System.Math.Ceiling(LegendMarkerMinOffset * dpifac);
			int minSize = (int)System.Math.Ceiling(LegendMarkerMinSize * dpifac);

			if (!PrepareChart(seriesCollection, chartArea))
			{
				return chartArea;
			}

			if (VisibleCount == 0) 
			{
				return chartArea;
			}

			string[] text = new string[VisibleCount];
			Size[] sizes = new Size[VisibleCount];
			SizeF sizeF;
			Font font = Parent.Font;
			

			int rowMaxWidth = minSize;
			int i, w, h;

			for (i = 0; i < VisibleCount; i++)
			{
				text[i] = VisibleSeries[i].Name;
				sizeF = graphics.MeasureString(text[i], font);
				w = (int)Math.Ceiling(sizeF.Width);
				h = (int)Math.Ceiling(sizeF.Height);

				if (w > rowMaxWidth) 
				{
					rowMaxWidth = w;
				}

				sizes[i].Width = w;
				sizes[i].Height = h;
			}

			// The column width is the widest name plus minSize, the room reserved for the marker,
			// and is capped at the area width.
			rowMaxWidth += minSize;

			int maxWidth = chartArea.Width;
			if (rowMaxWidth > maxWidth)
			{
				rowMaxWidth = maxWidth;
			}

			// The pie legend always uses one column, so legendWidth below is simply the column
			// width.
			const int numCols = 1;

			int legendWidth = rowMaxWidth * numCols;

			int numRows = VisibleCount / numCols;
			if (numRows * numCols < VisibleCount)
			{
				numRows++;
			}

			int[] rowHeights = new int[numRows];

			int heightOfRows = 0;
			int rowMaxHeight = minSize;
			int rowHeight;
			int j, row;
			for (j = 0; j < VisibleCount; j++) 
			{
				row = j / numCols;
				h = sizes[j].Height;

				if (rowMaxHeight < h) 
				{
					rowMaxHeight = h;
				}

				// A row ends at its last column or at the last series; its height is the tallest
				// text in it, but never less than minSize.
				if (j == VisibleCount - 1 || j % numCols == numCols - 1) 
				{
					rowHeights[row] = rowMaxHeight;
					heightOfRows += rowMaxHeight;
					rowMaxHeight = minSize;
				}
			} 

			int maxHeight = chartArea.Height;
			if (heightOfRows > maxHeight)
			{
				heightOfRows = maxHeight;
			}

			// The column is flush with the right edge, and the block of rows is centred
			// vertically, capped at the area height.
			int left = chartArea.Left + (maxWidth - legendWidth);
			int top = chartArea.Top + (maxHeight - heightOfRows) / 2;

			int rowTop = top;
			rowMaxHeight = minSize;


            int colLeft;
			int col, currentIndex;
			for (row = 0; row < numRows; row++) 
			{
				rowHeight = rowHeights[row];

				for (col = 0; col < numCols; col++) 
				{
					currentIndex = row * numCols + col;
					if (currentIndex >= VisibleCount) break;

					colLeft = left + rowMaxWidth * col;
		            h = sizes[currentIndex].Height;

		            // The marker is centred in a row taller than itself, with at least 2 pixels of
		            // gap from the row top.
		            var centerOffset = Math.Max(2, (rowHeight - markerMaxSize) / 2);
		            var markerOffset = Math.Max(0, (markerMaxSize - rowHeight) / 2);
		            graphics.FillRectangle(Utility.GetBrush(VisibleSeries[currentIndex].Color), colLeft + 2, rowTop + centerOffset, markerMaxSize, markerMaxSize);
		            graphics.DrawRectangle(Utility.GetPen(Color.Black), colLeft + 2, rowTop + centerOffset, markerMaxSize, markerMaxSize);

		            // Text starts minSize to the right of the column edge, past the marker, and
		            // sits at the top of the row.
		            graphics.DrawString(text[currentIndex], font, Utility.GetBrush(Color.Black), colLeft + minSize, rowTop);
                }
				rowTop += rowHeights[row];
				if (rowTop > maxHeight) break;
			} 

			// Returns the area minus the legend column, so the caller draws the pie in the space
			// to its left.
			chartArea.Width -= legendWidth;
			return chartArea;
		}
        #endregion

		#region Starting angle calculation

        public int StartingAngle
        {
            get
            {
                return _StartingAngle;
            }
            set
            {
                // Reduces any input to 0..359: -90 % 360 is -90, and adding 360 gives 270; 450
                // becomes 90.
                value = value % 360;
                if (value < 0)
                {
                    value += 360;
                }
                if (_StartingAngle != value)
                {
                    _StartingAngle = value;
                    _StartingRadian = (double)value * Math.PI / 180.0d;
                    OnPropertyChanged(EventArgs.Empty);
                }
            }
        }

		/// Gets or sets the direction in which the pie chart will be drawn
		public PieDirection Direction
		{
			get
			{
				return _Direction;
			}
			set
			{
				if (_Direction != value)
				{
					_Direction = value;
					
					OnPropertyChanged(EventArgs.Empty);
				}
			}
		}

		/// Determines whether this object should be serialized (by InitializeComponent)
		private bool ShouldSerializeDirection()
		{
			return _Direction != PieDirection.Clockwise;
		}

        #endregion
    }
}
