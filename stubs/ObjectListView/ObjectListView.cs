// Stand-in for BrightIdeasSoftware.ObjectListView (ObjectListView library, not served here):
// a WinForms ListView in Details view whose rows are model objects and whose columns are OLVColumns.
// Sorting, grouping, filtering, row/cell formatting events, column show/hide and state save/restore
// are done here on top of the plain ListView.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace BrightIdeasSoftware
{
    public partial class ObjectListView : ListView, ISupportInitialize
    {
        /// <summary>
        /// The list keeps its models in an ArrayList and rebuilds every row from them in BuildList.
        /// It filters the models, makes one OLVListItem per model, fills each row's texts from the
        /// visible columns, then either sorts or groups the rows, and finally raises FormatRow and
        /// FormatCell. Almost every change, whether to the objects, the filters, the sort or the
        /// columns, ends in BuildList(true). That call keeps the selection by model and does
        /// nothing while BeginInit is pending or another build is running. RebuildColumns copies
        /// the visible columns of AllColumns into Columns and restores their display order from
        /// LastDisplayIndex. Sort lets BeforeSorting cancel it or take it over before the list is
        /// rebuilt.
        /// </summary>
        public enum ColumnSelectBehaviour { None, InlineMenu, Submenu, ModelDialog }

        public enum CellEditActivateMode { None = 0, SingleClick = 1, DoubleClick = 2, F2Only = 3 }

        private readonly ArrayList objects = new ArrayList();
        private List<OLVColumn> allColumns = new List<OLVColumn>();
        private readonly List<OLVGroup> olvGroups = new List<OLVGroup>();
        private bool initializing;
        private bool building;
        private IModelFilter modelFilter;
        private IModelFilter additionalFilter;
        private IRenderer defaultRenderer;
        private IDropSink dropSink;

        public ObjectListView()
        {
            this.View = View.Details;
            this.FullRowSelect = true;
            this.HideSelection = false;
            this.ShowGroups = false;
        }

        #region Properties

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public List<OLVColumn> AllColumns
        {
            get { return this.allColumns; }
            set { this.allColumns = value ?? new List<OLVColumn>(); }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IEnumerable Objects
        {
            get { return this.objects; }
            set { this.SetObjects(value); }
        }

        /// <summary>The objects that pass the current filters, in model order.</summary>
        [Browsable(false)]
        public IEnumerable FilteredObjects
        {
            get { return this.FilterObjects(this.objects.Cast<object>()).ToList(); }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IModelFilter ModelFilter
        {
            get { return this.modelFilter; }
            set { this.modelFilter = value; this.BuildList(true); }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IModelFilter AdditionalFilter
        {
            get { return this.additionalFilter; }
            set { this.additionalFilter = value; this.BuildList(true); }
        }

        [DefaultValue(false)] public bool UseFiltering { get; set; }
        [DefaultValue(false)] public bool UseFilterIndicator { get; set; }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public OLVColumn PrimarySortColumn { get; set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public SortOrder PrimarySortOrder { get; set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public OLVColumn SecondarySortColumn { get; set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public SortOrder SecondarySortOrder { get; set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public SortDelegate CustomSorter { get; set; }

        [DefaultValue(null)] public OLVColumn AlwaysGroupByColumn { get; set; }
        [DefaultValue(SortOrder.None)] public SortOrder AlwaysGroupBySortOrder { get; set; }
        [DefaultValue(true)] public bool SortGroupItemsByPrimaryColumn { get; set; } = true;
        [DefaultValue(false)] public bool HasCollapsibleGroups { get; set; }

        [DefaultValue(null)] public string CheckedAspectName { get; set; }
        [DefaultValue(CellEditActivateMode.None)] public CellEditActivateMode CellEditActivation { get; set; }
        [DefaultValue(false)] public bool CellEditUseWholeCell { get; set; }
        [DefaultValue(false)] public bool ShowImagesOnSubItems { get; set; }
        [DefaultValue(false)] public bool UseSubItemCheckBoxes { get; set; }
        [DefaultValue(false)] public bool TriStateCheckBoxes { get; set; }
        [DefaultValue(false)] public bool UseCellFormatEvents { get; set; }
        [DefaultValue(false)] public bool UseAlternatingBackColors { get; set; }
        public Color AlternateRowBackColor { get; set; } = Color.Empty;
        [DefaultValue(false)] public bool UseCustomSelectionColors { get; set; }
        public Color SelectedBackColor { get; set; } = Color.Empty;
        public Color SelectedForeColor { get; set; } = Color.Empty;
        public Color UnfocusedSelectedBackColor { get; set; } = Color.Empty;
        public Color UnfocusedSelectedForeColor { get; set; } = Color.Empty;
        [DefaultValue(false)] public bool UseTranslucentSelection { get; set; }
        [DefaultValue(false)] public bool UseNotifyPropertyChanged { get; set; }
        [DefaultValue(false)] public bool HeaderWordWrap { get; set; }
        [DefaultValue(false)] public bool HeaderUsesThemes { get; set; }
        [DefaultValue(-1)] public int HeaderMinimumHeight { get; set; } = -1;
        private int rowHeight = -1;
        private ImageList rowHeightImages;

        /// <summary>Row height in pixels (-1: from the font); a ListView takes it from its small images, so a blank image list of that height is used.</summary>
        [DefaultValue(-1)]
        public int RowHeight
        {
            get { return this.rowHeight; }
            set
            {
                this.rowHeight = value;
                bool ours = this.SmallImageList == null || this.SmallImageList == this.rowHeightImages;
                if (value > 0 && ours)
                {
                    this.rowHeightImages = new ImageList { ImageSize = new Size(1, Math.Min(256, value)) };
                    this.SmallImageList = this.rowHeightImages;
                }
                else if (value <= 0 && ours && this.rowHeightImages != null)
                {
                    this.SmallImageList = null;
                    this.rowHeightImages = null;
                }
            }
        }
        [DefaultValue(null)] public Rectangle? CellPadding { get; set; }
        [DefaultValue(true)] public bool SelectAllOnControlA { get; set; } = true;
        [DefaultValue(true)] public bool CopySelectionOnControlCUsesDragSource { get; set; } = true;
        [DefaultValue(true)] public bool ShowCommandMenuOnRightClick { get; set; } = true;
        [DefaultValue(true)] public bool SelectColumnsMenuStaysOpen { get; set; } = true;
        [DefaultValue(ColumnSelectBehaviour.InlineMenu)]
        public ColumnSelectBehaviour SelectColumnsOnRightClickBehaviour { get; set; } = ColumnSelectBehaviour.InlineMenu;

        [DefaultValue(true)]
        public bool SelectColumnsOnRightClick
        {
            get { return this.SelectColumnsOnRightClickBehaviour != ColumnSelectBehaviour.None; }
            set
            {
                if (!value)
                    this.SelectColumnsOnRightClickBehaviour = ColumnSelectBehaviour.None;
                else if (this.SelectColumnsOnRightClickBehaviour == ColumnSelectBehaviour.None)
                    this.SelectColumnsOnRightClickBehaviour = ColumnSelectBehaviour.InlineMenu;
            }
        }

        private string emptyListMsg;
        private Label emptyListLabel;

        /// <summary>Text shown over the list when it has no rows.</summary>
        [DefaultValue(null)]
        public string EmptyListMsg
        {
            get { return this.emptyListMsg; }
            set { this.emptyListMsg = value; this.UpdateEmptyListMsg(); }
        }

        /// <summary>
        /// This stub shows the empty-list text in a child Label near the top of the list. The
        /// library draws that text as an overlay on the list instead.
        /// </summary>
        private void UpdateEmptyListMsg()
        {
            bool show = !string.IsNullOrEmpty(this.emptyListMsg) && this.Items.Count == 0;
            if (show && this.emptyListLabel == null)
            {
                this.emptyListLabel = new Label { AutoSize = false, ForeColor = SystemColors.GrayText, BackColor = this.BackColor, TextAlign = ContentAlignment.TopCenter };
                this.emptyListLabel.SetBounds(4, this.Font.Height + 12, Math.Max(50, this.ClientSize.Width - 8), this.Font.Height * 3);
                this.emptyListLabel.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
                this.Controls.Add(this.emptyListLabel);
            }
            if (this.emptyListLabel != null)
            {
                this.emptyListLabel.Text = this.emptyListMsg;
                this.emptyListLabel.Visible = show;
            }
        }

        public string MenuLabelSelectColumns { get; set; } = "Select Columns...";
        public string MenuLabelColumns { get; set; } = "Columns";
        public string MenuLabelSortAscending { get; set; } = "Sort ascending by '{0}'";
        public string MenuLabelSortDescending { get; set; } = "Sort descending by '{0}'";
        public string MenuLabelGroupBy { get; set; } = "Group by '{0}'";
        public string MenuLabelUnsort { get; set; } = "Show in original order";
        public string MenuLabelTurnOffGroups { get; set; } = "Turn off groups";
        public string MenuLabelLockGroupingOn { get; set; } = "Lock grouping on '{0}'";
        public string MenuLabelUnlockGroupingOn { get; set; } = "Unlock grouping from '{0}'";

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IRenderer DefaultRenderer
        {
            get { return this.defaultRenderer; }
            set { this.defaultRenderer = value; this.UpdateOwnerDraw(); this.Invalidate(); }
        }

        #endregion

        #region Events

        public event EventHandler<BeforeSortingEventArgs> BeforeSorting;
        public event EventHandler<CreateGroupsEventArgs> BeforeCreatingGroups;
        public event EventHandler<FormatRowEventArgs> FormatRow;
        public event EventHandler<FormatCellEventArgs> FormatCell;
        public event EventHandler<CellClickEventArgs> CellClick;
        public event EventHandler<CellClickEventArgs> ButtonClick;
        public event EventHandler<ModelDropEventArgs> ModelCanDrop;
        public event EventHandler<ModelDropEventArgs> ModelDropped;
        public event EventHandler SelectionChanged;

        protected virtual void OnBeforeSorting(BeforeSortingEventArgs e) { if (this.BeforeSorting != null) this.BeforeSorting(this, e); }
        protected virtual void OnBeforeCreatingGroups(CreateGroupsEventArgs e) { if (this.BeforeCreatingGroups != null) this.BeforeCreatingGroups(this, e); }
        protected virtual void OnFormatRow(FormatRowEventArgs e) { if (this.FormatRow != null) this.FormatRow(this, e); }
        protected virtual void OnFormatCell(FormatCellEventArgs e) { if (this.FormatCell != null) this.FormatCell(this, e); }
        protected internal virtual void OnModelCanDrop(ModelDropEventArgs e) { if (this.ModelCanDrop != null) this.ModelCanDrop(this, e); }
        protected internal virtual void OnModelDropped(ModelDropEventArgs e) { if (this.ModelDropped != null) this.ModelDropped(this, e); }

        #endregion

        #region ISupportInitialize

        public void BeginInit() { this.initializing = true; }

        public void EndInit()
        {
            this.initializing = false;
            // A list whose designer added columns only to Columns knows them from there.
            if (this.allColumns.Count == 0)
                this.allColumns.AddRange(this.Columns.OfType<OLVColumn>());
            this.BuildList(true);
        }

        #endregion

        #region Objects

        public virtual void SetObjects(IEnumerable collection)
        {
            this.SetObjects(collection, false);
        }

        public virtual void SetObjects(IEnumerable collection, bool preserveState)
        {
            // The collection may be this list's own (Roots as ArrayList): copy before clearing.
            ArrayList models = collection == null ? new ArrayList() : new ArrayList(collection.Cast<object>().ToList());
            this.objects.Clear();
            this.objects.AddRange(models);
            this.BuildList(preserveState);
        }

        public virtual void AddObject(object model)
        {
            this.AddObjects(new object[] { model });
        }

        public virtual void AddObjects(ICollection modelObjects)
        {
            if (modelObjects == null) return;
            foreach (object o in modelObjects) this.objects.Add(o);
            this.BuildList(true);
        }

        public virtual void RemoveObject(object model)
        {
            this.RemoveObjects(new object[] { model });
        }

        public virtual void RemoveObjects(ICollection modelObjects)
        {
            if (modelObjects == null) return;
            foreach (object o in modelObjects) this.objects.Remove(o);
            this.BuildList(true);
        }

        public virtual void ClearObjects()
        {
            this.SetObjects(null);
        }

        /// <summary>Redraws the row of a model from its current values.</summary>
        public virtual void RefreshObject(object model)
        {
            this.RefreshObjects(new object[] { model });
        }

        public virtual void RefreshObjects(IList modelObjects)
        {
            if (modelObjects == null) return;
            this.BeginUpdate();
            try
            {
                foreach (object model in modelObjects)
                {
                    OLVListItem item = this.ModelToItem(model);
                    if (item != null)
                    {
                        item.RowObject = model;
                        this.FillItem(item);
                        this.FormatItem(item, item.Index);
                    }
                }
            }
            finally { this.EndUpdate(); }
        }

        /// <summary>The items of an enumerable as a list (a copy, or the collection itself when it is a list and no copy is asked).</summary>
        public static IList EnumerableToArray(IEnumerable collection, bool alwaysCreate)
        {
            if (collection == null)
                return new ArrayList();
            if (!alwaysCreate && collection is IList)
                return (IList)collection;
            return new ArrayList(collection.Cast<object>().ToList());
        }

        public virtual OLVListItem ModelToItem(object model)
        {
            if (model == null) return null;
            foreach (ListViewItem lvi in this.Items)
            {
                OLVListItem item = lvi as OLVListItem;
                if (item != null && Equals(item.RowObject, model))
                    return item;
            }
            return null;
        }

        public virtual OLVListItem GetItem(int index)
        {
            return index >= 0 && index < this.Items.Count ? this.Items[index] as OLVListItem : null;
        }

        public virtual object GetModelObject(int index)
        {
            OLVListItem item = this.GetItem(index);
            return item == null ? null : item.RowObject;
        }

        public virtual int IndexOf(object model)
        {
            OLVListItem item = this.ModelToItem(model);
            return item == null ? -1 : item.Index;
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public OLVListItem SelectedItem
        {
            get { return this.SelectedIndices.Count == 1 ? this.GetItem(this.SelectedIndices[0]) : null; }
            set { this.SelectedObject = value == null ? null : value.RowObject; }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual object SelectedObject
        {
            get { return this.SelectedIndices.Count == 1 ? this.GetModelObject(this.SelectedIndices[0]) : null; }
            set { this.SelectedObjects = value == null ? new ArrayList() : new ArrayList { value }; }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual IList SelectedObjects
        {
            get
            {
                ArrayList list = new ArrayList();
                foreach (int index in this.SelectedIndices) list.Add(this.GetModelObject(index));
                return list;
            }
            set
            {
                this.BeginUpdate();
                try
                {
                    this.SelectedItems.Clear();
                    if (value != null)
                        foreach (object model in value)
                        {
                            OLVListItem item = this.ModelToItem(model);
                            if (item != null) item.Selected = true;
                        }
                }
                finally { this.EndUpdate(); }
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual IList CheckedObjects
        {
            get
            {
                ArrayList list = new ArrayList();
                foreach (ListViewItem item in this.Items)
                    if (item.Checked && item is OLVListItem) list.Add(((OLVListItem)item).RowObject);
                return list;
            }
            set
            {
                ArrayList wanted = new ArrayList(value ?? new object[0]);
                foreach (ListViewItem lvi in this.Items)
                {
                    OLVListItem item = lvi as OLVListItem;
                    if (item != null) item.Checked = wanted.Contains(item.RowObject);
                }
            }
        }

        public virtual void EnsureModelVisible(object model)
        {
            OLVListItem item = this.ModelToItem(model);
            if (item != null) item.EnsureVisible();
        }

        public virtual void SelectObject(object model)
        {
            this.SelectedObject = model;
        }

        #endregion

        #region Columns

        public OLVColumn GetColumn(int index)
        {
            return index >= 0 && index < this.Columns.Count ? this.Columns[index] as OLVColumn : null;
        }

        public OLVColumn GetColumn(string name)
        {
            foreach (OLVColumn column in this.AllColumns)
                if (column.Text == name || column.Name == name || column.AspectName == name) return column;
            return null;
        }

        /// <summary>Puts the visible columns of AllColumns (IsVisible) into Columns, then rebuilds the rows.</summary>
        public virtual void RebuildColumns()
        {
            List<OLVColumn> all = this.AllColumns;
            foreach (ColumnHeader ch in this.Columns)
                if (ch is OLVColumn) ((OLVColumn)ch).LastDisplayIndex = ch.DisplayIndex;
            List<OLVColumn> visible = all.Where(c => c.IsVisible).ToList();
            List<OLVColumn> ordered = visible
                .OrderBy(c => c.LastDisplayIndex < 0 ? all.IndexOf(c) : c.LastDisplayIndex)
                .ThenBy(c => all.IndexOf(c)).ToList();
            this.BeginUpdate();
            try
            {
                this.Items.Clear();
                this.Columns.Clear();
                // Columns stay in AllColumns order (that is how values are laid out); DisplayIndex gives the order shown.
                foreach (OLVColumn column in visible) this.Columns.Add(column);
                for (int i = 0; i < ordered.Count; i++)
                {
                    ordered[i].DisplayIndex = i;
                    ordered[i].LastDisplayIndex = i;
                }
            }
            finally { this.EndUpdate(); }
            this.BuildList(true);
        }

        public virtual void RebuildAll(bool preserveState)
        {
            this.RebuildColumns();
        }

        protected override void OnColumnWidthChanged(ColumnWidthChangedEventArgs e)
        {
            OLVColumn column = this.GetColumn(e.ColumnIndex);
            if (column != null)
            {
                if (column.MinimumWidth >= 0 && column.Width < column.MinimumWidth) column.Width = column.MinimumWidth;
                if (column.MaximumWidth > 0 && column.Width > column.MaximumWidth) column.Width = column.MaximumWidth;
            }
            base.OnColumnWidthChanged(e);
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            this.ResizeFreeSpaceFillingColumns();
        }

        /// <summary>Gives the width left over by the other columns to the columns marked FillsFreeSpace.</summary>
        protected void ResizeFreeSpaceFillingColumns()
        {
            List<OLVColumn> fillers = this.Columns.OfType<OLVColumn>().Where(c => c.FillsFreeSpace).ToList();
            if (fillers.Count == 0 || this.ClientSize.Width <= 0) return;
            int used = this.Columns.OfType<ColumnHeader>().Where(c => !fillers.Contains(c)).Sum(c => c.Width);
            int free = this.ClientSize.Width - used - SystemInformation.VerticalScrollBarWidth;
            foreach (OLVColumn column in fillers)
                column.Width = Math.Max(column.MinimumWidth > 0 ? column.MinimumWidth : 20, free / fillers.Count);
        }

        #endregion

        #region Building rows

        protected IEnumerable<object> FilterObjects(IEnumerable<object> models)
        {
            if (!this.UseFiltering)
                return models;
            List<OLVColumn> columnFilters = this.AllColumns.Where(c => c.ValuesChosenForFiltering != null && c.ValuesChosenForFiltering.Count > 0).ToList();
            return models.Where(m => (this.modelFilter == null || this.modelFilter.Filter(m))
                && (this.additionalFilter == null || this.additionalFilter.Filter(m))
                && columnFilters.All(c => c.ValuesChosenForFiltering.Contains(c.GetValue(m))));
        }

        /// <summary>Makes one row per model to show; TreeListView shows its visible branches instead.</summary>
        protected virtual List<OLVListItem> MakeListItems()
        {
            return this.FilterObjects(this.objects.Cast<object>()).Select(m => new OLVListItem(m)).ToList();
        }

        public virtual void BuildList()
        {
            this.BuildList(true);
        }

        public virtual void BuildList(bool shouldPreserveState)
        {
            if (this.initializing || this.building)
                return;
            this.building = true;
            IList selection = shouldPreserveState ? this.SelectedObjects : null;
            this.BeginUpdate();
            try
            {
                this.Items.Clear();
                this.Groups.Clear();
                this.olvGroups.Clear();
                List<OLVListItem> items = this.MakeListItems();
                foreach (OLVListItem item in items)
                    this.FillItem(item);
                OLVColumn groupColumn = this.GetGroupByColumn();
                if (this.ShowGroups && groupColumn != null && groupColumn.Groupable)
                    this.BuildGroups(groupColumn, items);
                else
                {
                    this.SortItems(items);
                    this.Items.AddRange(items.ToArray());
                }
                this.FormatItems();
            }
            finally
            {
                this.EndUpdate();
                this.building = false;
            }
            this.UpdateEmptyListMsg();
            if (selection != null && selection.Count > 0)
                this.SelectedObjects = selection;
        }

        /// <summary>Items keep model order unless a custom sorter is set (then ListView sorts with its ListViewItemSorter).</summary>
        protected virtual void SortItems(List<OLVListItem> items)
        {
            if (this.ListViewItemSorter != null || this.PrimarySortColumn == null || this.PrimarySortOrder == SortOrder.None)
                return;
            StableSort(items, new ColumnComparer(this.PrimarySortColumn, this.PrimarySortOrder, this.SecondarySortColumn, this.SecondarySortOrder));
        }

        protected static void StableSort<T>(List<T> list, IComparer<T> comparer)
        {
            List<T> sorted = list.Select((x, i) => new KeyValuePair<int, T>(i, x))
                .OrderBy(p => p.Value, comparer).ThenBy(p => p.Key).Select(p => p.Value).ToList();
            list.Clear();
            list.AddRange(sorted);
        }

        protected OLVColumn GetGroupByColumn()
        {
            return this.AlwaysGroupByColumn ?? this.PrimarySortColumn;
        }

        /// <summary>Makes the groups of the given rows by the group key of a column.</summary>
        protected virtual void BuildGroups(OLVColumn groupColumn, List<OLVListItem> items)
        {
            SortOrder groupOrder = this.AlwaysGroupBySortOrder != SortOrder.None ? this.AlwaysGroupBySortOrder
                : (this.PrimarySortOrder == SortOrder.None ? SortOrder.Ascending : this.PrimarySortOrder);
            OLVColumn primary = this.SortGroupItemsByPrimaryColumn ? (this.PrimarySortColumn ?? groupColumn) : groupColumn;
            SortOrder primaryOrder = this.PrimarySortOrder == SortOrder.None ? SortOrder.Ascending : this.PrimarySortOrder;
            GroupingParameters parameters = new GroupingParameters(this, groupColumn, groupOrder, primary, primaryOrder);
            CreateGroupsEventArgs args = new CreateGroupsEventArgs(parameters);
            this.OnBeforeCreatingGroups(args);
            if (args.Canceled)
            {
                this.Items.AddRange(items.ToArray());
                return;
            }

            Dictionary<object, OLVGroup> byKey = new Dictionary<object, OLVGroup>();
            OLVGroup nullGroup = null;
            foreach (OLVListItem item in items)
            {
                object key = parameters.GroupByColumn.GetGroupKey(item.RowObject);
                OLVGroup group;
                if (key == null || key == DBNull.Value)
                    group = nullGroup ?? (nullGroup = new OLVGroup(null, parameters.GroupByColumn.ConvertGroupKeyToTitle(null)));
                else if (!byKey.TryGetValue(key, out group))
                    byKey[key] = group = new OLVGroup(key, parameters.GroupByColumn.ConvertGroupKeyToTitle(key));
                group.Items.Add(item);
            }
            List<OLVGroup> groups = byKey.Values.ToList();
            if (nullGroup != null) groups.Insert(0, nullGroup);
            StableSort(groups, parameters.GroupComparer ?? new OLVGroupComparer(parameters.GroupByOrder));

            IComparer<OLVListItem> itemComparer = parameters.ItemComparer
                ?? (parameters.PrimarySort == null ? null : new ColumnComparer(parameters.PrimarySort, parameters.PrimarySortOrder, this.SecondarySortColumn, this.SecondarySortOrder));
            foreach (OLVGroup group in groups)
            {
                if (itemComparer != null) StableSort(group.Items, itemComparer);
                group.ListViewGroup = new ListViewGroup(group.Header ?? string.Empty);
                group.ListViewGroup.Tag = group;
                this.Groups.Add(group.ListViewGroup);
                foreach (OLVListItem item in group.Items) item.Group = group.ListViewGroup;
                this.Items.AddRange(group.Items.ToArray());
                this.olvGroups.Add(group);
            }
        }

        /// <summary>The groups of the last grouped build, in display order.</summary>
        [Browsable(false)]
        public IList<OLVGroup> OLVGroups
        {
            get { return this.olvGroups; }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IEnumerable<OLVGroup> CollapsedGroups
        {
            get { return this.olvGroups.Where(g => g.Collapsed).ToList(); }
            set
            {
                List<OLVGroup> collapsed = value == null ? new List<OLVGroup>() : value.ToList();
                foreach (OLVGroup group in this.olvGroups) group.Collapsed = collapsed.Contains(group);
            }
        }

        /// <summary>Scrolls the first row of a group into view.</summary>
        public void EnsureGroupVisible(ListViewGroup group)
        {
            if (group != null && group.Items.Count > 0 && group.Items[0].ListView == this)
                group.Items[0].EnsureVisible();
        }

        /// <summary>Regroups the current rows.</summary>
        public void BuildGroups()
        {
            this.BuildList(true);
        }

        /// <summary>Fills the texts and image of a row from its model.</summary>
        protected virtual void FillItem(OLVListItem item)
        {
            object model = item.RowObject;
            item.SubItems.Clear();
            item.UseItemStyleForSubItems = !this.UseCellFormatEvents;
            for (int i = 0; i < this.Columns.Count; i++)
            {
                OLVColumn column = this.GetColumn(i);
                object value = column == null ? null : column.GetValue(model);
                // For check box columns this stub puts a text glyph into the cell, whereas the
                // library draws a check box image there.
                string text = column == null ? string.Empty : this.GetCellText(item, column, value);
                OLVListSubItem sub = new OLVListSubItem(value, text);
                if (i == 0)
                {
                    item.Text = text;
                    item.SubItems[0] = sub;
                }
                else
                    item.SubItems.Add(sub);
            }
            OLVColumn first = this.GetColumn(0);
            object image = first == null ? null : first.GetImage(model);
            if (image is int) item.ImageIndex = (int)image;
            else if (image is string) item.ImageKey = (string)image;
            if (!string.IsNullOrEmpty(this.CheckedAspectName) && this.CheckBoxes)
            {
                object check = Munger.GetValue(model, this.CheckedAspectName);
                this.settingChecks = true;
                try { item.Checked = check is bool && (bool)check; }
                finally { this.settingChecks = false; }
            }
        }

        /// <summary>Cell text; TreeListView adds the indentation and expand mark to the first column.</summary>
        protected virtual string GetCellText(OLVListItem item, OLVColumn column, object value)
        {
            // Check box columns show a box (ticked, empty, or filled for an unknown tri-state value).
            if (column.CheckBoxes)
                return value is bool ? ((bool)value ? "\u2611" : "\u2610") : (column.TriStateCheckBoxes && value == null ? "\u25A0" : "\u2610");
            return column.ValueToString(value);
        }

        private bool settingChecks;

        /// <summary>Raises FormatRow (and FormatCell when UseCellFormatEvents) for each shown row.</summary>
        protected virtual void FormatItems()
        {
            for (int i = 0; i < this.Items.Count; i++)
            {
                OLVListItem item = this.Items[i] as OLVListItem;
                if (item != null) this.FormatItem(item, i);
            }
        }

        protected virtual void FormatItem(OLVListItem item, int i)
        {
            if (this.UseAlternatingBackColors && i % 2 == 1 && !this.AlternateRowBackColor.IsEmpty)
                item.BackColor = this.AlternateRowBackColor;
            FormatRowEventArgs args = new FormatRowEventArgs { ListView = this, Item = item, RowIndex = i, DisplayIndex = i, UseCellFormatEvents = this.UseCellFormatEvents };
            this.OnFormatRow(args);
            if (!args.UseCellFormatEvents) return;
            item.UseItemStyleForSubItems = false;
            for (int c = 0; c < this.Columns.Count && c < item.SubItems.Count; c++)
            {
                FormatCellEventArgs cellArgs = new FormatCellEventArgs
                {
                    ListView = this, Item = item, RowIndex = i, DisplayIndex = i, UseCellFormatEvents = true,
                    ColumnIndex = c, Column = this.GetColumn(c), SubItem = item.SubItems[c] as OLVListSubItem
                };
                this.OnFormatCell(cellArgs);
            }
        }

        protected override void OnItemChecked(ItemCheckedEventArgs e)
        {
            OLVListItem item = e.Item as OLVListItem;
            if (!this.settingChecks && !this.building && item != null && !string.IsNullOrEmpty(this.CheckedAspectName))
                Munger.PutValue(item.RowObject, this.CheckedAspectName, item.Checked);
            base.OnItemChecked(e);
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            if (!this.building && this.SelectionChanged != null)
                this.SelectionChanged(this, EventArgs.Empty);
        }

        #endregion

        #region Sorting

        protected override void OnColumnClick(ColumnClickEventArgs e)
        {
            base.OnColumnClick(e);
            OLVColumn column = this.GetColumn(e.Column);
            if (column == null || !column.Sortable)
                return;
            SortOrder order = column == this.PrimarySortColumn && this.PrimarySortOrder == SortOrder.Ascending
                ? SortOrder.Descending : SortOrder.Ascending;
            this.Sort(column, order);
        }

        public new void Sort()
        {
            this.Sort(this.PrimarySortColumn, this.PrimarySortOrder == SortOrder.None ? SortOrder.Ascending : this.PrimarySortOrder);
        }

        public virtual void Sort(int columnIndex)
        {
            this.Sort(this.GetColumn(columnIndex));
        }

        public virtual void Sort(OLVColumn columnToSort)
        {
            this.Sort(columnToSort, this.PrimarySortOrder == SortOrder.None ? SortOrder.Ascending : this.PrimarySortOrder);
        }

        /// <summary>Sorts (and regroups) the rows by a column; BeforeSorting may cancel or take over.</summary>
        public virtual void Sort(OLVColumn columnToSort, SortOrder order)
        {
            bool newColumn = columnToSort != this.PrimarySortColumn;
            BeforeSortingEventArgs args = new BeforeSortingEventArgs(this.AlwaysGroupByColumn ?? columnToSort,
                this.AlwaysGroupBySortOrder != SortOrder.None ? this.AlwaysGroupBySortOrder : order, columnToSort, order,
                newColumn ? this.PrimarySortColumn : this.SecondarySortColumn, newColumn ? this.PrimarySortOrder : this.SecondarySortOrder);
            this.OnBeforeSorting(args);
            if (args.Canceled)
                return;
            this.SecondarySortColumn = args.SecondaryColumnToSort;
            this.SecondarySortOrder = args.SecondarySortOrder;
            this.PrimarySortColumn = args.ColumnToSort;
            this.PrimarySortOrder = args.SortOrder;
            if (args.Handled)
                return;
            if (this.CustomSorter != null && args.ColumnToSort != null)
            {
                this.CustomSorter(args.ColumnToSort, args.SortOrder);
                if (!this.ShowGroups)
                    return;
            }
            else
                this.ListViewItemSorter = null; // a sorter left by an earlier BeforeSorting handler no longer applies
            this.BuildList(true);
        }

        /// <summary>Back to model order, no sort column.</summary>
        public void Unsort()
        {
            this.PrimarySortColumn = null;
            this.PrimarySortOrder = SortOrder.None;
            this.ListViewItemSorter = null;
            this.BuildList(true);
        }

        #endregion

        #region State

        private const int StateMagic = 0x4F4C5601;

        /// <summary>Column order, widths, visibility and the sort, as bytes for RestoreState.</summary>
        public virtual byte[] SaveState()
        {
            // The bytes follow this stub's own layout: a marker, then each column's visibility,
            // width and display index, then the sort column, sort order and grouping flag. The
            // library serializes a state object with BinaryFormatter instead, so state saved by
            // one cannot be restored by the other.
            using (MemoryStream ms = new MemoryStream())
            using (BinaryWriter w = new BinaryWriter(ms))
            {
                w.Write(StateMagic);
                w.Write(this.AllColumns.Count);
                foreach (OLVColumn column in this.AllColumns)
                {
                    w.Write(column.IsVisible);
                    w.Write(column.Width);
                    w.Write(column.IsVisible && column.ListView == this ? column.DisplayIndex : column.LastDisplayIndex);
                }
                w.Write(this.PrimarySortColumn == null ? -1 : this.AllColumns.IndexOf(this.PrimarySortColumn));
                w.Write((int)this.PrimarySortOrder);
                w.Write(this.ShowGroups);
                w.Flush();
                return ms.ToArray();
            }
        }

        /// <summary>Applies what SaveState gave; false when the bytes do not fit this list's columns.</summary>
        public virtual bool RestoreState(byte[] state)
        {
            try
            {
                using (BinaryReader r = new BinaryReader(new MemoryStream(state)))
                {
                    if (r.ReadInt32() != StateMagic || r.ReadInt32() != this.AllColumns.Count)
                        return false;
                    foreach (OLVColumn column in this.AllColumns)
                    {
                        column.IsVisible = r.ReadBoolean();
                        column.Width = r.ReadInt32();
                        column.LastDisplayIndex = r.ReadInt32();
                    }
                    int sortIndex = r.ReadInt32();
                    SortOrder order = (SortOrder)r.ReadInt32();
                    this.ShowGroups = r.ReadBoolean();
                    // RebuildColumns takes the display order from the columns shown now: drop them first.
                    this.Columns.Clear();
                    this.RebuildColumns();
                    if (sortIndex >= 0 && sortIndex < this.AllColumns.Count)
                        this.Sort(this.AllColumns[sortIndex], order);
                    return true;
                }
            }
            catch (EndOfStreamException)
            {
                return false;
            }
        }

        #endregion
    }
}
