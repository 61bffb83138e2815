/*
 * Holds a series' values in a ring buffer so that it can roll: once full, each new value replaces
 * the oldest one. Logical index 0 is always the oldest value; _first marks where it sits in the
 * array and _count says how many slots hold data. Values replaces the buffer with a full array,
 * Capacity resizes it while keeping the order, and AddNext and the indexer setter raise Changed.
 */
using System;

namespace Renvaren.Controls.CompactChart
{
    public class SeriesByData : Series
    {
		/// <summary>
		/// Number of slots holding data, from 0 up to _capacity.
		/// </summary>
		private int _count;
		/// <summary>
		/// Array position of logical index 0, the oldest value.
		/// </summary>
		private int _first;
		private int _capacity;
		private double[] _values = new double[0];
		
        public SeriesByData()
        {
        }

        /// <summary>
        /// The series starts full, with one value per array element.
        /// </summary>
        public SeriesByData(System.Drawing.Color color, string name, double[] values): base( color, name )
        {
            Values = values;
        }

        /// <summary>
        /// The series starts empty, with room for capacity values before AddNext starts
        /// overwriting.
        /// </summary>
        public SeriesByData(System.Drawing.Color color, string name, int capacity): base( color, name )
        {
            _count = 0;
            _first = 0;
            _capacity = capacity;
            _values = new double[capacity];
        }

		public double[] Values
		{
			get
			{
				return _values;
			}
			set
			{
                // The given array itself becomes the buffer, so later changes to that array show
                // in the series. The buffer counts as full, so the next AddNext overwrites element
                // 0.
                _values = value;
                _count = value.Length;
                _capacity = value.Length;
                _first = 0;
				OnChanged(EventArgs.Empty);
			}
		}

        public int Capacity
        {
            get
            {
                return _capacity;
            }
            set
            {
                // Copies the values oldest first into a new array of the new size. When shrinking,
                // the oldest values are kept: a full buffer holding 10,11,12,13,14 resized to 3
                // keeps 10,11,12.
                int oldCount = _values.Length;
                double[] newValues = new double[value];
                if (_count > value)
                {
                    _count = value;
                }
                for (int i = 0; i < _count; i++)
                {
                    newValues[i] = _values[(_first + i) % oldCount];
                }
                _values = newValues;
                _first = 0;
                _capacity = value;
            }
        }

        public override int Count
        {
            get
            {
                return _count;
            }
        }

        /// <summary>
        /// While the buffer has room the value goes after the newest one; when it is full it
        /// overwrites the oldest and _first moves up. With capacity 3 holding 1,2,3, AddNext(4)
        /// writes to slot 0 and sets _first to 1, so the logical order becomes 2,3,4.
        /// </summary>
        public void AddNext(double value)
        {
            if (_count < _capacity)
            {
                _values[(_first + _count) % _capacity] = value;
                _count++;
            }
            else
            {
                _values[_first] = value;
                _first = (_first + 1) % _capacity;
            }
            OnChanged(System.EventArgs.Empty);
        }

        public override object this[int index]
        {
            get
            {
                // A negative index reads the oldest value; an index past the stored count falls
                // through to the base indexer.
                if (index < 0)
                {
                    index = 0;
                }
                if (index >= _count)
                {
                    return base[index];
                }
                return _values[(_first + index) % _capacity];
            }
            set
            {
                double newVal = Convert.ToDouble(value);
                int pos = (_first + index) % _capacity;
                if (_values[pos] != newVal)
                {
                    _values[pos] = newVal;
                    OnChanged(System.EventArgs.Empty);
                }
            }
        }
    }

}
