// Stand-in for the BrightIdeasSoftware ObjectListView library (not served here): list items, groups,
// comparers and the event argument types the project's screens use.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace BrightIdeasSoftware
{
    public delegate void SortDelegate(OLVColumn column, SortOrder sortOrder);

    public enum DropTargetLocation { None, Background, Item, BelowItem, AboveItem, LeftOfItem, RightOfItem, SubItem }

    /// <summary>A row of an ObjectListView: remembers the model it shows.</summary>
    public class OLVListItem : ListViewItem
    {
        public OLVListItem(object rowObject)
        {
            this.RowObject = rowObject;
        }

        public object RowObject { get; set; }

        /// <summary>Depth in a TreeListView (0 for roots and plain lists).</summary>
        public int Level { get; set; }

        public OLVListSubItem GetSubItem(int index)
        {
            return index >= 0 && index < this.SubItems.Count ? this.SubItems[index] as OLVListSubItem : null;
        }
    }

    public class OLVListSubItem : ListViewItem.ListViewSubItem
    {
        public OLVListSubItem(object modelValue, string text)
        {
            this.ModelValue = modelValue;
            this.Text = text;
        }

        public object ModelValue { get; private set; }
    }

    /// <summary>A group of rows sharing one group key of the grouping column.</summary>
    public class OLVGroup
    {
        public OLVGroup(object key, string header)
        {
            this.Key = key;
            this.Header = header;
            this.Items = new List<OLVListItem>();
        }

        public object Key { get; set; }
        public string Header { get; set; }
        public bool Collapsed { get; set; }
        public List<OLVListItem> Items { get; private set; }
        public IList Contents
        {
            get { ArrayList models = new ArrayList(); foreach (OLVListItem item in this.Items) models.Add(item.RowObject); return models; }
        }
        public ListViewGroup ListViewGroup { get; internal set; }
    }

    /// <summary>What a list is going to group by; handlers of BeforeCreatingGroups may change the comparers.</summary>
    public class GroupingParameters
    {
        public GroupingParameters(ObjectListView olv, OLVColumn groupByColumn, SortOrder groupByOrder,
            OLVColumn primarySort, SortOrder primarySortOrder)
        {
            this.ListView = olv;
            this.GroupByColumn = groupByColumn;
            this.GroupByOrder = groupByOrder;
            this.PrimarySort = primarySort;
            this.PrimarySortOrder = primarySortOrder;
        }

        public ObjectListView ListView { get; private set; }
        public OLVColumn GroupByColumn { get; set; }
        public SortOrder GroupByOrder { get; set; }
        public OLVColumn PrimarySort { get; set; }
        public SortOrder PrimarySortOrder { get; set; }
        public IComparer<OLVGroup> GroupComparer { get; set; }
        public IComparer<OLVListItem> ItemComparer { get; set; }
    }

    /// <summary>Orders rows by the value of a column, then by a second column on ties.</summary>
    public class ColumnComparer : IComparer, IComparer<OLVListItem>
    {
        private readonly OLVColumn column;
        private readonly SortOrder sortOrder;
        private readonly ColumnComparer secondComparer;

        public ColumnComparer(OLVColumn col, SortOrder order)
        {
            this.column = col;
            this.sortOrder = order;
        }

        public ColumnComparer(OLVColumn col, SortOrder order, OLVColumn col2, SortOrder order2) : this(col, order)
        {
            if (col2 != null && col2 != col && order2 != SortOrder.None)
                this.secondComparer = new ColumnComparer(col2, order2);
        }

        public int Compare(object x, object y)
        {
            return this.Compare((OLVListItem)x, (OLVListItem)y);
        }

        public int Compare(OLVListItem x, OLVListItem y)
        {
            if (this.sortOrder == SortOrder.None)
                return 0;
            int result = this.column == null ? 0 : CompareValues(this.column.GetValue(x.RowObject), this.column.GetValue(y.RowObject));
            if (this.sortOrder == SortOrder.Descending)
                result = -result;
            if (result == 0 && this.secondComparer != null)
                result = this.secondComparer.Compare(x, y);
            return result;
        }

        /// <summary>Nulls first; same-typed comparables by their own order; else by text.</summary>
        public static int CompareValues(object a, object b)
        {
            if (a == DBNull.Value) a = null;
            if (b == DBNull.Value) b = null;
            if (a == null || b == null)
                return a == null ? (b == null ? 0 : -1) : 1;
            IComparable ca = a as IComparable;
            // Two strings are the same type here, so they go through string.CompareTo, which is
            // culture-aware and case-sensitive: "apple" and "Apple" come out unequal. In the
            // library, strings are always compared ignoring case, so the same pair compares as
            // equal and its order falls to the second column.
            if (ca != null && a.GetType() == b.GetType())
                return ca.CompareTo(b);
            return string.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCultureIgnoreCase);
        }
    }

    /// <summary>Default ordering of groups: by key, in the grouping order.</summary>
    internal class OLVGroupComparer : IComparer<OLVGroup>
    {
        private readonly SortOrder order;
        public OLVGroupComparer(SortOrder order) { this.order = order; }
        public int Compare(OLVGroup x, OLVGroup y)
        {
            int result = ColumnComparer.CompareValues(x.Key, y.Key);
            return this.order == SortOrder.Descending ? -result : result;
        }
    }

    public class BeforeSortingEventArgs : CancelEventArgs
    {
        public BeforeSortingEventArgs(OLVColumn groupColumn, SortOrder groupOrder, OLVColumn column, SortOrder order,
            OLVColumn column2, SortOrder order2)
        {
            this.SecondaryColumnToSort = column2;
            this.SecondarySortOrder = order2;
            this.ColumnToGroupBy = groupColumn;
            this.GroupByOrder = groupOrder;
            this.ColumnToSort = column;
            this.SortOrder = order;
        }

        public bool Canceled { get { return this.Cancel; } set { this.Cancel = value; } }
        public bool Handled { get; set; }
        public OLVColumn ColumnToGroupBy { get; set; }
        public SortOrder GroupByOrder { get; set; }
        public OLVColumn ColumnToSort { get; set; }
        public SortOrder SortOrder { get; set; }
        public OLVColumn SecondaryColumnToSort { get; set; }
        public SortOrder SecondarySortOrder { get; set; }
    }

    public class CreateGroupsEventArgs : EventArgs
    {
        public CreateGroupsEventArgs(GroupingParameters parameters) { this.Parameters = parameters; }
        public GroupingParameters Parameters { get; private set; }
        public IList<OLVGroup> Groups { get; set; }
        public bool Canceled { get; set; }
    }

    public class FormatRowEventArgs : EventArgs
    {
        public ObjectListView ListView { get; internal set; }
        public OLVListItem Item { get; internal set; }
        public object Model { get { return this.Item == null ? null : this.Item.RowObject; } }
        public int RowIndex { get; internal set; }
        public int DisplayIndex { get; internal set; }
        public bool UseCellFormatEvents { get; set; }
    }

    public class FormatCellEventArgs : FormatRowEventArgs
    {
        public int ColumnIndex { get; internal set; }
        public OLVColumn Column { get; internal set; }
        public OLVListSubItem SubItem { get; internal set; }
        public object CellValue { get { return this.SubItem == null ? null : this.SubItem.ModelValue; } }
    }

    public class CellClickEventArgs : EventArgs
    {
        public ObjectListView ListView { get; internal set; }
        public object Model { get; internal set; }
        public OLVListItem Item { get; internal set; }
        public OLVColumn Column { get; internal set; }
        public int RowIndex { get; internal set; }
        public int ColumnIndex { get; internal set; }
        public int ClickCount { get; internal set; }
        public Point Location { get; internal set; }
        public Keys ModifierKeys { get; internal set; }
        public bool Handled { get; set; }
    }

    public class CellEditEventArgs : EventArgs
    {
        public OLVColumn Column { get; internal set; }
        public object RowObject { get; internal set; }
        public OLVListItem ListViewItem { get; internal set; }
        public object Value { get; internal set; }
        public object NewValue { get; set; }
        public bool Cancel { get; set; }
        public Control Control { get; set; }
    }

    public class ItemsChangedEventArgs : EventArgs { }

    public class ModelDropEventArgs : EventArgs
    {
        public ObjectListView ListView { get; internal set; }
        public ObjectListView SourceListView { get; internal set; }
        public IList SourceModels { get; internal set; }
        public object TargetModel { get; internal set; }
        public OLVListItem DropTargetItem { get; internal set; }
        public DropTargetLocation DropTargetLocation { get; internal set; }
        public DragDropEffects Effect { get; set; }
        public string InfoMessage { get; set; }
        public bool Handled { get; set; }
        public int MouseX { get; internal set; }
        public int MouseY { get; internal set; }

        /// <summary>Redraws the dragged models in their list and the target in the list dropped on.</summary>
        public void RefreshObjects()
        {
            if (this.SourceListView != null)
                this.SourceListView.RefreshObjects(this.SourceModels);
            if (this.ListView != null && this.ListView != this.SourceListView)
                this.ListView.RefreshObjects(this.SourceModels);
            if (this.ListView != null && this.TargetModel != null)
                this.ListView.RefreshObject(this.TargetModel);
        }
    }
}
