/*
 * Base class for charts with a main axis and one or two value axes. DrawChart fixes the main axis
 * range, picks which value axes the visible series need, and computes automatic ranges. It then
 * draws the axes, registering their rectangles through AddRectangle, caches each data index's
 * screen position in _xPos, and hands off to DrawSeries. Subclasses override DrawSeries and
 * register a DataPoint rectangle for each point. The hit-test methods read those rectangles back
 * through GetDataAt, so they reflect the last draw. DrawLegend puts a grid of legend entries above
 * the chart.
 */
using System;
using System.Drawing;

namespace Renvaren.Controls.CompactChart
{
	public class XYChart : Chart
	{
		protected internal XYChart(CompactChart parent): base(parent)
        {
        }

        #region Public Members
        /// <summary>
        /// Tells CreateAxis which role the new axis fills, so that subclasses can configure one
        /// role differently.
        /// </summary>
        protected enum AxisType
        {
            Main,
            Primary,
            Secondary
        };

        /// <summary>
        /// Every axis forwards its PropertyChanged to the chart's own change notification, so
        /// editing an axis has the same effect as editing a chart property.
        /// </summary>
        protected virtual Axis CreateAxis(AxisType axisType)
        {
            Axis axis = new Axis();
            axis.PropertyChanged += new EventHandler(OnAxisChanged);
            return axis;
        }

        private void OnAxisChanged(object sender, EventArgs e)
        {
            OnPropertyChanged(e);
        }
        
        /// <summary>
        /// Axes are created on first access through CreateAxis, so a subclass's override applies to
        /// all three.
        /// </summary>
        private Axis _MainAxis;
        public Axis MainAxis
        {
            get
            {
                if (_MainAxis == null)
                {
                    _MainAxis = CreateAxis(AxisType.Main);
                }
                return _MainAxis;
            }
        }

        private Axis _PrimaryAxis;
        public Axis PrimaryAxis
        {
            get
            {
                if (_PrimaryAxis == null)
                {
                    _PrimaryAxis = CreateAxis(AxisType.Primary);
                }
                return _PrimaryAxis;
            }
        }

        private Axis _SecondaryAxis;
        public Axis SecondaryAxis
        {
            get
            {
                if (_SecondaryAxis == null)
                {
                    _SecondaryAxis = CreateAxis(AxisType.Secondary);
                }
                return _SecondaryAxis;
            }
        }

        /// <summary>
        /// Over an axis this returns the axis value at the tap along that axis's direction; over a
        /// data point it returns the point's series text; elsewhere it returns an empty string.
        /// </summary>
        public override string GetDisplayText(int x, int y)
        {
            object obj = GetDataAt(x, y);
            Axis axis = obj as Axis;
            if (axis != null)
            {
                double val = axis.IsVertical ? axis.GetValue(y) : axis.GetValue(x);
                // The "g2" format keeps two significant digits: 0.456 shows as "0.46" and 1234.5
                // as "1.2E+03".
                return val.ToString("g2");
            }
            DataPoint data = obj as DataPoint;
            if (data != null)
            {
                return data.Series.GetText(data.Index);
            }
            return "";
        }

        public override Series GetClickSeries(int x, int y)
        {
            object obj = GetDataAt(x, y);
            DataPoint data = obj as DataPoint;
            if (data != null)
            {
                return data.Series;
            }
            return null;
        }

        /// <summary>
        /// Returns -1 when the tap is not on a registered data point.
        /// </summary>
        public override int GetClickIndex(int x, int y)
        {
            object obj = GetDataAt(x, y);
            DataPoint data = obj as DataPoint;
            if (data != null)
            {
                return data.Index;
            }
            return -1;
        }

        #endregion

        #region Common X chart drawing

        protected virtual bool ShouldDisplayZero
        {
            get
            {
                return true;
            }
        }

        /// <summary>
        /// Screen coordinate along the main axis for each data index, filled at the end of
        /// DrawChart and read by DrawSeries.
        /// </summary>
        protected int[] _xPos;

        /// <summary>
        /// When true the main axis is laid out vertically and the value axes horizontally; the
        /// opposite flag is passed to the value axes' SetRange.
        /// </summary>
        bool _isVertical;
        public bool Vertical
        {
            get
            {
                return _isVertical;
            }
            set
            {
                if (_isVertical != value)
                {
                    _isVertical = value;
                    OnPropertyChanged(EventArgs.Empty);
                }
            }
        }
        
        public override void DrawChart(Graphics graphics, SeriesCollection seriesCollection, Rectangle chartArea)
        {
            if (!PrepareChart(seriesCollection, chartArea))
            {
                return;
            }

            Series series;

            // first resolve main axis
            Axis axis = MainAxis;
            double min, max;
            // The range is computed here only when AxisComputation is Automatic; otherwise the
            // axis keeps the range it already has.
            if (axis.AxisComputation == AxisComputation.Automatic)
            {
                if (axis.IsCategoryAxis)
                {
                    // A category axis places the data indexes at positions 1..DataCount, which is
                    // why _xPos uses i + 1 below.
                    min = 1;
                    max = DataCount;
                }
                else
                {
                    min = IndependentSeries.Minimum;
                    max = IndependentSeries.Maximum;
                }
                axis.ComputeAxis(min, max, true);
            }
            axis.SetRange(chartArea, _isVertical);

            // now resolve secondary axises - what to display
            Axis primary = null;
            Axis secondary = null;
            // Finds whether any visible series uses the primary or the secondary axis, and stops
            // as soon as both are found.
            for (int i = 0; i < VisibleCount; i++)
            {
                series = VisibleSeries[i];
                if (series.IsSecondary)
                {
                    if (secondary == null)
                    {
                        secondary = SecondaryAxis;
                    }
                    if (primary != null)
                    {
                        break;
                    }
                }
                else
                {
                    if (primary == null)
                    {
                        primary = PrimaryAxis;
                    }
                    if (secondary != null)
                    {
                        break;
                    }
                }
            }

            // then compute the value axes if they should be computed
            bool bCompute1 = primary != null && primary.AxisComputation == AxisComputation.Automatic;
            // An axis is computed only if at least one visible series uses it and it is set to
            // automatic.
            bool bCompute2 = secondary != null && secondary.AxisComputation == AxisComputation.Automatic;

            if (bCompute1 || bCompute2) // at least one of them is computed
            {
                // The bounds start at 0 and 1, so every computed range includes 0..1: series
                // spanning 5..20 give min 0 and max 20.
                double min1 = 0, max1 = 1;
                double min2 = 0, max2 = 1;
                for (int i = 0; i < VisibleCount; i++)
                {
                    series = VisibleSeries[i];
                    if (series.IsSecondary)
                    {
                        if (bCompute2)
                        {
                            if (series.Minimum < min2)
                            {
                                min2 = series.Minimum;
                            }
                            if (series.Maximum > max2)
                            {
                                max2 = series.Maximum;
                            }
                        }
                    }
                    else if (bCompute1)
                    {
                        if (series.Minimum < min1)
                        {
                            min1 = series.Minimum;
                        }
                        if (series.Maximum > max1)
                        {
                            max1 = series.Maximum;
                        }
                    }
                }
                if (bCompute1)
                {
                    primary.ComputeAxis(min1, max1, ShouldDisplayZero);
                }
                if (bCompute2)
                {
                    secondary.ComputeAxis(min2, max2, ShouldDisplayZero);
                }
            }

            // When every visible series is secondary, the secondary axis takes the primary role
            // and is drawn as the main crossing axis.
            if (primary == null)
            {
                primary = secondary;
                secondary = null;
            }
            primary.SetRange(chartArea, !_isVertical);
			
			// Each axis is drawn at the other's crossing position, so the main axis and the value
			// axis meet where the values cross.
			int mainPos = axis.CrossingPosition;
			int primaryPos = primary.CrossingPosition;

			AddRectangle(axis.Draw(graphics, chartArea, primaryPos, IndependentSeries), axis);
			AddRectangle(primary.Draw(graphics, chartArea, mainPos, null), primary);

            if (secondary != null)
            {
                secondary.SetRange(chartArea, !_isVertical);
                // The second value axis is drawn at the main axis's maximum position, on the side
                // opposite the primary one.
                AddRectangle(secondary.Draw(graphics, chartArea, axis.MaximumPosition, null), secondary);
            }

            // The array is reallocated only when DataCount changes, and refilled on every draw.
            if (_xPos == null || _xPos.Length != DataCount)
            {
                _xPos = new int[DataCount];
            }

            for (int i = 0; i < DataCount; i++)
            {
                if (axis.IsCategoryAxis)
                {
                    _xPos[i] = axis.GetPosition(i + 1);
                }
                else
                {
                    _xPos[i] = axis.GetPosition(IndependentSeries.GetCachedValue(i));
                }
            }

            // Runs last, so the series are painted over the axes, using the positions just cached
            // in _xPos.
            DrawSeries(graphics, primary, secondary);
        }

		
		/// <summary>
		/// Draws nothing; subclasses paint the series here and register their hit rectangles.
		/// </summary>
		public virtual void DrawSeries(Graphics graphics, Axis primary, Axis secondary)
		{
			// not implemented in base class;
		}
        #endregion

		/// <summary>
		/// Lays out legend entries in as many equal columns as fit across the area, places the grid
		/// at the top, and returns the area below it for the chart.
		/// </summary>
		public override Rectangle DrawLegend(Graphics graphics, SeriesCollection seriesCollection, Rectangle chartArea)
		{			
			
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

			rowMaxWidth += minSize;

			int maxWidth = chartArea.Width;
			if (rowMaxWidth > maxWidth)
			{
				rowMaxWidth = maxWidth;
			}

			// Example: an area 240 pixels wide with 70-pixel entries gives 3 columns, so 5 series
			// need 2 rows. There are never more columns than series.
			int numCols = maxWidth / rowMaxWidth;

			if (numCols > VisibleCount)
			{
				numCols = VisibleCount;
			}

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
				// entry in it, but never less than minSize.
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

			// The grid is centred horizontally and starts at the top of the area.
			int left = chartArea.Left + (maxWidth - legendWidth) / 2;
			int top = chartArea.Top;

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

		            // The marker is centred vertically in its row, with at least 2 pixels from the
		            // row top.
		            var centerOffset = Math.Max(2, (rowHeight - markerMaxSize) / 2);
		            var markerOffset = Math.Max(0, (markerMaxSize - rowHeight) / 2);
		            graphics.FillRectangle(Utility.GetBrush(VisibleSeries[currentIndex].Color), colLeft + 2, rowTop + centerOffset, markerMaxSize, markerMaxSize);
		            graphics.DrawRectangle(Utility.GetPen(Color.Black), colLeft + 2, rowTop + centerOffset, markerMaxSize, markerMaxSize);

		            graphics.DrawString(text[currentIndex], font, Utility.GetBrush(Color.Black), colLeft + minSize, rowTop);
                }
				rowTop += rowHeights[row];
				if (rowTop > maxHeight) break;
			}

            // The chart area is shifted down and shortened by the legend height, capped at the
            // area height.
            chartArea.Y += heightOfRows;
			chartArea.Height -= heightOfRows;
			return chartArea;
		}

	}
}
