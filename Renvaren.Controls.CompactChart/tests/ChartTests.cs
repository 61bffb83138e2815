// Tests of the CompactChart control as a program uses it: a form under Xvfb holds the chart,
// a DataTable is bound to it, and the chart is drawn to a bitmap or tapped.
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Renvaren.Controls.CompactChart;
using Xunit;

namespace CompactChart.Tests
{
    // A tap goes through the control's own mouse handlers, as a stylus press and release would.
    class TapChart : Renvaren.Controls.CompactChart.CompactChart
    {
        /// <summary>
        /// Holds the tooltip control's text as it stood between press and release.
        /// </summary>
        public string TooltipText;
        public ChartClickEventArgs Clicked;

        /// <summary>
        /// Keeps the last ChartClick arguments; it stays null until a tap raises the event.
        /// </summary>
        public TapChart() { ChartClick += (s, e) => Clicked = e; }

        public void Tap(int x, int y)
        {
            OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, x, y, 0));
            // The text is read before OnMouseUp, because the release hides the tooltip again.
            TooltipText = Controls.Count > 0 && Controls[0].Visible ? Controls[0].Text : "";
            OnMouseUp(new MouseEventArgs(MouseButtons.Left, 1, x, y, 0));
        }
    }

    /// <summary>
    /// xUnit builds a new instance for each test, so every test gets its own form, table and chart,
    /// and Dispose releases the form afterwards.
    /// </summary>
    public class ChartTests : IDisposable
    {
        /// <summary>
        /// These two colours differ from each other, so exact pixel counts can tell the two series
        /// apart.
        /// </summary>
        static readonly Color SalesColor = Color.FromArgb(200, 40, 40);
        static readonly Color CostsColor = Color.FromArgb(40, 40, 200);

        readonly Form _form = new Form();
        readonly DataTable _table = new DataTable();
        readonly TapChart _chart = new TapChart();
        /// <summary>
        /// Both series get an explicit colour, so Series.Color returns it whatever VisibleIndex a
        /// chart assigns.
        /// </summary>
        readonly Series _sales = new SeriesByColumn(SalesColor, "Sales", "Sales");
        readonly Series _costs = new SeriesByColumn(CostsColor, "Costs", "Costs");

        public ChartTests()
        {
            _table.Columns.Add("Month", typeof(string));
            _table.Columns.Add("Sales", typeof(double));
            _table.Columns.Add("Costs", typeof(double));
            _table.Rows.Add("Jan", 10, 4);
            _table.Rows.Add("Feb", 6, 9);
            _table.Rows.Add("Mar", 8, 7);
            _table.Rows.Add("Apr", 12, 5);

            _form.ClientSize = new Size(320, 240);
            _chart.Bounds = new Rectangle(0, 0, 320, 240);
            _chart.BackColor = Color.White;
            _form.Controls.Add(_chart);
            _chart.DataSource = _table;
            _chart.Series.Add(new SeriesLabels(Color.Gray, "Month", new[] { "Jan", "Feb", "Mar", "Apr" }));
            _chart.Series.Add(_sales);
            _chart.Series.Add(_costs);
            foreach (Chart c in new Chart[] { _chart.PieChart, _chart.DoughnutChart, _chart.BarChart, _chart.LineChart, _chart.AreaChart })
                c.XSeriesName = "Month";
            // The form is shown before any test runs, so drawing and tapping act on a displayed
            // control.
            _form.Show();
        }

        public void Dispose() { _form.Dispose(); }

        Bitmap Draw()
        {
            var bmp = new Bitmap(_chart.Width, _chart.Height);
            // DrawToBitmap renders the whole control into a bitmap of the control's own size.
            _chart.DrawToBitmap(bmp, new Rectangle(0, 0, bmp.Width, bmp.Height));
            return bmp;
        }

        // Forces a fresh drawing (the control repaints only after a change), then draws.
        Bitmap Redraw()
        {
            // The two colours differ only in the blue channel, 254 against 255; each assignment is
            // a real change, and the final White keeps pixel counts comparable with Draw.
            _chart.BackColor = Color.FromArgb(255, 255, 254);
            _chart.BackColor = Color.White;
            return Draw();
        }

        static int Count(Bitmap bmp, Color c) { return Count(bmp, c, new Rectangle(Point.Empty, bmp.Size)); }

        /// <summary>
        /// Only exact ARGB matches count, so blended edge pixels are left out; Right and Bottom are
        /// exclusive, so Rectangle(16, 30, 1, 180) checks column 16, rows 30 to 209.
        /// </summary>
        static int Count(Bitmap bmp, Color c, Rectangle r)
        {
            int n = 0;
            for (int x = r.Left; x < r.Right; x++)
                for (int y = r.Top; y < r.Bottom; y++)
                    if (bmp.GetPixel(x, y).ToArgb() == c.ToArgb()) n++;
            return n;
        }

        // The topmost pixel of a colour, a few pixels down: a point inside the tallest bar.
        static Point FindTop(Bitmap bmp, Color c)
        {
            // Rows are scanned top down, so the first match is the highest pixel of that colour.
            for (int y = 0; y < bmp.Height; y++)
                for (int x = 0; x < bmp.Width; x++)
                    if (bmp.GetPixel(x, y).ToArgb() == c.ToArgb()) return new Point(x + 2, y + 3);
            throw new Exception("colour not drawn");
        }

        // The mean position of a colour: a point inside a slice of less than half the pie.
        static Point Centre(Bitmap bmp, Color c)
        {
            long sx = 0, sy = 0, n = 0;
            for (int x = 0; x < bmp.Width; x++)
                for (int y = 0; y < bmp.Height; y++)
                    if (bmp.GetPixel(x, y).ToArgb() == c.ToArgb()) { sx += x; sy += y; n++; }
            // If the colour is absent, n is 0 and the long division throws DivideByZeroException.
            return new Point((int)(sx / n), (int)(sy / n));
        }

        [Theory]
        [InlineData(ChartType.Pie)]
        [InlineData(ChartType.Doughnut)]
        [InlineData(ChartType.Bar)]
        [InlineData(ChartType.Line)]
        [InlineData(ChartType.Area)]
        public void EachKindDrawsTheBoundTable(ChartType kind)
        {
            _chart.ChartType = kind;
            Bitmap bmp = Draw();
            // The doughnut paints each value's slice in a palette colour (red, yellow, ...).
            Color[] expected = kind == ChartType.Doughnut
                ? new[] { Color.FromArgb(255, 0, 0), Color.FromArgb(255, 255, 0) }
                : new[] { SalesColor, CostsColor };
            foreach (Color c in expected)
                Assert.True(Count(bmp, c) > 200, kind + " lacks " + c + ": " + Count(bmp, c));
        }

        [Fact]
        public void SeriesByRowAndOwnDataDrawAsBars()
        {
            _chart.Series.Remove(_sales);
            _chart.Series.Remove(_costs);
            // The assertion below expects position 2 (Mar) read across the two named columns,
            // giving Sales 8 and Costs 7.
            var row = new SeriesByRow(SalesColor, "Mar", 2);
            row.ColumnNames = new[] { "Sales", "Costs" };
            // Capacity 4 with two AddNext calls gives a Count of 2, not 4.
            var own = new SeriesByData(CostsColor, "Live", 4);
            own.AddNext(3);
            own.AddNext(5);
            _chart.Series.Add(row);
            _chart.Series.Add(own);
            // An empty XSeriesName leaves the bar chart with no label series.
            _chart.BarChart.XSeriesName = "";
            _chart.ChartType = ChartType.Bar;
            Bitmap bmp = Draw();
            Assert.True(Count(bmp, SalesColor) > 50);
            Assert.True(Count(bmp, CostsColor) > 50);
            Assert.Equal(new[] { "8", "7" }, new[] { row.GetText(0), row.GetText(1) });
        }

        [Fact]
        public void PieFollowsTheCurrentRowOfTheBoundList()
        {
            _chart.ChartType = ChartType.Pie;
            int costsAtJan = Count(Draw(), CostsColor);
            // Costs is 4 of 14 at Jan, about 29%, and 7 of 15 at Mar, about 47%, a ratio of about
            // 1.63, which clears the 3/2 test.
            _form.BindingContext[_table].Position = 2; // Mar: Sales 8, Costs 7
            int costsAtMar = Count(Draw(), CostsColor);
            Assert.True(costsAtMar > costsAtJan * 3 / 2, costsAtJan + " -> " + costsAtMar);
        }

        [Fact]
        public void TapShowsTheTooltipAndRaisesChartClick()
        {
            _chart.ChartType = ChartType.Bar;
            // GetText formats the double 9 with "{0:F1} units" as "9.0 units".
            _costs.FormatString = "{0:F1} units";
            _chart.Series.Remove(_sales);
            // With the legend off, the topmost Costs pixel is on a bar and not on a legend swatch.
            _chart.ShowLegend = false;
            Point p = FindTop(Draw(), CostsColor); // the tallest bar: Feb, Costs 9
            _chart.Tap(p.X, p.Y);
            Assert.Equal("9.0 units", _chart.TooltipText);
            Assert.Same(_costs, _chart.Clicked.Series);
            Assert.Equal(1, _chart.Clicked.Index);
            // The tooltip is hidden again once the tap is released.
            Assert.False(_chart.Controls[0].Visible);
        }

        // Edge cases.

        [Fact]
        public void PieTapReportsTheCurrentRow()
        {
            _chart.ChartType = ChartType.Pie;
            _form.BindingContext[_table].Position = 2; // Mar: Sales 8, Costs 7
            // At Mar, Costs is 7 of 15, under half the pie, so the mean point lies inside its
            // slice.
            Point p = Centre(Draw(), CostsColor);
            _chart.Tap(p.X, p.Y);
            // The default "{0}" format shows the double 7 as "7".
            Assert.Equal("7", _chart.TooltipText);
            Assert.Same(_costs, _chart.Clicked.Series);
            Assert.Equal(2, _chart.Clicked.Index);
        }

        [Fact]
        public void BarWithoutXSeriesKeepsItsCategoriesOnRedraw()
        {
            _chart.ChartType = ChartType.Bar;
            _chart.BarChart.XSeriesName = "";
            Draw();
            Redraw();
            // Draw and then Redraw check that the category range still reflects the four rows on
            // the second paint, where 256 is the base Series Count.
            Assert.Equal(4.5, _chart.BarChart.MainAxis.Maximum); // 4 rows, not 256
        }

        [Fact]
        public void SeriesByDataCountsTheAddedValues()
        {
            var live = new SeriesByData(CostsColor, "Live", 6);
            live.AddNext(3);
            live.AddNext(5);
            live.AddNext(4);
            // Count reports the three stored values, not the capacity of 6.
            Assert.Equal(3, live.Count);
        }

        [Fact]
        public void DoughnutTapsAcrossTheChartNeverThrow()
        {
            // A third series on the same column adds another ring to the doughnut.
            _chart.Series.Add(new SeriesByColumn(Color.Green, "Sales again", "Sales"));
            _chart.ChartType = ChartType.Doughnut;
            Draw();
            for (int x = 0; x < _chart.Width; x++)
                _chart.Tap(x, _chart.Height / 2); // through rings and hole
            Assert.NotNull(_chart.Clicked);
        }

        [Fact]
        public void AutomaticTickStepStaysBetweenRepaints()
        {
            _chart.ChartType = ChartType.Bar;
            // A low chart leaves little room on the value axis, which is where the tick step is
            // chosen.
            _chart.Height = 100;
            Draw();
            double unit = _chart.BarChart.PrimaryAxis.Unit;
            Redraw();
            Assert.Equal(unit, _chart.BarChart.PrimaryAxis.Unit);
        }

        [Fact]
        public void LegendIsShownByDefault()
        {
            _chart.ChartType = ChartType.Bar; // the legend sits above the bars
            // Only the top 40 pixels are counted, so bar pixels lower down do not count.
            Assert.True(Count(Draw(), SalesColor, new Rectangle(0, 0, 320, 40)) > 20);
        }

        [Fact]
        public void ResizeAndPaintReachTheirHandlers()
        {
            int resized = 0, painted = 0;
            _chart.Resize += (s, e) => resized++;
            _chart.Paint += (s, e) => painted++;
            _chart.Width = 300;
            Draw();
            // Changing Width raises Resize once, and the one DrawToBitmap raises Paint once.
            Assert.Equal(1, resized);
            Assert.Equal(1, painted);
        }

        [Theory]
        [InlineData(ChartType.Bar)]
        [InlineData(ChartType.Line)]
        [InlineData(ChartType.Area)]
        public void SecondarySeriesAloneDrawOnTheOnlyValueAxis(ChartType kind)
        {
            _chart.ChartType = kind;
            _sales.DisplayType = SeriesDisplay.Secondary;
            // With both series secondary, no series is primary.
            _costs.DisplayType = SeriesDisplay.Secondary;
            Bitmap bmp = Draw();
            Assert.True(Count(bmp, SalesColor) > 20);
            Assert.True(Count(bmp, CostsColor) > 20);
        }

        [Theory]
        [InlineData(ChartType.Pie)]
        [InlineData(ChartType.Doughnut)]
        public void AllZeroValuesDrawAnEmptyChart(ChartType kind)
        {
            foreach (DataRow r in _table.Rows)
            {
                // The ints are stored in double columns, so every value becomes 0.0.
                r["Sales"] = 0;
                r["Costs"] = 0;
            }
            _chart.ChartType = kind;
            _chart.ShowLegend = false;
            // With the legend off, any Sales pixel would have to come from a slice.
            Assert.Equal(0, Count(Draw(), SalesColor));
        }

        [Fact]
        public void FortyNineSeriesWrapTheirSelectedColours()
        {
            // Together with the Month labels, Sales and Costs this makes 50 series; the green ones
            // set no SelectedColor, so VisibleIndex 48 gives 48 - 0 - 1, which is entry 47 of the
            // default table.
            for (int i = 0; i < 47; i++)
                _chart.Series.Add(new SeriesByColumn(Color.Green, "Sales " + i, "Sales"));
            _chart.ChartType = ChartType.Line;
            Assert.True(Count(Draw(), Color.Green) > 20);
        }

        [Fact]
        public void SingleCategoryAreaChartCrossesItsAxesAtTheCategory()
        {
            // A label series with one entry gives the area chart a single category.
            _chart.Series.Add(new SeriesLabels(Color.Gray, "Jan only", new[] { "Jan" }));
            _chart.AreaChart.XSeriesName = "Jan only";
            _chart.ChartType = ChartType.Area;
            _chart.ShowLegend = false;
            // The value axis stands on the one category, at the chart area's left edge (margin 16).
            Assert.True(Count(Draw(), Color.Black, new Rectangle(16, 30, 1, 180)) > 170);
        }

        [Fact]
        public void MarginsAndResizeAskForARepaint()
        {
            int invalidated = 0;
            // A margin of 200 on every side is more than the 320 by 240 chart.
            _chart.Margin = new MarginPadding(200); // no room left to draw in
            Draw();
            // The handler is attached after the first Draw, so only the changes below are counted.
            _chart.Invalidated += (s, e) => invalidated++;
            _chart.Margin = new MarginPadding();
            Assert.Equal(1, invalidated);
            Draw();
            _chart.Width = 300;
            // A width change asks for a repaint too, bringing the count to 2.
            Assert.Equal(2, invalidated);
        }

        [Fact]
        public void MarginPaddingComparesWithNull()
        {
            MarginPadding none = null;
            // The asserts expect the comparison operators to accept null on either side.
            Assert.False(new MarginPadding() == none);
            Assert.True(new MarginPadding() != none);
            Assert.True(none == null);
        }

        [Fact]
        public void TooltipWrapsInANarrowChart()
        {
            _chart.ChartType = ChartType.Bar;
            _chart.Series.Remove(_sales);
            _chart.ShowLegend = false;
            Point p = FindTop(Draw(), CostsColor);
            // The tap point was found at full width; after the shrink, the same point opens a
            // tooltip too narrow for more than one character.
            _chart.Width = 24; // one character already fills the tooltip's width
            // The tap runs on a background thread, so a tap that never returns fails the Join
            // after 10 seconds without keeping the test process alive.
            var tap = new System.Threading.Thread(() => _chart.Tap(p.X, p.Y)) { IsBackground = true };
            tap.Start();
            Assert.True(tap.Join(10000));
            Assert.Equal("9", _chart.TooltipText);
        }

        [Fact]
        public void GridLinesEndAtTheChartArea()
        {
            _chart.ChartType = ChartType.Bar;
            _chart.ShowLegend = false;
            _chart.BarChart.MainAxis.GridLines = true;
            _chart.BarChart.MainAxis.ShowLabels = false;
            _chart.BarChart.PrimaryAxis.Inverted = true; // the main axis now lies at the top
            Bitmap bmp = Draw();
            int bottom = _chart.Height - 16; // default margin 16
            // The strip covers the two pixel rows just below the chart area, x 40 to 299, where no
            // grid line should reach.
            Assert.Equal(0, Count(bmp, Color.Black, new Rectangle(40, bottom + 1, 260, 2)));
        }
    }
}
