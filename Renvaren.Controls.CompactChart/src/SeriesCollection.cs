/*
 * Typed collection of chart series that owns each series while it is inside. Insert and replace
 * accept only a Series that has no Parent yet. When a series is added, the collection sets its
 * Parent to the chart and subscribes to its Changed event; removing or clearing undoes both.
 * Adding, removing, clearing or changing any member sets the chart's Valid flag to false.
 */
using System;
using System.Collections;

namespace Renvaren.Controls.CompactChart
{
    public class SeriesCollection : CollectionBase
    {
        #region " initialization "

        /// <summary>
        /// Chart that is given to each member as its Parent and marked invalid whenever the
        /// contents change.
        /// </summary>
        private CompactChart Parent;

        public SeriesCollection(CompactChart parent)
        {
            Parent = parent;
        }

        #endregion
        #region " public funcs "

        public void Remove(Series series)
        {
            List.Remove(series);
        }

        public int Add(Series series)
        {
            return List.Add(series);
        }

        public void Insert(int index, Series series)
        {
            List.Insert(index, series);
        }

        public bool Contains(Series series)
        {
            return InnerList.Contains(series);
        }

        #endregion
        #region " public properties "

        public Series this[int index]
        {
            get
            {
                return (Series)InnerList[index];
            }
        }

        /// <summary>
        /// Linear search that returns the first series whose Name matches; throws
        /// IndexOutOfRangeException when none does.
        /// </summary>
        public Series this[string name]
        {
            get
            {
                foreach (Series current in InnerList)
                {
                    if (current.Name == name)
                    {
                        return current;
                    }
                }
                throw new IndexOutOfRangeException();
            }
        }

        /// <summary>
        /// Counted on every call, so it always reflects the current IsVisible flags.
        /// </summary>
        public int VisibleCount
        {
            get
            {
               
                int result = 0;
                foreach (Series current in InnerList)
                {
                    if (current.IsVisible)
                    {
                        result++;
                    }
                }
                return result;
            }
        }
		#endregion
		#region " CollectionBase overrides "

		/// <summary>
		/// Releases every member before the list is emptied, so no series keeps a Parent or a
		/// handler after a clear.
		/// </summary>
		protected override void OnClear()
        {
            foreach (Series current in InnerList)
            {
                Unregister(current);
            }
            base.OnClear();
        }

        /// <summary>
        /// Rejects values that are not a Series, and series that already belong to a chart, so one
        /// series is never shared by two collections.
        /// </summary>
        protected override void OnInsert(int index, object value)
        {
            Series series;
            series = value as Series;
            if (series == null)
            {
                throw new ArgumentException();
            }
            if (!(series.Parent == null))
            {
                throw new ArgumentException();
            }
            base.OnInsert(index, value);
        }

        protected override void OnSet(int index, object oldValue, object newValue)
        {
            Series series;
            series = newValue as Series;
            if (series == null)
            {
                throw new ArgumentException();
            }
            if (!(series.Parent == null))
            {
                throw new ArgumentException();
            }

            base.OnSet(index, oldValue, newValue);
        }

        protected override void OnInsertComplete(int index, object value)
        {
            base.OnInsertComplete(index, value);
            Register(value as Series);
        }

        /// <summary>
        /// On replacement the old series is released and the new one taken over; the new one's
        /// Parent was checked to be null in OnSet.
        /// </summary>
        protected override void OnSetComplete(int index, object oldValue, object newValue)
        {
            base.OnSetComplete(index, oldValue, newValue);
            Unregister(oldValue as Series);
            Register(newValue as Series);
        }

        /// <summary>
        /// Released before removal while the series is still in the list; OnRemoveComplete then
        /// invalidates the chart.
        /// </summary>
        protected override void OnRemove(int index, object value)
        {
            Unregister(value as Series);
            base.OnRemove(index, value);
        }

        /// <summary>
        /// Calling OnSeriesChanged at the end marks the chart invalid as soon as a series is added.
        /// </summary>
        private void Register(Series series)
        {
            series.Parent = Parent;
            series.Changed += new EventHandler(OnSeriesChanged);
            OnSeriesChanged(series);
        }

        private void Unregister(Series series)
        {
            series.Parent = null;
            // A new delegate for the same method and target compares equal, so this removes the
            // handler that Register added.
            series.Changed -= new EventHandler(OnSeriesChanged);
        }

        protected override void OnRemoveComplete(int index, object value)
        {
            OnSeriesChanged(value as Series);
        }

        protected override void OnClearComplete()
        {
            OnSeriesChanged(null);
        }

        private void OnSeriesChanged(object sender, EventArgs e)
        {
            OnSeriesChanged(sender as Series);
        }

        /// <summary>
        /// Every change path ends here; the series argument is not used, so a null from
        /// OnClearComplete is fine.
        /// </summary>
        private void OnSeriesChanged(Series series)
        {
            Parent.Valid = false;
        }
		#endregion
	}
}
