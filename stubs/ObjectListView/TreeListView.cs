// Stand-in for BrightIdeasSoftware.TreeListView (ObjectListView library, not served here):
// an ObjectListView whose rows are the visible branches of a tree given by CanExpandGetter/ChildrenGetter.
// The first column shows the depth by indentation and a +/- mark; a click on the mark, or the Right/Left
// keys, expands and collapses a branch.
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;

namespace BrightIdeasSoftware
{
    public partial class TreeListView : ObjectListView
    {
        public delegate bool CanExpandGetterDelegate(object model);
        public delegate IEnumerable ChildrenGetterDelegate(object model);

        private const string Indent = "    ";
        private readonly HashSet<object> expanded = new HashSet<object>();

        public TreeListView()
        {
            this.TreeModel = new Tree(this);
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CanExpandGetterDelegate CanExpandGetter { get; set; }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ChildrenGetterDelegate ChildrenGetter { get; set; }

        [Browsable(false)]
        public Tree TreeModel { get; private set; }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IEnumerable Roots
        {
            get { return this.Objects; }
            set { this.SetObjects(value, true); }
        }

        public bool CanExpand(object model)
        {
            return model != null && this.CanExpandGetter != null && this.CanExpandGetter(model) && this.ChildrenGetter != null;
        }

        public IEnumerable GetChildren(object model)
        {
            return this.CanExpand(model) ? (this.ChildrenGetter(model) ?? new object[0]) : new object[0];
        }

        public object GetParent(object model)
        {
            Branch branch = this.TreeModel.GetBranch(model);
            return branch == null || branch.ParentBranch == null ? null : branch.ParentBranch.Model;
        }

        public bool IsExpanded(object model)
        {
            return model != null && this.expanded.Contains(model);
        }

        public virtual void Expand(object model)
        {
            if (this.CanExpand(model) && this.expanded.Add(model))
                this.BuildList(true);
        }

        public virtual void Collapse(object model)
        {
            if (model != null && this.expanded.Remove(model))
                this.BuildList(true);
        }

        public virtual void ToggleExpansion(object model)
        {
            if (this.IsExpanded(model)) this.Collapse(model); else this.Expand(model);
        }

        /// <summary>Expands every branch reachable from the roots.</summary>
        public virtual void ExpandAll()
        {
            Stack<object> todo = new Stack<object>(this.Objects.Cast<object>());
            HashSet<object> seen = new HashSet<object>();
            while (todo.Count > 0)
            {
                object model = todo.Pop();
                if (!this.CanExpand(model) || !seen.Add(model)) continue;
                this.expanded.Add(model);
                foreach (object child in this.GetChildren(model)) todo.Push(child);
            }
            this.BuildList(true);
        }

        public virtual void CollapseAll()
        {
            this.expanded.Clear();
            this.BuildList(true);
        }

        /// <summary>Children may have changed: the visible rows are made again from the getters.</summary>
        public override void RefreshObjects(IList modelObjects)
        {
            // The argument is ignored and every visible row is rebuilt from the getters. The
            // library's TreeListView refreshes the branches of the given models instead.
            this.BuildList(true);
        }

        protected override List<OLVListItem> MakeListItems()
        {
            this.TreeModel.Clear();
            List<OLVListItem> rows = new List<OLVListItem>();
            this.AddBranches(this.Objects, 0, null, rows, new HashSet<object>());
            return rows;
        }

        private void AddBranches(IEnumerable models, int level, Branch parent, List<OLVListItem> rows, HashSet<object> path)
        {
            List<OLVListItem> siblings = this.FilterObjects(models.Cast<object>()).Select(m => new OLVListItem(m) { Level = level }).ToList();
            this.SortItems(siblings);
            foreach (OLVListItem item in siblings)
            {
                Branch branch = this.TreeModel.Add(item.RowObject, parent, level);
                rows.Add(item);
                if (this.IsExpanded(item.RowObject) && this.CanExpand(item.RowObject) && path.Add(item.RowObject))
                {
                    this.AddBranches(this.GetChildren(item.RowObject), level + 1, branch, rows, path);
                    path.Remove(item.RowObject);
                }
            }
        }

        /// <summary>A tree keeps its own order: no groups.</summary>
        protected override void BuildGroups(OLVColumn groupColumn, List<OLVListItem> items)
        {
            this.Items.AddRange(items.ToArray());
        }

        protected override void SortItems(List<OLVListItem> items)
        {
            // The whole list is sorted branch by branch in AddBranches.
            if (items.Count > 0 && items.Any(i => i.Level != items[0].Level))
                return;
            base.SortItems(items);
        }

        /// <summary>
        /// Depth and expansion are shown as text added before the first column's cell text. For
        /// example, an expandable but collapsed model at level 2 gets eight spaces and then "+ ".
        /// The library's TreeListView leaves the text alone and draws indentation and expand glyphs
        /// with its tree renderer.
        /// </summary>
        private string MarkOf(OLVListItem item)
        {
            string mark = this.CanExpand(item.RowObject) ? (this.IsExpanded(item.RowObject) ? "- " : "+ ") : "  ";
            return string.Concat(Enumerable.Repeat(Indent, item.Level)) + mark;
        }

        protected override string GetCellText(OLVListItem item, OLVColumn column, object value)
        {
            string text = base.GetCellText(item, column, value);
            return column.Index == 0 ? this.MarkOf(item) + text : text;
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            OLVListItem item = this.GetItemAt(e.X, e.Y) as OLVListItem;
            if (item != null && e.Button == MouseButtons.Left && this.Columns.Count > 0 && this.CanExpand(item.RowObject))
            {
                int left = item.GetBounds(ItemBoundsPortion.Entire).Left + this.Columns.Cast<ColumnHeader>().Where(c => c.DisplayIndex < this.Columns[0].DisplayIndex).Sum(c => c.Width);
                int markRight = left + TextRenderer.MeasureText(this.MarkOf(item), this.Font).Width + (this.SmallImageList == null ? 4 : this.SmallImageList.ImageSize.Width + 4);
                if (e.X >= left && e.X < markRight)
                {
                    this.ToggleExpansion(item.RowObject);
                    return;
                }
            }
            base.OnMouseClick(e);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            object model = this.SelectedObject;
            if (model != null && (e.KeyCode == Keys.Right || e.KeyCode == Keys.Add) && this.CanExpand(model) && !this.IsExpanded(model))
            {
                this.Expand(model);
                e.Handled = true;
            }
            else if (model != null && (e.KeyCode == Keys.Left || e.KeyCode == Keys.Subtract) && this.IsExpanded(model))
            {
                this.Collapse(model);
                e.Handled = true;
            }
            base.OnKeyDown(e);
        }

        /// <summary>The branches shown at the last build, found by model.</summary>
        public class Tree
        {
            private readonly Dictionary<object, Branch> branches = new Dictionary<object, Branch>();

            internal Tree(TreeListView treeView) { this.TreeView = treeView; }

            public TreeListView TreeView { get; private set; }

            public Branch GetBranch(object model)
            {
                Branch branch;
                return model != null && this.branches.TryGetValue(model, out branch) ? branch : null;
            }

            internal void Clear() { this.branches.Clear(); }

            internal Branch Add(object model, Branch parent, int level)
            {
                Branch branch = new Branch(this.TreeView, model, parent, level);
                this.branches[model] = branch;
                return branch;
            }
        }

        public class Branch
        {
            private readonly TreeListView treeView;

            internal Branch(TreeListView treeView, object model, Branch parent, int level)
            {
                this.treeView = treeView;
                this.Model = model;
                this.ParentBranch = parent;
                this.Level = level;
            }

            public object Model { get; private set; }
            public Branch ParentBranch { get; private set; }
            public int Level { get; private set; }
            public bool CanExpand { get { return this.treeView.CanExpand(this.Model); } }
            public bool IsExpanded { get { return this.treeView.IsExpanded(this.Model); } }
            public IEnumerable Children { get { return this.treeView.GetChildren(this.Model); } }
        }
    }
}
