/*
 * Draws each visible series as markers at its data points, joined by straight lines when DrawLines
 * is true. X positions come from _xPos, cached by XYChart.DrawChart, and value positions come from
 * whichever value axis the series uses. Each point also registers a hit rectangle with a
 * DataPoint, which GetClickSeries, GetClickIndex and GetDisplayText resolve. The marker shape and
 * half-size are properties that raise a change notification when set.
 */
using System;
using System.Drawing;

namespace Renvaren.Controls.CompactChart
{
    public class LineChart : XYChart
    {
        public const MarkerStyle DefaultMarkerStyle = MarkerStyle.Dot;

        #region Construction
        protected internal LineChart(CompactChart parent)
            : base(parent)
        {
        }
        #endregion

        #region Public Members

        private bool _DrawLines = true;
        public bool DrawLines
        {
            get
            {
                return _DrawLines;
            }
            set
            {
                if (_DrawLines != value)
                {
                    _DrawLines = value;
                    OnPropertyChanged(EventArgs.Empty);
                }
            }
        }


        /// <summary>
        /// Setting Default stores Dot, so the drawing switch never sees Default.
        /// </summary>
        private MarkerStyle _markerStyle = MarkerStyle.Dot;
        public MarkerStyle MarkerStyle
        {
            get
            {
                return _markerStyle;
            }
            set
            {
                if (value == MarkerStyle.Default)
                {
                    value = MarkerStyle.Dot;
                }
                if (_markerStyle != value)
                {
                    _markerStyle = value;
                    OnPropertyChanged(EventArgs.Empty);
                }
            }
        }

        private bool ShouldSerializeMarkerStyle()
        {
            return _markerStyle != MarkerStyle.Dot;
        }

        /// <summary>
        /// Half-size in pixels: a marker spans 2·size+1 pixels, so the default 2 gives a 5×5 marker
        /// centred on the point. Values below 1 throw.
        /// </summary>
        private int _markerSize = 2;
        public int MarkerSize
        {
            get
            {
                return _markerSize;
            }
            set
            {
                if (value < 1)
                {
                    throw new ArgumentOutOfRangeException("value", "Must be positive.");
                }
                if (_markerSize != value)
                {
                    _markerSize = value;
                    OnPropertyChanged(EventArgs.Empty);
                }
            }
        }

        private bool ShouldSerializeMarkerSize()
        {
            return _markerSize != 2;
        }
        #endregion

        public override void DrawSeries(Graphics graphics, Axis primary, Axis secondary)
        {
            // "this" is reference graphics; either primary or secondary may be null

            Series series;
            Axis validAxis;
            Color color;
            Color selectedColor;
            Pen pen = null;
            Brush brush;

            bool drawLines = DrawLines;

            for (int j = 0; j < VisibleCount; j++)
            {
                series = VisibleSeries[j];

                // Capping at DataCount keeps every index within _xPos; a series with no points is
                // skipped.
                int count = Math.Min(series.Count, DataCount);
                if (count == 0)
                {
                    continue;
                }

                validAxis = (series.IsSecondary) ? secondary ?? primary : primary;
                color = series.Color;
                selectedColor = series.SelectedColor;

                int index = 0;

                int x, y;
                int x0 = 0;
                int y0 = 0;
                int x1 = 0, y1 = 0;

                // The first point is computed before the loop; each pass then draws the current
                // point and computes the next one.
                if (Vertical)
                {
                    y = _xPos[index];
                    x = validAxis.GetPosition(series.GetCachedValue(index));
                }
                else
                {
                    x = _xPos[index];
                    y = validAxis.GetPosition(series.GetCachedValue(index));
                }

                int markerTotal = _markerSize * 2 + 1;

                bool done = false;

                do
                {
                    // The hit rectangle matches the marker box, so a tap anywhere on the marker
                    // resolves to this series and index.
                    AddRectangle(x - _markerSize, y - _markerSize, markerTotal, markerTotal, new DataPoint(series, index));

                    index++;
                    if (index >= count)
                    {
                        done = true;
                    }
                    else
                    {
                        // The line runs from the current point to the next. It is drawn before the
                        // current point's marker, and the next point's marker is drawn in a later
                        // pass, so markers always sit on top of the lines.
                        if (drawLines)
                        {
                            x0 = x;
                            y0 = y;
                        }
                        if (Vertical)
                        {
                            y1 = _xPos[index];
                            x1 = validAxis.GetPosition(series.GetCachedValue(index));
                        }
                        else
                        {
                            x1 = _xPos[index];
                            y1 = validAxis.GetPosition(series.GetCachedValue(index));
                        }

                        if (drawLines)
                        {
                            pen = Utility.GetPen(color);
                            graphics.DrawLine(pen, x0, y0, x1, y1);
                        }
                    }

                    // index has already moved on, so index - 1 is the point whose marker is about
                    // to be drawn; only that point uses the selected colour.
                    if (series.SelectedIndex != index - 1)
                    {
                        brush = Utility.GetBrush(color);
                        pen = Utility.GetPen(color);
                    }
                    else
                    {
                        brush = Utility.GetBrush(selectedColor);
                        pen = Utility.GetPen(selectedColor);
                    }


                    // Dot and Square are filled in the marker box; X and Plus are drawn as two
                    // lines from the point to the box corners or edge midpoints.
                    switch (_markerStyle)
                    {
                        case MarkerStyle.Dot:
                            graphics.FillEllipse(brush, x - _markerSize, y - _markerSize, markerTotal, markerTotal);
                            break;
                        case MarkerStyle.Square:
                            graphics.FillRectangle(brush, x - _markerSize, y - _markerSize, markerTotal, markerTotal);
                            break;
                        case MarkerStyle.X:
                            graphics.DrawLine(pen, x - _markerSize, y - _markerSize, x + _markerSize, y + _markerSize);
                            graphics.DrawLine(pen, x - _markerSize, y + _markerSize, x + _markerSize, y - _markerSize);
                            break;
                        case MarkerStyle.Plus:
                            graphics.DrawLine(pen, x - _markerSize, y, x + _markerSize, y);
                            graphics.DrawLine(pen, x, y - _markerSize, x, y + _markerSize);
                            break;
                    }

                    // Moves on to the next point. On the last pass x1 and y1 are not updated, but
                    // the loop ends before they are read again.
                    x = x1;
                    y = y1;
                }

                while (!done);
            }

        }

    }
}
