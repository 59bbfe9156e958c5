/*
 * Extends ObjectListView in two ways. The column selection entry of the header menu opens a
 * localized MyColumnSelectionForm instead of the stock dialog. The BeforeSorting handler installs
 * a sorter that orders by the ToolFailure column before the clicked one. Lang should be set before
 * the menu item is clicked, because with null the form keeps its default texts.
 */
using LorroTro;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using syreTix;
using BrightIdeasSoftware;

namespace LorroTro
{
    /// <summary>
    /// Custom version of ObjectListView, adding custom event and/or customization.
    /// </summary>
    public class OLVCustom : BrightIdeasSoftware.ObjectListView
    {
        #region OLV Customization
        /// <summary>
        /// Get the Language to which we are working with
        /// </summary>
        public Language Lang { private get; set; }

        /// <summary>
        /// Respond to clicks on the Header of the columns
        /// </summary>
        /// <param name="columnIndex">Index of the column that the user clicked on</param>
        /// <returns>The value returned from the base class</returns>
        protected override bool HandleHeaderRightClick(int columnIndex)
        {
            return base.HandleHeaderRightClick(columnIndex);
        }

        public override ToolStripDropDown MakeColumnSelectMenu(ToolStripDropDown strip)
        {
            base.MakeColumnSelectMenu(strip);
            // The entry is replaced only in ModelDialog mode. The Count check avoids indexing an
            // empty strip.
            if (this.SelectColumnsOnRightClickBehaviour ==
                BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.ModelDialog && strip.Items.Count > 0)
            {
                // Takes the item the base class appended last as the select-columns entry and
                // swaps it for one with the same label that opens the localized form.
                System.Windows.Forms.ToolStripItem lastItem = strip.Items[strip.Items.Count - 1];
                strip.Items.Remove(lastItem);
                EventHandler newEvent = new EventHandler(delegate(object sender, EventArgs args)
                    {
                        MyColumnSelectionForm columnSelectForm = new MyColumnSelectionForm();
                        columnSelectForm.OpenOn(this, Lang);
                    });
                strip.Items.Add(base.MenuLabelSelectColumns, null, newEvent);
            }
            return strip;
        }
        #endregion

        #region Automatically generated
        private void InitializeComponent()
        {
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            this.SuspendLayout();
            // 
            // OLVCustom
            // 
            this.BeforeSorting += new System.EventHandler<BrightIdeasSoftware.BeforeSortingEventArgs>(this.OLVCustom_BeforeSorting);
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

        #region Sorter

        private void OLVCustom_BeforeSorting(object sender, BeforeSortingEventArgs e)
        {
            // Columns["ToolFailure"] returns null when no column has that name, so Index would
            // throw. The list needs such a column.
            int columnIndex = this.Columns["ToolFailure"].Index;
            this.CustomSorter = delegate(OLVColumn column, SortOrder order)
            {
                // Rows are compared by ToolFailure in descending order first. For example, rows
                // with equal ToolFailure values then fall back to the clicked column in the
                // requested order.
                this.ListViewItemSorter = new ColumnComparer(this.GetColumn(columnIndex), SortOrder.Descending, column, order);
            };
        }
        #endregion
    }
}
