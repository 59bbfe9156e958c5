/*
 * Extends ObjectListView so that the header menu opens a translated column selection dialog and
 * every sort groups rows by the ToolFailure column first. MakeColumnSelectMenu lets the base class
 * build the menu and then replaces its last entry with one that opens MyColumnSelectionForm with
 * Lang. That form relabels itself before the base OpenOn shows it, and a null Lang leaves its
 * texts as they are.
 */
using BrightIdeasSoftware;
using syreTix;
using System;
using System.Windows.Forms;

namespace TmsnetPlugin
{
    public class OLVCustom : ObjectListView
    {
        #region Attributs
        public Language Lang { private get; set; }
        #endregion

        public OLVCustom()
        {
            InitializeComponent();
        }

        protected override bool HandleHeaderRightClick(int columnIndex)
        {
            return base.HandleHeaderRightClick(columnIndex);
        }

        public override ToolStripDropDown MakeColumnSelectMenu(ToolStripDropDown strip)
        {
            base.MakeColumnSelectMenu(strip);

            // The last entry is treated as the dialog launcher only in model dialog mode. It is
            // removed and added again under the same label so that the new handler can pass Lang.
            if (this.SelectColumnsOnRightClickBehaviour == ObjectListView.ColumnSelectBehaviour.ModelDialog && strip.Items.Count > 0)
            {
                ToolStripItem item = strip.Items[strip.Items.Count - 1];
                strip.Items.Remove(item);

                EventHandler handler = new EventHandler(
                       delegate(object sender, EventArgs args)
                {
                    new MyColumnSelectionForm().OpenOn(this, Lang);
                });

                //Add a new one
                strip.Items.Add(MenuLabelSelectColumns, null, handler);
            }

            return strip;
        }

        #region Windows Form Designer generated code
        private void InitializeComponent()
        {
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            this.SuspendLayout();
            // 
            // OLVCustom
            // 
            this.BeforeSorting += new System.EventHandler<BrightIdeasSoftware.BeforeSortingEventArgs>(OLVCustom_BeforeSorting);
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
            this.ResumeLayout(false);
        }
        #endregion

        private void OLVCustom_BeforeSorting(object sender, BeforeSortingEventArgs e)
        {
            int toolFailureIndex = this.Columns["ToolFailure"].Index;

            // Each sort uses a two-key comparer: ToolFailure descending first, then the clicked
            // column in the requested order to break ties. The list must have a column named
            // ToolFailure.
            this.CustomSorter = delegate(OLVColumn column, SortOrder order) { this.ListViewItemSorter = new ColumnComparer((OLVColumn)this.Columns[toolFailureIndex], SortOrder.Descending, column, order); };
        }
    }

    class MyColumnSelectionForm : ColumnSelectionForm
    {

        public void OpenOn(OLVCustom olv, syreTix.Language language)
        {
            if (language != null)
            {
                try
                {
                    // The title's key is the bare prefix, and each top-level control's key is the
                    // prefix plus its Name. If any lookup throws, the remaining texts stay
                    // unchanged and the dialog still opens.
                    this.Text = language.GetMsg("MyColumnSelectionForm_");
                    foreach(Control c in Controls)
                    {
                        var msg = language.GetMsg("MyColumnSelectionForm_" + c.Name);
                        c.Text = msg;
                    }
                }
                catch {} 
            }
            base.OpenOn(olv);
        }
    }
}
