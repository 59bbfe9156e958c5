// Stand-in for the ObjectListView library's helpers (BrightIdeasSoftware, not served here): the typed
// wrapper, the column choice dialog, the header filter menu and the CSV exporter.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;

namespace BrightIdeasSoftware
{
    /// <summary>Typed access to the models of an ObjectListView.</summary>
    public class TypedObjectListView<T> where T : class
    {
        public TypedObjectListView(ObjectListView olv)
        {
            this.ListView = olv;
        }

        public ObjectListView ListView { get; private set; }

        public T SelectedObject
        {
            get { return this.ListView.SelectedObject as T; }
            set { this.ListView.SelectedObject = value; }
        }

        public IList<T> SelectedObjects
        {
            get { return this.ListView.SelectedObjects.OfType<T>().ToList(); }
            set { this.ListView.SelectedObjects = value == null ? null : new ArrayList(value.ToList()); }
        }

        public IList<T> Objects
        {
            get { return this.ListView.Objects.OfType<T>().ToList(); }
            set { this.ListView.SetObjects(value); }
        }

        public IList<T> CheckedObjects
        {
            get { return this.ListView.CheckedObjects.OfType<T>().ToList(); }
            set { this.ListView.CheckedObjects = value == null ? null : new ArrayList(value.ToList()); }
        }

        public T GetModelObject(int index)
        {
            return this.ListView.GetModelObject(index) as T;
        }
    }

    /// <summary>Dialog that lets the user choose which columns show and in which order.</summary>
    public class ColumnSelectionForm : Form
    {
        private readonly CheckedListBox listColumns = new CheckedListBox();
        private readonly Button buttonMoveUp = new Button();
        private readonly Button buttonMoveDown = new Button();
        private readonly Button buttonOK = new Button();
        private readonly Button buttonCancel = new Button();
        private readonly Label label1 = new Label();

        public ColumnSelectionForm()
        {
            this.Text = "Column Selection";
            this.ClientSize = new Size(360, 300);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MinimizeBox = this.MaximizeBox = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.label1.Name = "label1";
            this.label1.Text = "Choose the columns to show:";
            this.label1.SetBounds(10, 8, 340, 18);
            this.listColumns.Name = "listColumns";
            this.listColumns.CheckOnClick = true;
            this.listColumns.SetBounds(10, 30, 250, 260);
            this.buttonMoveUp.Name = "buttonMoveUp";
            this.buttonMoveUp.Text = "Move &Up";
            this.buttonMoveUp.SetBounds(270, 30, 80, 25);
            this.buttonMoveUp.Click += (s, e) => this.Move(-1);
            this.buttonMoveDown.Name = "buttonMoveDown";
            this.buttonMoveDown.Text = "Move &Down";
            this.buttonMoveDown.SetBounds(270, 60, 80, 25);
            this.buttonMoveDown.Click += (s, e) => this.Move(1);
            this.buttonOK.Name = "buttonOK";
            this.buttonOK.Text = "&OK";
            this.buttonOK.DialogResult = DialogResult.OK;
            this.buttonOK.SetBounds(270, 230, 80, 25);
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.Text = "&Cancel";
            this.buttonCancel.DialogResult = DialogResult.Cancel;
            this.buttonCancel.SetBounds(270, 262, 80, 25);
            this.AcceptButton = this.buttonOK;
            this.CancelButton = this.buttonCancel;
            this.Controls.AddRange(new Control[] { this.label1, this.listColumns, this.buttonMoveUp, this.buttonMoveDown, this.buttonOK, this.buttonCancel });
        }

        private void Move(int delta)
        {
            int i = this.listColumns.SelectedIndex;
            if (i < 0 || i + delta < 0 || i + delta >= this.listColumns.Items.Count) return;
            object item = this.listColumns.Items[i];
            bool isChecked = this.listColumns.GetItemChecked(i);
            this.listColumns.Items.RemoveAt(i);
            this.listColumns.Items.Insert(i + delta, item);
            this.listColumns.SetItemChecked(i + delta, isChecked);
            this.listColumns.SelectedIndex = i + delta;
        }

        private class Entry
        {
            public OLVColumn Column;
            public override string ToString() { return this.Column.Text; }
        }

        /// <summary>Shows the dialog for a list; on OK applies visibility and order and rebuilds the columns.</summary>
        public void OpenOn(ObjectListView olv)
        {
            List<OLVColumn> columns = olv.AllColumns
                .OrderBy(c => c.IsVisible && c.ListView == olv ? c.DisplayIndex : (c.LastDisplayIndex < 0 ? int.MaxValue : c.LastDisplayIndex))
                .ThenBy(c => olv.AllColumns.IndexOf(c)).ToList();
            this.listColumns.Items.Clear();
            foreach (OLVColumn column in columns)
                this.listColumns.Items.Add(new Entry { Column = column }, column.IsVisible);
            if (this.ShowDialog(olv) != DialogResult.OK)
                return;
            for (int i = 0; i < this.listColumns.Items.Count; i++)
            {
                OLVColumn column = ((Entry)this.listColumns.Items[i]).Column;
                column.IsVisible = this.listColumns.GetItemChecked(i) || !column.CanBeHidden;
                column.LastDisplayIndex = i;
            }
            olv.Columns.Clear();
            olv.RebuildColumns();
        }
    }

    /// <summary>Builds the "Filtering" part of a header menu: tick the values of a column to show.</summary>
    public class FilterMenuBuilder
    {
        public static string APPLY_LABEL = "Apply";
        public static string CLEAR_ALL_FILTERS_LABEL = "Clear All Filters";
        public static string FILTERING_LABEL = "Filtering";
        public static string SELECT_ALL_LABEL = "Select All";

        /// <summary>
        /// Adds the Filtering menu even when the column has UseFiltering off. The library returns
        /// the strip unchanged for such a column.
        /// </summary>
        public virtual ToolStripDropDown MakeFilterMenu(ToolStripDropDown strip, ObjectListView listView, OLVColumn column)
        {
            ToolStripMenuItem menu = new ToolStripMenuItem(FILTERING_LABEL);
            // Lists every distinct value of every model as its own entry. The library groups
            // values through the column's ClusteringStrategy and looks at no more than
            // MaxObjectsToConsider models.
            List<object> values = listView.Objects.Cast<object>().Select(column.GetValue).Distinct().ToList();
            values.Sort(ColumnComparer.CompareValues);
            IList chosen = column.ValuesChosenForFiltering;
            List<ToolStripMenuItem> valueItems = new List<ToolStripMenuItem>();
            ToolStripMenuItem selectAll = new ToolStripMenuItem(SELECT_ALL_LABEL) { CheckOnClick = true };
            // Ticking values keeps the menus open until Apply (or a click elsewhere).
            bool keepOpen = false;
            EventHandler tick = (s, e) => { keepOpen = true; listView.BeginInvoke((MethodInvoker)delegate { keepOpen = false; }); };
            ToolStripDropDownClosingEventHandler closing = (s, e) => { e.Cancel = keepOpen && e.CloseReason == ToolStripDropDownCloseReason.ItemClicked; };
            foreach (object value in values)
            {
                ToolStripMenuItem item = new ToolStripMenuItem(column.ValueToString(value)) { Tag = value, CheckOnClick = true };
                item.Checked = chosen == null || chosen.Contains(value);
                item.Click += tick;
                valueItems.Add(item);
            }
            selectAll.Checked = valueItems.Count > 0 && valueItems.All(i => i.Checked);
            selectAll.Click += (s, e) => valueItems.ForEach(i => i.Checked = selectAll.Checked);
            selectAll.Click += tick;
            menu.DropDownItems.Add(selectAll);
            menu.DropDownItems.Add(new ToolStripSeparator());
            menu.DropDownItems.AddRange(valueItems.ToArray());
            menu.DropDownItems.Add(new ToolStripSeparator());
            menu.DropDownItems.Add(APPLY_LABEL, null, (s, e) =>
            {
                ArrayList ticked = new ArrayList(valueItems.Where(i => i.Checked).Select(i => i.Tag).ToList());
                column.ValuesChosenForFiltering = ticked.Count == 0 || ticked.Count == valueItems.Count ? null : ticked;
                listView.BuildList(true);
            });
            menu.DropDownItems.Add(CLEAR_ALL_FILTERS_LABEL, null, (s, e) =>
            {
                foreach (OLVColumn c in listView.AllColumns) c.ValuesChosenForFiltering = null;
                listView.BuildList(true);
            });
            menu.DropDown.Closing += closing;
            strip.Closing += closing;
            strip.Items.Add(menu);
            return strip;
        }
    }

    /// <summary>Writes the shown columns of some models of a list as text.</summary>
    public class OLVExporter
    {
        /// <summary>
        /// Offers no HTML format, which the library's ExportFormat also has.
        /// </summary>
        public enum ExportFormat { TabSeparated = 1, CSV = 2 }

        private readonly ObjectListView listView;
        private readonly IList models;

        public OLVExporter(ObjectListView olv) : this(olv, olv.Objects) { }

        public OLVExporter(ObjectListView olv, IEnumerable objectsToExport)
        {
            this.listView = olv;
            this.models = objectsToExport == null ? new ArrayList() : new ArrayList(objectsToExport.Cast<object>().ToList());
        }

        public string ExportTo(ExportFormat format)
        {
            List<OLVColumn> columns = this.listView.Columns.OfType<OLVColumn>().OrderBy(c => c.DisplayIndex).ToList();
            string separator = format == ExportFormat.CSV ? "," : "\t";
            Func<string, string> cell = format == ExportFormat.CSV ? (Func<string, string>)Quote : s => s.Replace('\t', ' ');
            StringBuilder sb = new StringBuilder();
            sb.AppendLine(string.Join(separator, columns.Select(c => cell(c.Text))));
            foreach (object model in this.models)
                sb.AppendLine(string.Join(separator, columns.Select(c => cell(c.GetStringValue(model)))));
            return sb.ToString();
        }

        private static string Quote(string s)
        {
            s = s ?? string.Empty;
            return s.IndexOfAny(new[] { ',', '"', '\r', '\n' }) >= 0 ? "\"" + s.Replace("\"", "\"\"") + "\"" : s;
        }
    }
}
