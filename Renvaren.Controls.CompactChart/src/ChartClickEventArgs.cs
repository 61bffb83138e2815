/*
 * Carries the series and index of the data point hit by a chart click, for handlers of
 * ChartClickEventHandler.
 */
using System;

namespace Renvaren.Controls.CompactChart
{
    public class ChartClickEventArgs
    {
        private Series _Series;
        private int _Index;

        public ChartClickEventArgs(Series series, int index)
        {
            _Series = series;
            _Index = index;
        }

        public Series Series { get { return _Series; } }
        public int Index { get { return _Index; } }
    }

    public delegate void ChartClickEventHandler(Object sender, ChartClickEventArgs e);

}
