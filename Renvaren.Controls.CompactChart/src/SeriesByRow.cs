/*
 * Supplies one series from a single row of the parent's bound list, with one value per column,
 * taking all columns or only the named ones in order. Values are read live on each lookup and
 * cannot be assigned.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;

namespace Renvaren.Controls.CompactChart
{
	public class SeriesByRow: Series
	{
		#region properties

		/// <summary>
		/// get or set the index of row that represents the series data
		/// </summary>
		public int RowIndex
		{
			get { return _rowIndex; }
			set
			{
				if (value < 0)
					throw new ArgumentOutOfRangeException("value", "Must be positive or zero.");
				else
				{
					if (_rowIndex != value)
					{
						_rowIndex = value;
						OnChanged(EventArgs.Empty);
					}
				}
			}
		}

        public string[] ColumnNames
        {
            get { return _columnNames; }
            set { _columnNames = value; }
        }

		public override int Count
		{
			get
			{
                // Named columns take precedence over the parent's column count. Without a parent
                // the series uses its own stored values.
                if (_columnNames != null)
                    return _columnNames.Length;
				if (Parent != null)
					return Parent.ColumnCount;
				else
					return base.Count;
			}
		}

		public override object this[int index]
		{
			get
			{
				// Falls back to base storage whenever there is no parent, no matching column
				// descriptor or no item at _rowIndex. A negative index reads the first column.
				if (Parent == null)
					return base[index];

				if (index < 0)
					index = 0;

				PropertyDescriptor pc = null;
                if (_columnNames != null)
                    pc = Parent.GetDescriptor(_columnNames[index]);
                else
                    pc = Parent.GetDescriptor(index);

				if (pc == null)
					return base[index];

				object o = Parent.GetListItem(_rowIndex);
				if (o == null)
					return base[index];

				return pc.GetValue(o);
			}

			set
			{
				throw new InvalidOperationException("Cannot change bound datasource");
			}
		}
		#endregion

		#region ctors
		public SeriesByRow(): base()
		{
		}

		public SeriesByRow(Color color, string name, int rowIndex): base(color, name)
		{
			RowIndex = rowIndex;
		}

		#endregion
		#region private memebers

        string[] _columnNames;

		private int _rowIndex;

		#endregion
	}
}
