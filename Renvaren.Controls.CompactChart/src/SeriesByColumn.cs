/*
 * Reads a series' values from one column of the list bound to the chart control. The column is
 * found by index when one is set and by name otherwise. Count follows the bound list's row count.
 * A missing parent, column or row falls back to the base Series value of index + 1.
 */
using System;
using System.Drawing;
using System.ComponentModel;

namespace Renvaren.Controls.CompactChart
{
	public class SeriesByColumn: Series
	{
        #region Properties and Variables
        // name of column in DataGrid from which we want to get Values
        private string _columnName = "";

        // index of column in DataGrid from which we want to get values
        private int _columnIndex = -1;
        #endregion

        public SeriesByColumn () 
        {
        }

        /// <summary>
        /// Creates Series for Columnname
        /// </summary>
        /// <param name="color">Color of Series</param>
        /// <param name="name">Name of Series</param>
        /// <param name="columnName">columnName from which we get Values for Series</param>
        public SeriesByColumn(Color color, string name, string columnName) : base(color, name) 
        {
            ColumnName = columnName;
        }

        /// <summary>
        /// Creates Series for Columnname
        /// </summary>
        /// <param name="color">Color of Series</param>
        /// <param name="name">Name of Series</param>
        /// <param name="columnIndex">index of column from which we get Values for Series</param>
        public SeriesByColumn(Color color, string name, int columnIndex) : base(color, name) 
        {
            ColumnIndex = columnIndex;
        }

        /// <summary>
        /// Gets or sets the Name of the Column
        /// </summary>
        public string ColumnName
        {
            get 
            {
                return _columnName; 
            }
            set
            {
                if (value == null)
                    value = "";

                if(_columnName != value)
                {
                    _columnName = value;
                    // Clearing the index makes the new name the lookup key, because the indexer
                    // prefers any index of 0 or more.
                    _columnIndex = -1;

                    OnChanged(EventArgs.Empty);
                }
            }
        }

        private bool ShouldSerializeColumnName()
        {
            return (_columnName.Length > 0);
        }

        /// <summary>
        /// Gets or sets the Index of the Column
        /// </summary>
        public int ColumnIndex
        {
            get 
            {
                return _columnIndex;
            }
            set
            {
                // Setting an index leaves ColumnName unchanged; the name is used again only after
                // the index drops below 0 or a new name is set.
                if(_columnIndex != value)
                {
                    _columnIndex = value;

                    OnChanged(EventArgs.Empty);
                }
            }
        }

        private bool ShouldSerializeColumnIndex()
        {
            return (_columnIndex >= 0);
        }

        /// <summary>
        /// Gets in how many Rows are data
        /// </summary>
        public override int Count
        {
            get
            {
                // With a parent this is its row count, which is 1 while no list is bound; without
                // a parent it is 256.
                if(Parent != null)
                    return Parent.DataCount; // how much Values are in Series

                return base.Count;
            }
        }

        /// <summary>
        /// Gets data on given Index
        /// </summary>
        /// <param name="index">index of desired data</param>
        /// <returns>data for desired index</returns>
        public override object this[int index]
        {
            get
            {
                if(Parent == null)
                    return base[index];

                PropertyDescriptor propertyDescriptor = null;

                // The descriptor is looked up on every read rather than stored, so it follows the
                // parent's current property list.
                if(_columnIndex >= 0)
                    propertyDescriptor = Parent.GetDescriptor(_columnIndex);
                else
                    propertyDescriptor = Parent.GetDescriptor(_columnName);

                // An unknown column name or an unbound parent gives no descriptor, and the series
                // then yields 1, 2, 3 and so on.
                if(propertyDescriptor == null)
                    return base[index];

                // A negative index asks the parent for its current item instead of a row.
                object obj = Parent.GetListItem(index);

                if(obj == null)
                    return base[index];

                return propertyDescriptor.GetValue(obj);
            }
            set
            {
                // Values come only from the bound list, so writing through the series is refused.
                throw new InvalidOperationException("Cannot change bound datasource");
            }
        }
	}
}
