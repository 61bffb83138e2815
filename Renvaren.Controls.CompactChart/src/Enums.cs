/*
 * Option values for chart type, markers, pie direction and series display. DoughnutChart
 * multiplies PieDirection's ±2 by π, giving a signed full turn.
 */
namespace Renvaren.Controls.CompactChart
{
    public enum ChartType
    {
        Pie,
        Doughnut,
        Bar,
        Line,
        Area
    }

    public enum MarkerStyle
    {
        None = -1,
        Default = 0,
        X = 1,
        Plus = 2,
        Dot = 3,
        Square = 4
    }

    public enum PieDirection
    {
        Clockwise = -2,
        Anticlockwise = 2
    }

    public enum SeriesDisplay
    {
        Primary,
        Secondary,
        Independent,
        Hidden
    }
}
