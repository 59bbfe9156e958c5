/*
 * Loads consumable orders, fills each one with the suppliers, references and prices of that
 * consumable, and shows them grouped by alert level with coloured rows. The same list feeds the
 * ListViewPrinter for printing, preview and page setup, and is also exported to a
 * semicolon-separated file. On load the list is built first and the texts are translated after it;
 * the translation also sets the export file name pattern. Changing the selected row updates
 * SelectedConsumableID, which the context menu passes to the add-order form.
 */
#region

using System;
using System.Collections.Generic;
using System.Data.Entity.Core.Objects;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;

using BrightIdeasSoftware;
#endregion

namespace LorroTro
{
    public partial class FormShowConsumableOrder : Form
    {
        #region Constructor

        public FormShowConsumableOrder()
        {
            InitializeComponent();
        }

        #endregion

        #region Properties

        /// <summary>
        /// Holds the ConsumableID of the selected row, or 0 when SelectedObject is null. This is
        /// the value the AddOrder menu item passes on.
        /// </summary>
        public int SelectedConsumableID { get; set; }

        /// <summary>
        /// Stays empty until Translate runs. BtnExport_Click formats it with the current time as
        /// argument {0}.
        /// </summary>
        private string filenameFormat = string.Empty;

        #endregion

        #region loading

        private void FormShowManufacturingOrder_Load(object sender, EventArgs e)
        {
            GetConsumableList();
            Translate();
        }

        private void GetConsumableList()
        {
            // These lists are only placeholders, because the out arguments below replace them.
            var order = new List<VConsumableOrder>();
            var supplier = new List<Supplier_Consumable>();
            string message;
            StringBuilder strSupplier = new StringBuilder();
            StringBuilder strRefConsumable = new StringBuilder();
            StringBuilder strPrice = new StringBuilder();
            Globals.EntityManagerInterface.ConsumableOrderGetList("", out order, out message);
            Supplier supInfo = new Supplier();
            foreach (VConsumableOrder o in order)
            {
                Globals.EntityManagerInterface.GetSuppliersFromConsumable(o.ConsumableID, out supplier, out message);
                foreach (Supplier_Consumable s in supplier)
                {
                    // Checks by reference whether s is the first supplier of the list. The first
                    // entry is written without a leading separator. For example, suppliers A at
                    // 1.5 and B at 2 give "A, B" and "1.50, 2.00". A null price adds nothing, so
                    // the price text can have fewer entries than the supplier text.
                    if (supplier[0] == s)
                    {
                        strSupplier.Append(s.Supplier.SupplierName);
                        strRefConsumable.Append(s.ReferenceConsumable);
                        if (s.UnitPrice != null)
                        {
                            // The "0.00" format always gives two decimals, so 3.5 becomes "3.50".
                            // The decimal separator comes from the current culture.
                            strPrice.Append(s.UnitPrice.Value.ToString("0.00"));
                        }
                        
                    }
                    else
                    {
                        strSupplier.Append(", ").Append(s.Supplier.SupplierName);
                        strRefConsumable.Append(", ").Append(s.ReferenceConsumable);
                        if (s.UnitPrice != null)
                        {
                            strPrice.Append(", ").Append(s.UnitPrice.Value.ToString("0.00"));
                        }
                    }
                }
                o.SupplierName = strSupplier.ToString();
                o.Reference = strRefConsumable.ToString();
                o.Price = strPrice.ToString();

                // Clears the three builders so that the next order starts empty. Without this,
                // each order would also show the suppliers of every order before it.
                strSupplier.Length = 0;
                strRefConsumable.Length = 0;
                strPrice.Length = 0;
            }

            LvpConsumableOrder.Header = Globals.Lang.GetMsg("FormShowConsumableOrder");
            LvpConsumableOrder.AlwaysCenterListHeader = true;
            // Turns the numeric AlertAlarm into a translated label: 0 gives the warning text and
            // any other value the alert text. This label is the key for grouping and sorting, so
            // the group order follows the alphabetical order of the translations.
            OlvColAlertAlarm.AspectGetter = delegate(object m)
                {
                    return ((VConsumableOrder)m).AlertAlarm == 0
                               ? Globals.Lang.GetMsg("FormShowOrderWarning")
                               : Globals.Lang.GetMsg("FormShowOrderAlert");

                };
            OlvConsumableOrder.BuildGroups(OlvColAlertAlarm, SortOrder.Ascending);
            // Keeps the AlertAlarm column as the grouping column even when the user sorts by
            // another column.
            OlvConsumableOrder.AlwaysGroupByColumn = OlvColAlertAlarm;
            OlvConsumableOrder.PrimarySortColumn = OlvColAlertAlarm;
            OlvConsumableOrder.PrimarySortOrder = SortOrder.Ascending;
            OlvConsumableOrder.Objects = order;
            // Hides the column after it has been set up for grouping. RebuildColumns is needed to
            // apply IsVisible.
            OlvColAlertAlarm.IsVisible = false;
            OlvConsumableOrder.RebuildColumns();
        }

        #endregion

        #region Context Menu and Export

        private void MnuConsumableOrderAddOrder_Click(object sender, EventArgs e)
        {
            var addOrder = new FormConsumableAddOrderDetail(SelectedConsumableID);
            addOrder.Show();
        }

        private void BtnExport_Click(object sender, EventArgs e)
        {
            try
            {
                // With an empty list, no file dialog opens and only a warning is shown.
                if (OlvConsumableOrder.Objects.Cast<VConsumableOrder>().Count() > 0)
                {
                    saveFileDlg.FileName = String.Format(filenameFormat, DateTime.Now);
                    if (saveFileDlg.ShowDialog() == DialogResult.OK)
                    {
                        // FileMode.Create overwrites a file that already exists. Encoding.Default
                        // writes in the system code page.
                        using (var sw = new StreamWriter(new FileStream(saveFileDlg.FileName, FileMode.Create), Encoding.Default))
                        {
                            string textLine = String.Empty;
                            // Write the column headers.
                            foreach (ColumnHeader text in OlvConsumableOrder.Columns)
                                textLine += text.Text + ";";

                            textLine = textLine.TrimEnd(';');

                            sw.WriteLine(textLine);
                            // Items gives the rows in their displayed order. Each row writes
                            // exactly subitems 0 to 7, so a column added or removed also needs
                            // this array changed.
                            foreach (ListViewItem item in OlvConsumableOrder.Items)
                            {
                                textLine = string.Join(
                                    ";",
                                    new[]
                                    {
                                        item.SubItems[0].Text, item.SubItems[1].Text, item.SubItems[2].Text, item.SubItems[3].Text,
                                        item.SubItems[4].Text, item.SubItems[5].Text, item.SubItems[6].Text, item.SubItems[7].Text
                                    });
                                sw.WriteLine(textLine);
                            }
                        }
                    }
                }
                else
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_51"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK,
                                    MessageBoxIcon.Warning);
                }
            }
            catch (Exception ex)
            {
                // Any failure, such as a file that cannot be written, is shown to the user and is
                // not rethrown.
                MessageBox.Show(this, ex.Message, "Exception");
            }
        }

        #endregion

        #region Printing and Export

        private void BtnPrint_Click(object sender, EventArgs e)
        {
            try
            {
                var printer = new PrintDialog();
                printer.Document = LvpConsumableOrder;
                // The Selection range can only be chosen when at least one row is selected.
                printer.AllowSelection = LvpConsumableOrder.ListView.SelectedIndices.Count > 0;
                printer.AllowSomePages = true;
                printer.UseEXDialog = true;

                if (printer.ShowDialog(this) == DialogResult.OK)
                {
                    // This must be set each time, otherwise a selection-only setting from an
                    // earlier print would carry over.
                    LvpConsumableOrder.IsPrintSelectionOnly = printer.PrinterSettings.PrintRange == PrintRange.Selection;
                    if (printer.PrinterSettings.PrintRange == PrintRange.SomePages)
                    {
                        LvpConsumableOrder.FirstPage = printer.PrinterSettings.FromPage;
                        LvpConsumableOrder.LastPage = printer.PrinterSettings.ToPage;
                    }
                    else
                    {
                        LvpConsumableOrder.FirstPage = 1;
                        // A first page of 1 and a very large last page let every page print.
                        LvpConsumableOrder.LastPage = 999999;
                    }
                    LvpConsumableOrder.Print();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, "Exception");
            }
        }

        private void BtnPrintPreview_Click(object sender, EventArgs e)
        {
            try
            {
                var printpre = new PrintPreviewDialog();
                printpre.UseAntiAlias = true;
                // The preview uses the same document as printing, so settings made in page setup
                // also apply here.
                printpre.Document = LvpConsumableOrder;
                printpre.ShowDialog(this);
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, "Exception");
            }
        }

        private void BtnPageSetup_Click(object sender, EventArgs e)
        {
            try
            {
                PageSetupDialog pageset = new PageSetupDialog();
                // The dialog changes the page settings of LvpConsumableOrder directly, and Print
                // and PrintPreview then use them.
                pageset.Document = LvpConsumableOrder;
                pageset.EnableMetric = true;
                pageset.ShowDialog(this);
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, "Exception");
            }
        }
        #endregion

        #region Handlers for OlvConsumableOrder

        private void OlvConsumableOrder_BeforeCreatingGroups(object sender, CreateGroupsEventArgs e)
        {
            // Every row in a group has the same AlertAlarm label, so the rows in a group are not
            // sorted again by that column.
            this.OlvConsumableOrder.SortGroupItemsByPrimaryColumn = false;
        }

        
        private void OlvConsumableOrder_FormatRow(object sender, FormatRowEventArgs e)
        {
            var consumable = (VConsumableOrder)e.Model;

            // The alarm check runs second, so a row with both flags set ends up red instead of
            // orange.
            if (consumable.AlertWarning == 1)
            {
                e.Item.ForeColor = Color.Orange;
            }

            if (consumable.AlertAlarm == 1)
            {
                e.Item.ForeColor = Color.Red;
            }
        }
        #endregion

        private void OlvConsumableOrder_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (OlvConsumableOrder.SelectedObject != null)
                SelectedConsumableID = ((VConsumableOrder)OlvConsumableOrder.SelectedObject).ConsumableID;
            else
                SelectedConsumableID = 0;
        }

        #region Translation

        /// <summary>
        /// Replaces the designer texts with lookups in Globals.Lang. The hidden AlertAlarm column
        /// is not renamed, because its group labels come from its AspectGetter. This must run
        /// before any export, since it sets filenameFormat.
        /// </summary>
        private void Translate()
        {
            // Forms & Groupboxes
            Text = Globals.Lang.GetMsg("FormShowConsumableOrder");

            // Label
            OlvColConsumableName.Text = Globals.Lang.GetMsg("FormShowConsumableOrderConsumableName");
            OlvColConsumableType.Text = Globals.Lang.GetMsg("FormShowConsumableOrderConsumableType");
            OlvColDescription.Text = Globals.Lang.GetMsg("FormShowConsumableOrderDescription");
            OlvColMark.Text = Globals.Lang.GetMsg("FormShowConsumableOrderMark");
            OlvColReferenceConsumable.Text = Globals.Lang.GetMsg("FormShowConsumableOrderReferenceConsumable");
            OlvColSupplierName.Text = Globals.Lang.GetMsg("FormShowConsumableOrderSupplierName");
            OlvColUnitPrice.Text = Globals.Lang.GetMsg("FormShowConsumableOrderUnitPrice");
            OlvColWarningLevel.Text = Globals.Lang.GetMsg("FormShowConsumableOrderWarningLevel");
            // The export formats this pattern with DateTime.Now. An empty pattern would leave the
            // suggested file name empty.
            filenameFormat = Globals.Lang.GetMsg("FormShowConsumableOrderFilenameFormat");


            // Buttons
            BtnPrint.Text = Globals.Lang.GetMsg("FormShowConsumableOrderPrint");
            BtnPrintPreview.Text = Globals.Lang.GetMsg("FormShowConsumableOrderPrintPreview");
            BtnPageSetup.Text = Globals.Lang.GetMsg("FormShowConsumableOrderPageSetup");
            BtnExport.Text = Globals.Lang.GetMsg("FormShowConsumableOrderExport");
            MnuConsumableOrderAddOrder.Text = Globals.Lang.GetMsg("FormShowConsumableOrderAddOrder");
        }
        #endregion
        }
}
