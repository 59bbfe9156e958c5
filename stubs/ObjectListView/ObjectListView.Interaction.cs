// Stand-in for BrightIdeasSoftware.ObjectListView (ObjectListView library, not served here):
// mouse handling (header menu, cell and button clicks), owner drawing through renderers, drag and drop.
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;

namespace BrightIdeasSoftware
{
    public partial class ObjectListView
    {
        /// <summary>
        /// Mouse clicks on rows become CellClick events. ColumnIndexAt finds the clicked column by
        /// walking the columns in DisplayIndex order, starting from the left edge of the first row.
        /// A left click on an editable check box column flips the model's value through
        /// GetValue/PutValue and then calls RefreshObject. A left click on a button column raises
        /// ButtonClick. Right clicks on the header are caught only when ListView has a private
        /// header_control field, as under Mono, and open a menu of sort, grouping, filter and
        /// column-choice entries. In Details view each cell goes to its column's renderer or to the
        /// default renderer. A drag sends the selected models out as an OLVDataObject, drag events
        /// go to the drop sink, and OLVDataObject.Current is cleared once DoDragDrop returns.
        /// </summary>
        private bool isSimpleDragSource;
        private Control headerControl;

        #region Cells under the mouse

        /// <summary>Index (in Columns) of the visible column under an x position of the client area (or header).</summary>
        protected int ColumnIndexAt(int x)
        {
            // Rows start left of the client area when the list is scrolled sideways.
            int left = this.Items.Count > 0 ? this.Items[0].GetBounds(ItemBoundsPortion.Entire).Left : 0;
            foreach (ColumnHeader column in this.Columns.Cast<ColumnHeader>().OrderBy(c => c.DisplayIndex))
            {
                if (x >= left && x < left + column.Width)
                    return column.Index;
                left += column.Width;
            }
            return -1;
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            OLVListItem item = this.GetItemAt(e.X, e.Y) as OLVListItem;
            int columnIndex = this.ColumnIndexAt(e.X);
            CellClickEventArgs args = new CellClickEventArgs
            {
                ListView = this, Item = item, Model = item == null ? null : item.RowObject,
                RowIndex = item == null ? -1 : item.Index, ColumnIndex = columnIndex, Column = this.GetColumn(columnIndex),
                ClickCount = e.Clicks, Location = e.Location, ModifierKeys = Control.ModifierKeys
            };
            if (this.CellClick != null)
                this.CellClick(this, args);
            // A click on an editable check box cell flips the model's value.
            if (item != null && args.Column != null && args.Column.CheckBoxes && args.Column.IsEditable && e.Button == MouseButtons.Left)
            {
                object value = args.Column.GetValue(item.RowObject);
                object next = value is bool && (bool)value ? (object)false
                    : (args.Column.TriStateCheckBoxes && value is bool ? null : (object)true);
                args.Column.PutValue(item.RowObject, next);
                this.RefreshObject(item.RowObject);
            }
            if (item != null && args.Column != null && args.Column.IsButton && this.ButtonClick != null && e.Button == MouseButtons.Left)
                this.ButtonClick(this, args);
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            Message m = Message.Create(this.IsHandleCreated ? this.Handle : IntPtr.Zero, 0x0203,
                IntPtr.Zero, new IntPtr((e.Y << 16) | (e.X & 0xFFFF)));
            if (!this.HandleLButtonDblClick(ref m))
                base.OnMouseDoubleClick(e);
        }

        /// <summary>Left double click on the list; true when handled (no MouseDoubleClick then).</summary>
        protected virtual bool HandleLButtonDblClick(ref Message m)
        {
            return false;
        }

        #endregion

        #region Header menu

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            // Under Mono the header is a private child control of the list: listen to its right clicks.
            System.Reflection.FieldInfo field = typeof(ListView).GetField("header_control",
                System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            Control header = field == null ? null : field.GetValue(this) as Control;
            if (header != null && header != this.headerControl)
            {
                this.headerControl = header;
                header.MouseUp += this.HeaderMouseUp;
            }
            this.ResizeFreeSpaceFillingColumns();
        }

        private void HeaderMouseUp(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
                this.HandleHeaderRightClick(this.ColumnIndexAt(e.X));
        }

        /// <summary>Shows the header menu of a column (sort, filter, column choice); true when shown.</summary>
        protected virtual bool HandleHeaderRightClick(int columnIndex)
        {
            ToolStripDropDown menu = this.MakeRightClickCommandMenu(columnIndex);
            if (menu == null || menu.Items.Count == 0)
                return false;
            menu.Show(Cursor.Position);
            return true;
        }

        /// <summary>The header menu of a column.</summary>
        public virtual ContextMenuStrip MakeRightClickCommandMenu(int columnIndex)
        {
            OLVColumn column = this.GetColumn(columnIndex);
            ContextMenuStrip strip = new ContextMenuStrip();
            if (this.CanShowSortMenu(column))
                this.AddSortMenuItems(strip, column);
            if (this.UseFiltering && column != null && column.UseFiltering)
            {
                if (strip.Items.Count > 0) strip.Items.Add(new ToolStripSeparator());
                new FilterMenuBuilder().MakeFilterMenu(strip, this, column);
            }
            if (this.SelectColumnsOnRightClick)
            {
                if (strip.Items.Count > 0) strip.Items.Add(new ToolStripSeparator());
                this.MakeColumnSelectMenu(strip);
            }
            return strip;
        }

        protected bool CanShowSortMenu(OLVColumn column)
        {
            return this.ShowCommandMenuOnRightClick && column != null && column.Sortable;
        }

        protected void AddSortMenuItems(ToolStrip strip, OLVColumn column)
        {
            strip.Items.Add(string.Format(this.MenuLabelSortAscending, column.Text), null, (s, a) => this.Sort(column, SortOrder.Ascending));
            strip.Items.Add(string.Format(this.MenuLabelSortDescending, column.Text), null, (s, a) => this.Sort(column, SortOrder.Descending));
            if (column.Groupable)
                strip.Items.Add(string.Format(this.MenuLabelGroupBy, column.Text), null, (s, a) => { this.ShowGroups = true; this.Sort(column, SortOrder.Ascending); });
            if (this.AlwaysGroupByColumn == null && column.Groupable)
                strip.Items.Add(string.Format(this.MenuLabelLockGroupingOn, column.Text), null, (s, a) => { this.AlwaysGroupByColumn = column; this.ShowGroups = true; this.BuildList(true); });
            else if (this.AlwaysGroupByColumn != null)
                strip.Items.Add(string.Format(this.MenuLabelUnlockGroupingOn, this.AlwaysGroupByColumn.Text), null, (s, a) => { this.AlwaysGroupByColumn = null; this.BuildList(true); });
            if (this.ShowGroups)
                strip.Items.Add(this.MenuLabelTurnOffGroups, null, (s, a) => { this.ShowGroups = false; this.BuildList(true); });
            else if (this.PrimarySortColumn != null)
                strip.Items.Add(this.MenuLabelUnsort, null, (s, a) => this.Unsort());
        }

        /// <summary>Adds the column choice to a menu, as SelectColumnsOnRightClickBehaviour says.</summary>
        public virtual ToolStripDropDown MakeColumnSelectMenu(ToolStripDropDown strip)
        {
            switch (this.SelectColumnsOnRightClickBehaviour)
            {
                case ColumnSelectBehaviour.InlineMenu:
                    this.AddColumnItems(strip.Items);
                    break;
                case ColumnSelectBehaviour.Submenu:
                    ToolStripMenuItem sub = new ToolStripMenuItem(this.MenuLabelColumns);
                    this.AddColumnItems(sub.DropDownItems);
                    strip.Items.Add(sub);
                    break;
                case ColumnSelectBehaviour.ModelDialog:
                    strip.Items.Add(this.MenuLabelSelectColumns, null, (s, a) => this.ShowColumnSelectForm(this));
                    break;
            }
            return strip;
        }

        private void AddColumnItems(ToolStripItemCollection items)
        {
            foreach (OLVColumn column in this.AllColumns)
            {
                OLVColumn col = column;
                ToolStripMenuItem item = new ToolStripMenuItem(col.Text) { Checked = col.IsVisible, Enabled = col.CanBeHidden };
                item.Click += (s, a) => { col.IsVisible = !col.IsVisible; this.RebuildColumns(); };
                items.Add(item);
            }
        }

        protected void ShowColumnSelectForm(object sender)
        {
            new ColumnSelectionForm().OpenOn(this);
        }

        #endregion

        #region Owner drawing through renderers

        private void UpdateOwnerDraw()
        {
            this.OwnerDraw = this.defaultRenderer != null || this.AllColumns.Any(c => c.Renderer != null);
        }

        protected override void OnDrawColumnHeader(DrawListViewColumnHeaderEventArgs e)
        {
            e.DrawDefault = true;
            base.OnDrawColumnHeader(e);
        }

        protected override void OnDrawItem(DrawListViewItemEventArgs e)
        {
            e.DrawDefault = this.View != View.Details;
            base.OnDrawItem(e);
        }

        protected override void OnDrawSubItem(DrawListViewSubItemEventArgs e)
        {
            OLVColumn column = this.GetColumn(e.ColumnIndex);
            IRenderer renderer = column == null ? null : (column.Renderer ?? this.defaultRenderer);
            OLVListItem item = e.Item as OLVListItem;
            if (renderer == null || item == null)
                e.DrawDefault = true;
            else
                renderer.Render(e, column, item.RowObject);
            base.OnDrawSubItem(e);
        }

        #endregion

        #region Drag and drop

        /// <summary>Rows can be dragged out of this list (their models are what is dropped).</summary>
        [DefaultValue(false)]
        public bool IsSimpleDragSource
        {
            // In this stub this is only a flag that OnItemDrag reads. In the library, setting it
            // installs a SimpleDragSource as DragSource or clears it, and getting it reports
            // whether a DragSource is set.
            get { return this.isSimpleDragSource; }
            set { this.isSimpleDragSource = value; }
        }

        [DefaultValue(false)]
        public bool IsSimpleDropSink
        {
            get { return this.dropSink is SimpleDropSink; }
            set { this.DropSink = value ? new SimpleDropSink() : null; }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IDropSink DropSink
        {
            get { return this.dropSink; }
            set
            {
                this.dropSink = value;
                if (value != null) value.ListView = this;
                this.AllowDrop = value != null;
            }
        }

        protected override void OnItemDrag(ItemDragEventArgs e)
        {
            base.OnItemDrag(e);
            if (!this.isSimpleDragSource || this.SelectedIndices.Count == 0)
                return;
            OLVDataObject data = new OLVDataObject(this, this.SelectedObjects);
            try
            {
                this.DoDragDrop(data, DragDropEffects.All);
            }
            finally
            {
                // DoDragDrop returns when the drag is over, dropped or not.
                OLVDataObject.Current = null;
                if (this.dropSink != null) this.dropSink.Leave();
            }
        }

        protected override void OnDragEnter(DragEventArgs e)
        {
            base.OnDragEnter(e);
            if (this.dropSink != null) this.dropSink.Enter(e);
        }

        protected override void OnDragOver(DragEventArgs e)
        {
            base.OnDragOver(e);
            if (this.dropSink != null) this.dropSink.Over(e);
        }

        protected override void OnDragDrop(DragEventArgs e)
        {
            base.OnDragDrop(e);
            if (this.dropSink != null) this.dropSink.Drop(e);
        }

        protected override void OnDragLeave(EventArgs e)
        {
            base.OnDragLeave(e);
            if (this.dropSink != null) this.dropSink.Leave();
        }

        #endregion
    }
}
