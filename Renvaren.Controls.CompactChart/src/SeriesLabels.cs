/*
 * Provides a series of text labels, used as category names, rather than numbers, and sets its
 * display type to Independent in every constructor. Each label's numeric value is its position
 * counting from 1, matching the numbers Axis.Draw shows when no category series is given.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Renvaren.Controls.CompactChart
{
    public class SeriesLabels: Series
    {
        #region ctors
        public SeriesLabels()
        {
            _labels = new string[0];
            _count = 0;
            base.DisplayType = SeriesDisplay.Independent;
        }


        public SeriesLabels(Color color, String name, string[] labels): base(color, name)
        {
            _labels = labels;
            _count = labels.Length;
            base.DisplayType = SeriesDisplay.Independent;
        }

        /// <summary>
        /// Starts with count null labels, which GetText reports as empty strings.
        /// </summary>
        public SeriesLabels(Color color, String name, int count): base(color, name)
        {
            _labels = new string[count];
            _count = count;
            base.DisplayType = SeriesDisplay.Independent;
        }
        #endregion

        #region properties
        public string[] Labels
        {
            get { return _labels; }
            set
            {
                _labels = value;
                _count = value.Length;
                OnChanged(EventArgs.Empty);
            }
        }


        public SeriesDisplay DisplayType
        {
            get { return base.DisplayType; }
            set { base.DisplayType = value; }
        }

        /// <summary>
        /// Designer serialization never persists the display type, since every constructor sets it.
        /// </summary>
        private bool ShouldSerializeDisplayType()
        {
            return false;
        }

        public override int Count
        {
            get { return _count; }
        }

        public override object this[int index]
        {
            get { return _labels[index]; }
            set
            {
                // The value is stored as text, and a change is raised only when the text differs.
                string newLabel = Convert.ToString(value);
                if (_labels[index] != newLabel)
                {
                    _labels[index] = newLabel; OnChanged(EventArgs.Empty);
                }
            }
        }

        public override string GetText(int index)
        {
            string s = _labels[index];
            if (s != null)
                return s;
            return "";
        }


        public override double GetValue(int index)
        {
            return index + 1;
        }

        #endregion

        #region private members

        private int _count;
        private string[] _labels;

        #endregion
    }
}
