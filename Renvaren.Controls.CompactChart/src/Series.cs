/*
 * Supplies the values, colours, display name and text format for one chart series, and caches a
 * run of its values as doubles with their minimum and maximum for drawing. The base class serves
 * 256 values counting up from 1, and derived series override the indexer and Count to read real
 * data. Every setter that really changes a value raises Changed. A static table of 48 default
 * colours backs Color and SelectedColor whenever no colour was set and a chart has given the
 * series a VisibleIndex.
 */
using System;
using System.Drawing;

namespace Renvaren.Controls.CompactChart
{
    public class Series
    {
        private const int MaxCount = 256;

        #region Default Colors
        /// <summary>
        /// Eight groups of six colours, filled once by the static constructor; GetColor wraps any
        /// index into this table.
        /// </summary>
        static readonly Color[] DefaultColors = new Color[6*8];
        static Series __DefaultSeries = null;

		/// <summary>
		/// Each pass derives channel levels from the bits of i and writes six orderings of them
		/// into slots 6*i to 6*i+5. For i = 0, l = m = 256 and n = 0, so l1 = 0, m1 = 256 and n1 =
		/// 0, which after clamping gives (255,0,0), (255,255,0), (0,0,255), (0,255,0), (255,0,255)
		/// and (0,255,255). For i = 1, n = 128, so m1 = n1 = 128 and slot 6 becomes (255,128,0).
		/// </summary>
		static Series()
		{
			for(int i = 0; i < 8; i++)
			{
				int l = (i & 2) == 2 ? 192 : MaxCount;
				int m = (i & 4) == 4 ? 192 : MaxCount;
				int n = (i & 1) == 1 ? m >> 1 : 0;
				
				int l1 = (l * (MaxCount - m)) >> 8;
				int m1 = (l * (MaxCount - n)) >> 8;
				int n1 = (l * (MaxCount - m + n)) >> 8;

				// Levels are worked out on a 0 to 256 scale, but Color.FromArgb accepts only 0 to
				// 255, so 256 is clamped. Because m is 192 or 256, l1 stays at or below 64 and n1
				// at or below 160, so only l and m1 can reach 256.
				if(l == MaxCount)
					l = 255;

				if (l1 == MaxCount)
					l1 = 255;

				if (m1 == MaxCount)
					m1 = 255;

				if (n1 == MaxCount)
					n1 = 255;

				DefaultColors[6*i] = Color.FromArgb(l, n1, l1);
				DefaultColors[6*i + 1] = Color.FromArgb(m1, l, l1);
				DefaultColors[6*i + 2] = Color.FromArgb(n1, l1, l);
				DefaultColors[6*i + 3] = Color.FromArgb(l1, l, n1);
				DefaultColors[6*i + 4] = Color.FromArgb(l, l1, m1);
				DefaultColors[6*i + 5] = Color.FromArgb(l1, m1, l);
			}
		}

		internal static Color GetColor(int index) 
		{
			// The index wraps modulo 48, so the 49th visible series reuses the first colour.
			return DefaultColors[index % (DefaultColors.Length)];
		}

        /// <summary>
        /// Created on first read and then shared; it has no Parent, so it reports the base 256
        /// counting values.
        /// </summary>
        public static Series Default
        {
            get
            {
                if(__DefaultSeries == null)
                    __DefaultSeries = new Series();

                return __DefaultSeries;
            }
        }
        #endregion

        /// <summary>
        /// Owning chart control; while it is null, SeriesByColumn falls back to the base Count and
        /// values.
        /// </summary>
        internal protected CompactChart Parent = null;

        #region Properties and Variables
        /// <summary>
        /// Position among the visible series, written by Chart.PrepareChart before each draw; while
        /// it is -1, no default colour is looked up.
        /// </summary>
        internal int VisibleIndex = -1;

        // Color of the Series
        private Color _color = Color.Empty;

        // Color of the Series when selected (displayed as StateColor)
        private Color _selectedColor = Color.Empty;

        // Index of selected value in Series
        private int _selectedIndex = -1;

        // Name of the Series used for display in Legend
        private string _name = "";

        // Display type of Series (Primary, Secondary etc)
        private SeriesDisplay _displayType = SeriesDisplay.Primary;

        // Format for values when displayed
        private string _formatString = null;

        // used from charts to send Changed events
        internal event EventHandler Changed = null;
        #endregion

        // default constructor
		protected internal Series()
		{
		}

        // Create series based on title color of the series and name of the series
		protected Series(Color color, string name)
		{
			_color = color;
			Name = name;
		}

        //Create series where you specify Standard and Selected color plus name of the series
		protected Series(Color color, Color selectedColor, string name)
		{
			_color = color;
			_selectedColor = selectedColor;
			Name = name;
		}

		public SeriesDisplay DisplayType
		{
			get
			{
                return _displayType;
			}
			set 
			{
                if(_displayType != value)
                {
                    _displayType = value;
                    OnChanged(EventArgs.Empty);
                }
			}
		}

        /// <summary>
        /// By the designer's ShouldSerialize convention, the property is written out only when it
        /// differs from Primary.
        /// </summary>
        private bool ShouldSerializeDisplayType()
        {
            return _displayType != SeriesDisplay.Primary;
        }

		public bool IsSecondary
		{
			get
			{ 
                return _displayType == SeriesDisplay.Secondary; 
            }
		}

        /// <summary>
        /// Gets or sets the Series color
        /// </summary>
        public Color Color
        {
            get
            {
                // An unset colour comes from the default table by visible position, so
                // VisibleIndex 2 gives entry 2; before the first draw, Color.Empty itself is
                // returned.
                if(_color == Color.Empty && VisibleIndex > -1)
                    return GetColor(VisibleIndex);

                return _color;
            }
            set
            {
                if(!_color.Equals(value))
                {
                    _color = value;
                    OnChanged(EventArgs.Empty);
                }
            }
        }

        /// <summary>
        /// Gets a value indicating whether something was set to color or not (if not, colors are generated for different charts)
        /// </summary>
        /// <returns>true if color was set</returns>
        private bool ShouldSerializeColor()
        {
            return (_color != Color.Empty);
        }

        /// <summary>
        /// Gets selected Series color
        /// </summary>
        public Color SelectedColor
        {
            get
            {
                // Default selected colours count back from the end of the table: VisibleIndex 0
                // gets entry 47 and 1 gets 46, which keeps them apart from the normal colours of
                // the first series. VisibleIndex 48 wraps back to entry 47.
                if(_selectedColor == Color.Empty && VisibleIndex > -1)
                    return GetColor(DefaultColors.Length - VisibleIndex % DefaultColors.Length - 1);

                return _selectedColor; 
            }
            set
            {
                if(!_selectedColor.Equals(value))
                {
                    _selectedColor = value;
                    OnChanged(EventArgs.Empty);
                }
            }
        }

        private bool ShouldSerializeSelectedColor()
        {
            return (_selectedColor != Color.Empty);
        }

        public int SelectedIndex
        {
            get
            {
                return _selectedIndex;
            }
            set
            {
                // The range check runs only when the value changes; accepted values are -1 through
                // Count - 1, where Count may be the bound list's row count.
                if (!_selectedIndex.Equals(value))
                {
                    if (value < -1 || value >= Count)
                        throw new ArgumentOutOfRangeException("Value must be between -1 and Count.");

                    _selectedIndex = value;
                    OnChanged(EventArgs.Empty);
                }
            }
        }

        /// <summary>
        /// Gets or sets the Series name 
        /// </summary>
        public string Name
        {
            get
            {
                return _name;
            }
            set
            {
                // Null is stored as an empty string, so Name never returns null and
                // ShouldSerializeName can read Length.
                if (value == null)
                    value = "";

                if (_name != value)
                {
                    _name = value;
                    OnChanged(EventArgs.Empty);
                }
            }
        }

        private bool ShouldSerializeName()
        {
            return (_name.Length > 0);
        }

        /// <summary>
        /// Gets a value that determins if Series s visible or not
        /// </summary>
        /// <remarks>see SeriesDisplay for visible and invisible properties</remarks>
        public bool IsVisible
        {
            get 
            {
                // Any display type other than Primary or Secondary hides the series, and
                // PrepareChart then skips it.
                return _displayType == SeriesDisplay.Primary || _displayType == SeriesDisplay.Secondary;
            }
        }

        public string FormatString
        {
            get
            {
                if(_formatString != null)
                    return _formatString;

                return "{0}";
            }
            set
            {
                // An explicit "{0}" is stored as null, the same as the default, so it neither
                // raises Changed nor gets serialized.
                if("{0}" == value)
                    value = null;

                if(value != _formatString)
                {
                    _formatString = value;
                    OnChanged(EventArgs.Empty);
                }
            }
        }

        private bool ShouldSerializeFormatString()
        {
            return !(_formatString == null);
        }

        /// <summary>
        /// Gets data on given index
        /// </summary>
        /// <param name="index">index of desired data</param>
        /// <returns>data for desired index</returns>
        public virtual object this[int index]
        {
            get
            {
                // Base data is the 1-based position boxed as an int, so index 0 gives 1; writes
                // are ignored.
                return (index + 1);
            }
            set
            {
            }
        }

        /// <summary>
        /// Gets double value on given index
        /// </summary>
        /// <param name="index">index of desired value</param>
        /// <returns>double value for desired index</returns>
        public virtual double GetValue(int index)
        {
            return Convert.ToDouble(this[index]);
        }

        /// <summary>
        /// Gets displayable value on given index
        /// </summary>
        /// <param name="index">index of desired value</param>
        /// <returns>object where you can call ToString method (float to specified decimal places etc)</returns>
        public virtual string GetText(int index)
        {
            // With FormatString "{0:F1}" and an item of 2, the text is "2.0".
            return string.Format(FormatString, this[index]);
        }

        /// <summary>
        /// Gets numver of all values
        /// </summary>
        public virtual int Count
        {
            get
            {
                return MaxCount;
            }
        }

        #region Internal only - chart cache system

        internal void CacheValues(int from, int length, bool positive)
        {
            // A zero or negative length leaves the previous cache, Minimum and Maximum untouched.
            if (length <= 0)
                return;

            if (_cachedData == null || _cachedData.Length != length)
                _cachedData = new double[length];

            _cacheIndex = from;
            _cacheMinimum = double.MaxValue;
            _cacheMaximum = double.MinValue;

            // Values are read from position from onwards but stored from slot 0, so cache slots
            // count from from. With positive set, 3, -5 and 2 are cached as 3, 5 and 2, which
            // gives Minimum 2 and Maximum 5.
            for (int i = 0; i < length; i++)
            {
                double value = this.GetValue(from);

                if (positive && value < 0)
                    value = -value;

                _cachedData[i] = value;

                if (value < _cacheMinimum)
                    _cacheMinimum = value;

                if (value > _cacheMaximum)
                    _cacheMaximum = value;

                from++;
            }
        }

        /// <summary>
        /// Valid only after CacheValues has run with a positive length; index counts from the from
        /// passed there, not from the start of the series.
        /// </summary>
        internal double GetCachedValue(int index)
        {
            return _cachedData[index];
        }

        private int _cacheIndex = 0;
        private double[] _cachedData = null;
        private double _cacheMinimum = 0f;
        private double _cacheMaximum = 0f;

        internal double Minimum
        {
            get
            {
                return _cacheMinimum;
            }
        }

        internal double Maximum
        {
            get
            {
                return _cacheMaximum;
            }
        }
        #endregion

        /// <summary>
        /// Called when something changes (Color, Name etc) and informs chart to redraw itself
        /// </summary>
        /// <param name="e">not used</param>
        protected void OnChanged(EventArgs e)
        {
            if (Changed != null)
                Changed(this, e);
        }
    }
}
