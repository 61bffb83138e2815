/*
 * Maps data values to pixel positions along one side of a chart and draws that axis. ComputeAxis
 * picks rounded bounds and a step from a data range. SetRange then ties those bounds to the pixel
 * edges of the chart area and fixes the pixels-per-value factor. GetPosition, GetValue, UnitWidth
 * and Draw all use that factor, so SetRange must run after the bounds change and before any
 * position is asked for or the axis is drawn. Category axes skip the rounding and step one value
 * per category.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Renvaren.Controls.CompactChart
{
	public enum AxisComputation
	{
		Automatic,
		Manual
	}
	
    public class Axis
    {
        /// <summary>
        /// The minimum size of one unit in pixels
        /// </summary>
        private const int MinimumUnitSize = 24;


        /// <summary>
        /// Read only by SetRange, which skips step doubling unless this is Automatic, and by the
        /// serialization checks; ComputeAxis does not consult it.
        /// </summary>
        private AxisComputation _Computation;

        /// <summary>
        /// Defaults are 0 to 1 with a step of 0.2, and the ShouldSerialize methods compare against
        /// these same values, so they must change together.
        /// </summary>
        private double _Maximum = 1;
        private double _Minimum;
        private double _Unit = 0.2;
        private bool _ShouldInvert;
        /// <summary>
        /// Stored crossing point. The Minimum and Maximum setters pull it back inside the range,
        /// and CrossingValue shifts it by half a unit for CrossBetween axes.
        /// </summary>
        private double _Crossing = 0;
        internal bool IsCategoryAxis;
        internal bool CrossBetween;
        private bool _hasGridLines = false;
        private bool _hasLabels = true;


        /// <summary>
        /// Pixels per value unit, set by SetRange. It is negative for a vertical axis that is not
        /// inverted, because pixel Y grows downward.
        /// </summary>
        private double _Quotient;

        /// <summary>
        /// Pixel coordinates of Minimum (_Low) and Maximum (_High) after SetRange, swapped when
        /// Inverted.
        /// </summary>
        private int _Low;
        private int _High;

        internal bool IsVertical;

        #region Events

        public event EventHandler PropertyChanged;



        protected void OnPropertyChanged(EventArgs e)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, e);
        }

        #endregion


        /// <summary>
        /// Widens [minimum, maximum] to round bounds and a 1-2-5 step. For data 0 to 37, 5%
        /// headroom raises the top to 38.85, and the range is large against the top, so the bottom
        /// drops to 0. log10(38.85) = 1.59 rounds up to 2, and 10^0.59 ≈ 3.9 lies in (2, 5], so the
        /// step is 0.05 × 100 = 5 and the top rounds up to 40.
        /// </summary>
        internal void ComputeAxis(double minimum, double maximum, bool shouldDisplayZero)
        {
            // Keeps the current scale when the data still fits and neither end leaves more than
            // one step of slack, so the axis does not jump on small data changes.
            if (maximum <= _Maximum && minimum >= _Minimum &&
                maximum > _Maximum - _Unit && minimum < _Minimum + _Unit)
                return;
                        
            // Categories are unit-spaced. CrossBetween adds half a unit on each side so bars sit
            // between grid lines: categories 1 to 4 give bounds 0.5 to 4.5.
            if (IsCategoryAxis)
            {
                Unit = 1;
                Maximum = (CrossBetween) ? maximum + 0.5 : maximum;
                Minimum = (CrossBetween) ? minimum - 0.5 : minimum;
                return;
            }

            double range = maximum - minimum;
            // A single value gives no range to scale, so the axis is stretched to include 0, or to
            // 0..1 when the value is 0. All values 3 give 0..3, then a step of 0.5.
            if (range == 0)
            {
                if (minimum < 0)
                    maximum = 0;
                else if (minimum > 0)
                    minimum = 0;
                else
                    maximum = 1;
            }
            else
            {
                // Data on both sides of zero get a 5% margin at each end.
                if (minimum < 0 && maximum > 0)
                {
                    maximum += 0.05 * range;
                    minimum -= 0.05 * range;
                }
                else if (minimum >= 0)
                {
                    maximum += 0.05 * range;

                    // Data far from zero (range under about one sixth of the top) keeps a floating
                    // bottom half a range below the data when shouldDisplayZero is false, and
                    // keeps the data minimum when it is true; otherwise the axis starts at 0. For
                    // example, 100..110 becomes 95..110.5, then a step of 2 and bounds 94..112.
                    if (range < 0.166667 * maximum)
                    {
                        if (!shouldDisplayZero)
                            minimum -= range / 2;
                    }
                    else
                    {
                        minimum = 0;
                    }
                }
                else
                {
                    // Mirror of the branch above, for all-negative data.
                    minimum -= 0.05 * range;

                    if (range < -0.166667 * minimum)
                    {
                        if (!shouldDisplayZero)
                            maximum += range / 2;
                    }
                    else
                    {
                        maximum = 0;
                    }
                }
            }

            range = maximum - minimum;

            // 10^(r2 + 1 - ce) is the range scaled into (1, 10]. Above 5, above 2 or otherwise, it
            // gives a step of a tenth, a twentieth or a fiftieth of the next power of ten.
            double r2 = Math.Log10(range);
            double ce = Math.Ceiling(r2);
            double unit = Math.Pow(10, r2 + 1 - ce);
            if (unit > 5)
                unit = 0.1 * Math.Pow(10, ce);
            else if (unit > 2)
                unit = 0.05 * Math.Pow(10, ce);
            else
                unit = 0.02 * Math.Pow(10, ce);

            // Bounds snap outward to whole multiples of the step, so every grid line falls on a
            // round value.
            double n = Math.Ceiling(maximum / unit);
            maximum = unit * n;

            n = Math.Floor(minimum / unit);
            minimum = unit * n;
            range = maximum - minimum;

            // Unit is set first so the Maximum and Minimum setters use the new step if they must
            // push the other bound.
            Unit = unit;
            Maximum = maximum;
            Minimum = minimum;
        }


        #region public properties

        public AxisComputation AxisComputation
        {
            get { return _Computation; }
            set
            {
                if (_Computation != value)
                {
                    _Computation = value;
                    OnPropertyChanged(EventArgs.Empty);
                }
            }
        }

        /// <summary>
        /// Designer serialization hook: the value is persisted only when it differs from the
        /// default.
        /// </summary>
        private bool ShouldSerializeAxisComputation()
        {
            return (_Computation != AxisComputation.Automatic);
        }

        public double Minimum
        {
            get { return _Minimum; }
            set
            {
                // Setting a bound raises no PropertyChanged. It keeps the crossing inside the
                // range and, if the bounds cross, moves Maximum one unit above the new Minimum.
                _Minimum = value;

                if (_Minimum > _Crossing)
                    _Crossing = _Minimum;
                if (_Minimum > _Maximum)
                    _Maximum = _Minimum + _Unit;

            }
        }

        /// <summary>
        /// Bounds are persisted only for Manual axes and only when they differ from the defaults.
        /// </summary>
        private bool ShouldSerializeMinimum()
        {
            return (_Computation == AxisComputation.Manual && _Minimum != 0);
        }

        public double Maximum
        {
            get { return _Maximum; }
            set
            {
                _Maximum = value;

                if (_Maximum < _Crossing)
                    _Crossing = _Maximum;
                if (_Maximum < _Minimum)
                    _Minimum = _Maximum - _Unit;
            }
        }

        private bool ShouldSerializeMaximum()
        {
            return (_Computation == AxisComputation.Manual && _Maximum != 1);
        }


        public double Unit
        {
            get { return _Unit; }
            set
            {
                // Draw divides the range by the unit to count grid lines, so the step must stay
                // positive.
                if (value <= 0)
                    throw new ArgumentOutOfRangeException("value", "Unit must be positive.");

                _Unit = value;
            }
        }

        private bool ShouldSerializeUnit()
        {
            return (_Computation == AxisComputation.Manual && _Unit != 0.2);
        }

        public bool Inverted
        {
            get { return _ShouldInvert; }

            set
            {
                if (_ShouldInvert != value)
                {
                    _ShouldInvert = value;
                    OnPropertyChanged(EventArgs.Empty);
                }
            }
        }

        /// <summary>
        /// For CrossBetween axes the public value is half a unit above the stored one. The setter
        /// undoes that shift, then clamps into [Minimum, Maximum].
        /// </summary>
        public double CrossingValue
        {
            get
            {
                if (!CrossBetween)
                    return _Crossing;
                else
                    return _Crossing + 0.5;
            }
            set
            {
                if (CrossBetween)
                    value -= 0.5;

                if (value < _Minimum)
                    value = _Minimum;
                else if (value > _Maximum)
                    value = _Maximum;

                _Crossing = value;
            }
        }


        /// <summary>
        /// Binds the value range to pixel edges and must run after the bounds change. With a chart
        /// area Top of 10 and Bottom of 210 and a range of 0..40, a vertical axis gets _Low 210,
        /// _High 10 and a quotient of -5 pixels per unit. A range of a single value, such as one
        /// category, counts as one unit long.
        /// </summary>
        internal void SetRange(Rectangle chartArea, bool isVertical)
        {
            IsVertical = isVertical;

            int from, to;
            if (isVertical)
            {
                from = chartArea.Bottom;
                to = chartArea.Top;
            }
            else
            {
                from = chartArea.Left;
                to = chartArea.Right;
            }

            if (_ShouldInvert)
            {
                _Low = to;
                _High = from;
            }
            else
            {
                _Low = from;
                _High = to;
            }

            _Quotient = (_High - _Low) / (_Maximum == _Minimum ? 1 : _Maximum - _Minimum);

            // Manual and category axes keep their step exactly.
            if (IsCategoryAxis || _Computation != AxisComputation.Automatic)
                return;

            // Automatic steps narrower than MinimumUnitSize pixels are doubled until they are not:
            // with a quotient of -5, a step of 2 is 10 pixels, so it becomes 8. This changes Unit,
            // which later ComputeAxis calls compare against.
            while (_Quotient != 0 && Math.Abs(_Quotient * _Unit) < MinimumUnitSize)
                _Unit *= 2;
        }


        /// <summary>
        /// Inverse of GetPosition: pixel 170 with _Low 210 and a quotient of -5 gives 8.
        /// </summary>
        internal double GetValue(int position)
        {
            return _Minimum + (position - _Low) / _Quotient;
        }


        /// <summary>
        /// Pixel length of one step. It is signed, so it is negative on an upright vertical axis.
        /// </summary>
        internal int UnitWidth
        {
            get { return (int)(_Unit * _Quotient); }
        }

        /// <summary>
        /// Rounds to the nearest pixel: value 8 with _Low 210 and a quotient of -5 gives 170.
        /// </summary>
        internal int GetPosition(double value)
        {
            return _Low + (int)Math.Round((value - _Minimum) * _Quotient, 0);
        }

        internal int CrossingPosition
        {
            get { return GetPosition(_Crossing); }
        }

        internal int MaximumPosition
        {
            get { return _High; }
        }

        internal int MinimumPosition
        {
            get { return _Low; }
        }


        public bool GridLines
        {
            get { return _hasGridLines; }
            set
            {
                if (_hasGridLines != value)
                {
                    _hasGridLines = value;
                    OnPropertyChanged(EventArgs.Empty);
                }
            }
        }

        public bool ShowLabels
        {
            get { return _hasLabels; }
            set
            {
                if (_hasLabels != value)
                {
                    _hasLabels = value;
                    OnPropertyChanged(EventArgs.Empty);
                }
            }
        }

        /// <summary>
        /// One font shared by every axis for its labels.
        /// </summary>
        static Font DefaultFont = new Font("Tahoma", 9, FontStyle.Regular);

       
        #endregion

        #region drawing

        /// <summary>
        /// Draws the axis line at pixel center, a tick or grid line at each step, and the labels,
        /// and returns a 5-pixel-wide strip along the axis line. It reads _Low, _High and
        /// _Quotient, so SetRange must have run first.
        /// </summary>
        protected internal virtual Rectangle Draw(Graphics graphics, Rectangle chartArea, int center, Series categorySeries)
        {
            int from, to;
            bool isVertical = IsVertical;

            Rectangle ret;
            Pen pen = Utility.GetPen(Color.Black);
            Brush b = Utility.GetBrush(Color.Black);
            Utility.PlaceTextDelegate text = null;
            int labelSpace = 0;
            int lineOffset, d, nLines;
            string slabel;

            // Signed pixel distance between grid lines.
            double quant = _Unit * _Quotient;


            if (isVertical)
            {
                graphics.DrawLine(pen, center, chartArea.Bottom, center, chartArea.Top);
                if (IsCategoryAxis)
                    graphics.DrawLine(pen, chartArea.Left, chartArea.Bottom, chartArea.Left, chartArea.Top);

                ret = new Rectangle(center - 2, chartArea.Top, 5, chartArea.Height);
                // Grid lines span the whole chart area; otherwise each line is a short 5-pixel
                // tick across the axis.
                if (_hasGridLines)
                {
                    from = chartArea.Left;
                    to = chartArea.Right;
                }
                else
                {
                    from = center - 2;
                    to = center + 2;
                }

                if (_hasLabels)
                {
                    // A value axis in the right half of the chart puts labels on its right with
                    // unlimited width; otherwise labels go left, limited to the space left of the
                    // axis.
                    if (center > (chartArea.Left + chartArea.Right) / 2 && !IsCategoryAxis)
                    {
                        labelSpace = int.MaxValue;
                        text = new Utility.PlaceTextDelegate(Utility.PlaceTextRight);
                    }
                    else
                    {
                        labelSpace = center - 4;
                        text = new Utility.PlaceTextDelegate(Utility.PlaceTextLeft);
                    }
                }
            }
            else
            {
                graphics.DrawLine(pen, chartArea.Left, center, chartArea.Right, center);
                if (IsCategoryAxis)
                    graphics.DrawLine(pen, chartArea.Left, chartArea.Bottom, chartArea.Right, chartArea.Bottom);

                ret = new Rectangle(chartArea.Left, center - 2, chartArea.Width, 5);
                if (_hasGridLines)
                {
                    from = chartArea.Bottom;
                    to = chartArea.Top;
                }
                else
                {
                    from = center - 2;
                    to = center + 2;
                }

                if (_hasLabels)
                {
                    // Horizontal labels are limited to one step's width less 4 pixels, so
                    // neighbours do not overlap.
                    labelSpace = (int)Math.Floor(Math.Abs(quant)) - 4;
                    if (IsCategoryAxis || center > (chartArea.Top + chartArea.Bottom) / 2)
                        text = new Utility.PlaceTextDelegate(Utility.PlaceTextBelow);
                    else
                        text = new Utility.PlaceTextDelegate(Utility.PlaceTextAbove);
                }
            }

            if (from == center)
                from -= 2;
            if (to == center)
                to += 2;

            // One line per step, including both ends: 0..40 with step 5 gives 9. A category axis
            // of 0.5..4.5 gives 5 lines, but CrossBetween moves each label half a step forward and
            // stops once that passes _High, so only 4 labels are drawn.
            nLines = (int)(((_Maximum - _Minimum) / _Unit) + 1);
            for (int i = 0; i < nLines; i++)
            {
                if (isVertical)
                {
                    // Category labels sit at the chart's left edge rather than at the axis line.
                    if (IsCategoryAxis)
                        d = chartArea.Left;
                    else
                        d = center;
                    lineOffset = _Low + (int)Math.Round(quant * i, 0);

                    graphics.DrawLine(pen, from, lineOffset, to, lineOffset);
                    if (CrossBetween)
                    {
                        lineOffset += (int)quant / 2;
                        if (quant > 0 && lineOffset > _High)
                            break;
                        else if (quant < 0 && lineOffset < _High)
                            break;
                    }
                }
                else
                {
                    lineOffset = _Low + (int)Math.Round(quant * i, 0);
                    if (IsCategoryAxis)
                        d = chartArea.Bottom;
                    else
                        d = center;

                    graphics.DrawLine(pen, lineOffset, from, lineOffset, to);
                    if (CrossBetween)
                    {
                        lineOffset += (int)quant / 2;
                        if ((quant > 0 && lineOffset > _High) ||
                            (quant < 0 && lineOffset < _High))
                            break;
                    }
                }


                // Category labels come from the category series, or are numbered from 1; value
                // labels use three significant digits.
                if (IsCategoryAxis)
                {
                    if (categorySeries != null)
                        slabel = categorySeries.GetText(i);
                    else
                        slabel = (i + 1).ToString();
                }
                else
                {
                    slabel = (_Minimum + i * _Unit).ToString("g3");
                }
                
                if (_hasLabels)
                {
                    Font font = DefaultFont;
                    Rectangle r;
                    if (isVertical)
                        r = text(graphics, slabel, font, d, lineOffset, labelSpace);
                    else
                        r = text(graphics, slabel, font, lineOffset, d, labelSpace);
                    graphics.DrawString(slabel, font, b, r);
                }
            }

            return ret;
        }

        #endregion

        public Axis()
        {

        }
    }
}
