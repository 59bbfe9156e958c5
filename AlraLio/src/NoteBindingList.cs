using System;
using System.Collections.Generic;
using System.ComponentModel;
using brideRia;

namespace AlraLio
{
    /// <summary>
    /// Simple BindingList derivation that implements sorting
    /// the specialized sort method expected.
    /// </summary>
    internal class NoteBindingList :
        BindingList<T_Note>,
        ISortComparer<T_Note>,
        IComparer<T_Note>
    {
        /// <summary>
        /// True only while ApplySortCore runs; OnListChanged drops every event then, so the single
        /// Reset raised at the end is the only notification.
        /// </summary>
        private bool isSorting;
        private ISortComparer<T_Note> sortComparer;
        private bool isSorted;

        private ListSortDirection sortDirection;
        private PropertyDescriptor sortProperty;
        private PropertyDescriptor _SortProperty;

        #region Properties

        /// <summary>
        /// Assign a sort comparer to the binding list.
        /// </summary>
        public ISortComparer<T_Note> SortComparer
        {
            get { return sortComparer; }
            set
            {
                if (value == null)
                {
                    throw new ArgumentNullException("SortComparer", "Value cannot be null.");
                }

                // We just replace our internal comparer 
                sortComparer = value;
            }
        }

        /// <summary>
        /// We support sorting we always return true.
        /// </summary>
        protected override bool SupportsSortingCore
        {
            get { return true; }
        }

        /// <summary>
        /// Return the sort state of the list.  Required
        /// when SupportsSortingCore returns true.
        /// </summary>
        protected override bool IsSortedCore
        {
            get { return isSorted; }
        }

        /// <summary>
        /// Return the sort direction of the list.  Required when
        /// SupportsSortingCore returns true.
        /// </summary>
        protected override ListSortDirection SortDirectionCore
        {
            get { return sortDirection; }
        }

        /// <summary>
        /// Return the sort property of the list.  Required when
        /// SupportsSortingCore returns true.
        /// </summary>
        protected override PropertyDescriptor SortPropertyCore
        {
            get { return sortProperty; }
        }

        #endregion

        /// <summary>
        /// Turned off by AddRange so that each Add raises no ListChanged. One Reset is raised once
        /// all items are in.
        /// </summary>
        private bool propagateEvent = true;
        public event EventHandler Sorted;

        public NoteBindingList()
        {
            // By default the list sorts itself through Compare, driven by SortProperty and
            // SortDirection. A replacement comparer gets the same two values from ApplySortCore.
            sortComparer = this; // default implementation
        }

        #region core BindingList implementation

        /// <summary>
        /// A null property is ignored and leaves the current sort state and order as they were.
        /// </summary>
        protected override void ApplySortCore(PropertyDescriptor prop, ListSortDirection direction)
        {
            if (prop == null)
            {
                return;
            }

            isSorting = true;
            sortDirection = direction;
            sortProperty = prop;

            // Must be set before Sort, because Compare reads both values on every call.
            SortComparer.SortProperty = prop;
            SortComparer.SortDirection = direction;

            ((List<T_Note>)Items).Sort(SortComparer);

            isSorted = true;
            isSorting = false;

            // Raised after isSorting is cleared, otherwise OnListChanged would drop it; Sorted
            // fires only after bound controls have been reset.
            OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, 0));
            OnSorted(null, new EventArgs());
        }

        protected override void RemoveSortCore()
        {
            sortDirection = ListSortDirection.Ascending;
            sortProperty = null;
        }

        #endregion

        /// <summary>
        /// Override OnListChanged to ignore the event if we're sorting.
        /// </summary>
        /// <param name="e">The event data of the OnListChanged event.</param>
        protected override void OnListChanged(ListChangedEventArgs e)
        {
            if (!isSorting)
            {
                if (propagateEvent)
                    base.OnListChanged(e);
            }
        }

        protected virtual void OnSorted(object sender, EventArgs e)
        {
            if (Sorted != null)
            {
                Sorted(sender, e);
            }
        }

        /// <summary>
        /// Replaces the whole content rather than appending. An empty list leaves the list empty
        /// and still raises one Reset. While sorted, the new items are ordered with the comparer's
        /// last property and direction.
        /// </summary>
        public void AddRange(List<T_Note> noteList)
        {
            propagateEvent = false;
            ClearItems();

            foreach (T_Note t_note in noteList)
                Add(t_note);

            propagateEvent = true;

            // if list is currently sorted do the sort
            if (isSorted)
            {
                ((List<T_Note>)Items).Sort(SortComparer);
            }

            ListChangedEventArgs args = new ListChangedEventArgs(ListChangedType.Reset, -1);
            OnListChanged(args);
        }

        #region ISortComparer<Note> Members

        public PropertyDescriptor SortProperty
        {
            get { return _SortProperty; }
            set { _SortProperty = value; }
        }

        public ListSortDirection SortDirection { get; set; }

        #endregion

        #region IComparer<Note> Members

        /// <summary>
        /// Missing property, or a value that is null or not IComparable, yields 0 (equal).
        /// List.Sort is not stable, so such items may change order.
        /// </summary>
        public int Compare(T_Note x, T_Note y)
        {
            if (SortProperty == null)
            {
                return 0;
            }
            IComparable a = SortProperty.GetValue(x) as IComparable;
            IComparable b = SortProperty.GetValue(y) as IComparable;
            if (a == null || b == null)
            {
                return 0;
            }
            // The "Type" column is ordered by T_Type.NoteType, not by the property value. Its
            // value must still pass the IComparable check above.
            if (SortProperty.Name == "Type")
            {
                return Compare(x.T_Type, y.T_Type);
            }
            else
            {
                return SortDirection == ListSortDirection.Ascending ? a.CompareTo(b) : b.CompareTo(a);
            }
        }

        private int Compare(T_Type x, T_Type y)
        {
            if (SortDirection == ListSortDirection.Ascending)
            {
                return x.NoteType.CompareTo(y.NoteType);
            }
            else
            {
                return y.NoteType.CompareTo(x.NoteType);
            }
        }

        #endregion

        /// <summary>
        /// Looks for the item with the specified key and returns its position.
        /// </summary>
        /// <param name="prop">The PropertyDescriptor to search on.  This ListSortDescriptionCollection
        /// now can hold multiple properties hence the first parameter to find core. In this version
        /// of the FindCore method, we will be searching only on one property which could be populated
        /// by the caller and passed in.</param>
        /// <param name="key">The value of the property parameter to search for</param>
        /// <returns>The position of the item if found, -1 otherwise.</returns>
        protected override int FindCore(PropertyDescriptor prop, object key)
        {
            // The prop argument is ignored; key is matched against each note's ID with Equals, so
            // it must be the same type as ID. The first match wins, and -1 means none.
            int foundIndex = -1;
            for (int i = 0; i < this.Count; i++)
            {
                if (this.Items[i].ID.Equals(key))
                {
                    foundIndex = i;
                    break;
                }
            }
            return foundIndex;
        }

        /// <summary>
        /// The FindCore function can only work if SupportsSearchingCore returns true.
        /// </summary>
        protected override bool SupportsSearchingCore
        {
            get { return true; }
        }
    }
}
