// Example: a CompactChart bound to a small DataTable; the combo box picks the chart kind and the
// label shows what the last ChartClick reported.
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Renvaren.Controls.CompactChart;

static class Program
{
    [STAThread]
    static void Main()
    {
        // Four months of Sales and Costs; the column names are the strings each SeriesByColumn
        // below is given as its last argument.
        var table = new DataTable();
        table.Columns.Add("Month", typeof(string));
        table.Columns.Add("Sales", typeof(double));
        table.Columns.Add("Costs", typeof(double));
        table.Rows.Add("Jan", 10, 4);
        table.Rows.Add("Feb", 6, 9);
        table.Rows.Add("Mar", 8, 7);
        table.Rows.Add("Apr", 12, 5);

        var form = new Form { Text = "CompactChart example", ClientSize = new Size(360, 300) };
        var kinds = new ComboBox { Dock = DockStyle.Top, DropDownStyle = ComboBoxStyle.DropDownList };
        var clicked = new Label { Dock = DockStyle.Bottom, Text = "Tap the chart" };
        var chart = new Renvaren.Controls.CompactChart.CompactChart { Dock = DockStyle.Fill, BackColor = Color.White };
        // The chart is added first because WinForms docks children starting from the last one
        // added, so the Fill control gets the space left over after the combo box and the label.
        form.Controls.Add(chart);
        form.Controls.Add(kinds);
        form.Controls.Add(clicked);

        chart.DataSource = table;
        chart.Series.Add(new SeriesLabels(Color.Gray, "Month", new[] { "Jan", "Feb", "Mar", "Apr" }));
        chart.Series.Add(new SeriesByColumn(Color.SteelBlue, "Sales", "Sales"));
        chart.Series.Add(new SeriesByColumn(Color.Orange, "Costs", "Costs"));
        // Each chart kind is pointed at "Month", the name of the SeriesLabels added above.
        foreach (Chart c in new Chart[] { chart.PieChart, chart.DoughnutChart, chart.BarChart, chart.LineChart, chart.AreaChart })
            c.XSeriesName = "Month";
        // GetText formats the tapped value with the series' FormatString, which is "{0}" here, so
        // Sales at Feb shows as "6".
        chart.ChartClick += (s, e) => clicked.Text = e.Series.Name + ", index " + e.Index + ": " + e.Series.GetText(e.Index);

        foreach (ChartType kind in Enum.GetValues(typeof(ChartType)))
            kinds.Items.Add(kind);
        kinds.SelectedIndexChanged += (s, e) => chart.ChartType = (ChartType)kinds.SelectedItem;
        // The handler is attached first, so moving from no selection to index 0 raises
        // SelectedIndexChanged and sets the chart to the first ChartType.
        kinds.SelectedIndex = 0;

        Application.Run(form);
    }
}
