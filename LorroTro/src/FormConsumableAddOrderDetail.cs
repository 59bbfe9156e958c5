/*
 * Lets the user set how many units of one consumable are on order from a chosen supplier. The
 * constructor loads the consumable by ID, fills the supplier combo box with each supplier linked
 * to it, and then swaps in translated texts. Loading the form or choosing a supplier looks up the
 * link between that supplier and the consumable, and shows its units on order. OK parses the typed
 * count and writes it back through SupplierConsumableModify, passing along the link's reference,
 * price and quantity per unit. The Act properties carry the current consumable, supplier and link
 * between these steps.
 */
#region

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Linq;
using syreTix;

#endregion

namespace LorroTro
{
    /// <summary>
    /// Dialog that edits the units on order for one consumable from one of its suppliers. The
    /// consumable is fixed by the constructor argument; the supplier is picked in the combo box.
    /// </summary>
    public class FormConsumableAddOrderDetail : Form
    {
        #region Variables

        private IContainer components;
        /// <summary>
        /// Set on each successful link lookup and left as it was when a lookup fails, so it can
        /// still hold the link of a previously selected supplier.
        /// </summary>
        public Supplier_Consumable ActSupplierConsumable { get; set; }
        public Consumable ActConsumable { get; set; }
        public Supplier ActSupplier { get; set; }
        private Button BtnCancel;
        private Button BtnOk;
        private Label LblConsumableName;
        private TextBox TxtConsumableName;
        private Label LblUnitInOrder;
        private TextBox TxtUnitInOrder;
        private Label LblSupplier;
        private ComboBox CmbSupplier;
        #endregion

        #region Initializers

        public FormConsumableAddOrderDetail(int consumableID)
        {
            InitializeComponent();

            // Must run before InitializeCmbSupplier. Binding the combo box's DataSource raises
            // SelectedIndexChanged, and that handler reads ActConsumable.ConsumableID.
            InitializeNumberRenvevik(consumableID);

            // If the supplier lookup fails, an empty list is bound and nothing is selected.
            InitializeCmbSupplier(consumableID);

            // translate the dialog
            Translate();
        }
        #endregion

        #region Form Event Handlers

        /// <summary>
        /// Reads ActSupplier.SupplierID only when the combo box holds a selected supplier.
        /// </summary>
        private void FormConsumableAddOrderDetail_Load(object sender, EventArgs e)
        {
            ActSupplier = (Supplier)CmbSupplier.SelectedItem;
            if (ActSupplier == null)
                return;

            var query = string.Empty;
            //Gets supplier_consumables that have the same SupplierID and ConsumableID
            if (Globals.EntityManagerInterface.SupplierConsumableGet(ActConsumable.ConsumableID, ActSupplier.SupplierID,
                out Supplier_Consumable supplier_Consumable, out query))
            {
                ActSupplierConsumable = supplier_Consumable;
                // Shows the stored count as text, for example 12 becomes "12" and 0 becomes "0".
                TxtUnitInOrder.Text = (supplier_Consumable.UnitInOrders == 0) ? (0).ToString() : supplier_Consumable.UnitInOrders.ToString();
            }
        }
        #endregion

        #region Helpers

        private void InitializeNumberRenvevik(int consumableID)
        {
            var query = string.Empty;
            //Gets consumable that has the same Id as consumableID
            Globals.EntityManagerInterface.ConsumableGet(consumableID, out Consumable consumable, out query);
            // The flag that ConsumableGet returns is not tested, so the name and ActConsumable
            // come straight from its out value. The name box is disabled in the designer, so the
            // name is for display only.
            TxtConsumableName.Text = consumable.ConsumableName;
            ActConsumable = consumable;
        }

        /// <summary>
        /// Builds the list with one SupplierGet call per Supplier_Consumable link, in the order the
        /// links are returned.
        /// </summary>
        private void InitializeCmbSupplier(int consumableID)
        {
            var query = string.Empty;
            List<Supplier> suppliers = new List<Supplier>();
            //Gets supplier_consumables that have the same ConsumableID as consumableID
            if (Globals.EntityManagerInterface.GetSuppliersFromConsumable(consumableID, out List<Supplier_Consumable> supplier_consumable,out query))
            {
               // Now we want to get suppliers from their IDs , we retreive them with a foreach and fill a List
                foreach (Supplier_Consumable supp in supplier_consumable)
                {
                    // One SupplierGet call per link. Its outcome is not tested before the add, so
                    // whatever it outputs becomes a list entry.
                    Globals.EntityManagerInterface.SupplierGet(supp.SupplierID, out Supplier supplier, out query);
                    suppliers.Add(supplier);
                }
            }

            //CmbSupplier is filled with that list
            CmbSupplier.DataSource = suppliers;
        }
        #endregion

        #region Functions

        /// <summary>
        /// Saves only when a link exists for the selected supplier and this consumable. Otherwise
        /// nothing is written.
        /// </summary>
        private void ObjectAdd()
        {
            var query = string.Empty;
            var unitInOrder = 0;
            // Reads the current selection here rather than relying on the value left by the last
            // SelectedIndexChanged.
            ActSupplier = (Supplier)CmbSupplier.SelectedItem;
            //Gets supplier_consumables that have the same SupplierID and ConsumableID as the current consumable and the supplier selected in the ComboBox
            if (ActSupplier != null && Globals.EntityManagerInterface.SupplierConsumableGet(ActConsumable.ConsumableID, ActSupplier.SupplierID,
                    out Supplier_Consumable supplier_Consumable, out query))
            {
                ActSupplierConsumable = supplier_Consumable;
                try
                {
                    // An empty box or a value above Int32.MaxValue makes Parse throw. The catch
                    // below then shows the error and keeps the dialog open.
                    unitInOrder = Int32.Parse(TxtUnitInOrder.Text);
                    // The same supplier ID fills both supplier arguments. A null UnitPrice or
                    // QuantityPerUnit is written as the default value of its type.
                    Globals.EntityManagerInterface.SupplierConsumableModify(ActConsumable.ConsumableID,
                    ActSupplier.SupplierID, ActSupplier.SupplierID, ActSupplierConsumable.ReferenceConsumable,
                    ActSupplierConsumable.UnitPrice.GetValueOrDefault(), unitInOrder, ActSupplierConsumable.QuantityPerUnit.GetValueOrDefault(), out query);

                }
                catch (Exception exc)
                {
                    ExceptionDialog.Show(this, exc);
                    // Because BtnOk has DialogResult.OK, the form's DialogResult is already OK
                    // when this runs. Resetting it to None stops the dialog from closing, so the
                    // user can correct the count.
                    DialogResult = DialogResult.None;
                }
            }
        }
        #endregion

        #region EventHandlers

        /// <summary>
        /// The dialog closes unless ObjectAdd failed on the quantity.
        /// </summary>
        private void BtnOk_Click(object sender, EventArgs e)
        {
            ObjectAdd();

            // When no supplier is selected or no link is found, ObjectAdd leaves DialogResult at
            // OK. The dialog then closes with OK even though nothing was saved.
            if (DialogResult != DialogResult.None)
                Close();
        }

        /// <summary>
        /// Keeps ActSupplierConsumable and the quantity box in step with the supplier now selected.
        /// </summary>
        private void CmbSupplier_SelectedIndexChanged(object sender, EventArgs e)
        {
            var query = string.Empty;
            ActSupplier = (Supplier)CmbSupplier.SelectedItem;
            if (ActSupplier != null && Globals.EntityManagerInterface.SupplierConsumableGet(ActConsumable.ConsumableID, ActSupplier.SupplierID,
                out Supplier_Consumable supplier_Consumable, out query))
            {
                ActSupplierConsumable = supplier_Consumable;
                // If the lookup fails, the box keeps the count shown for the previously selected
                // supplier.
                TxtUnitInOrder.Text = (supplier_Consumable.UnitInOrders == 0) ? (0).ToString() : supplier_Consumable.UnitInOrders.ToString();
            }
        }

        /// <summary>
        /// Backspace is let through so typed digits can still be deleted.
        /// </summary>
        private void TxtUnitInOrders_KeyPress(object sender, KeyPressEventArgs e)
        {
            //Only digits are accepted
            e.Handled = !Char.IsDigit(e.KeyChar) && (!e.KeyChar.Equals((char)Keys.Back));
        }

        /// <summary>
        /// Runs after InitializeComponent so these texts replace the designer defaults.
        /// </summary>
        private void Translate()
        {
            // LblSupplier is not set here, so it keeps its designer text.
            Text = Globals.Lang.GetMsg("FormConsumableAddOrderDetailTitle");
            LblConsumableName.Text = Globals.Lang.GetMsg("FormConsumableAddOrderDetailConsumableName");
            LblUnitInOrder.Text = Globals.Lang.GetMsg("FormConsumableAddOrderDetailQuantityInOrder");
            BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }

        #endregion

        #region Designer Generated Code

        protected override void Dispose(bool disposing)
        {
            // Frees the designer's component container, if any, before the base form disposes its
            // controls.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// BtnOk is the AcceptButton and BtnCancel the CancelButton, so Enter runs the save path
        /// and Escape closes the dialog with Cancel without any handler. CmbSupplier uses
        /// DropDownList style, so only listed suppliers can be chosen.
        /// </summary>
        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(LorroTro.FormConsumableAddOrderDetail));
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.LblConsumableName = new System.Windows.Forms.Label();
            this.TxtConsumableName = new System.Windows.Forms.TextBox();
            this.LblUnitInOrder = new System.Windows.Forms.Label();
            this.TxtUnitInOrder = new System.Windows.Forms.TextBox();
            this.LblSupplier = new System.Windows.Forms.Label();
            this.CmbSupplier = new System.Windows.Forms.ComboBox();
            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(816, 246);
            this.BtnCancel.Margin = new System.Windows.Forms.Padding(8, 7, 8, 7);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(200, 55);
            this.BtnCancel.TabIndex = 3;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(32, 246);
            this.BtnOk.Margin = new System.Windows.Forms.Padding(8, 7, 8, 7);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(200, 55);
            this.BtnOk.TabIndex = 2;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // LblConsumableName
            // 
            this.LblConsumableName.AutoSize = true;
            this.LblConsumableName.Location = new System.Drawing.Point(32, 36);
            this.LblConsumableName.Margin = new System.Windows.Forms.Padding(8, 0, 8, 0);
            this.LblConsumableName.Name = "LblConsumableName";
            this.LblConsumableName.Size = new System.Drawing.Size(373, 32);
            this.LblConsumableName.TabIndex = 0;
            this.LblConsumableName.Text = "ConsumableCategoryName:";
            // 
            // TxtConsumableName
            // 
            this.TxtConsumableName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtConsumableName.Enabled = false;
            this.TxtConsumableName.Location = new System.Drawing.Point(416, 29);
            this.TxtConsumableName.Margin = new System.Windows.Forms.Padding(8, 7, 8, 7);
            this.TxtConsumableName.MaxLength = 50;
            this.TxtConsumableName.Name = "TxtConsumableName";
            this.TxtConsumableName.Size = new System.Drawing.Size(593, 38);
            this.TxtConsumableName.TabIndex = 0;
            // 
            // LblUnitInOrder
            // 
            this.LblUnitInOrder.AutoSize = true;
            this.LblUnitInOrder.Location = new System.Drawing.Point(32, 169);
            this.LblUnitInOrder.Margin = new System.Windows.Forms.Padding(8, 0, 8, 0);
            this.LblUnitInOrder.Name = "LblUnitInOrder";
            this.LblUnitInOrder.Size = new System.Drawing.Size(161, 32);
            this.LblUnitInOrder.TabIndex = 4;
            this.LblUnitInOrder.Text = "UnitInOrder";
            // 
            // TxtUnitInOrder
            // 
            this.TxtUnitInOrder.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtUnitInOrder.Location = new System.Drawing.Point(416, 162);
            this.TxtUnitInOrder.Margin = new System.Windows.Forms.Padding(8, 7, 8, 7);
            this.TxtUnitInOrder.MaxLength = 255;
            this.TxtUnitInOrder.Name = "TxtUnitInOrder";
            this.TxtUnitInOrder.Size = new System.Drawing.Size(593, 38);
            this.TxtUnitInOrder.TabIndex = 1;
            this.TxtUnitInOrder.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TxtUnitInOrders_KeyPress);
            // 
            // LblSupplier
            // 
            this.LblSupplier.AutoSize = true;
            this.LblSupplier.Location = new System.Drawing.Point(32, 100);
            this.LblSupplier.Margin = new System.Windows.Forms.Padding(8, 0, 8, 0);
            this.LblSupplier.Name = "LblSupplier";
            this.LblSupplier.Size = new System.Drawing.Size(129, 32);
            this.LblSupplier.TabIndex = 5;
            this.LblSupplier.Text = "Supplier:";
            // 
            // CmbSupplier
            // 
            this.CmbSupplier.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.CmbSupplier.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.CmbSupplier.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.CmbSupplier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbSupplier.FormattingEnabled = true;
            this.CmbSupplier.Location = new System.Drawing.Point(416, 93);
            this.CmbSupplier.Margin = new System.Windows.Forms.Padding(8, 7, 8, 7);
            this.CmbSupplier.Name = "CmbSupplier";
            this.CmbSupplier.Size = new System.Drawing.Size(593, 39);
            this.CmbSupplier.TabIndex = 6;
            this.CmbSupplier.SelectedIndexChanged += new System.EventHandler(this.CmbSupplier_SelectedIndexChanged);
            // 
            // FormConsumableAddOrderDetail
            // 
            this.AcceptButton = this.BtnOk;
            this.AutoScaleDimensions = new System.Drawing.SizeF(16F, 31F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.BtnCancel;
            this.ClientSize = new System.Drawing.Size(1048, 329);
            this.Controls.Add(this.CmbSupplier);
            this.Controls.Add(this.LblSupplier);
            this.Controls.Add(this.LblUnitInOrder);
            this.Controls.Add(this.TxtUnitInOrder);
            this.Controls.Add(this.LblConsumableName);
            this.Controls.Add(this.TxtConsumableName);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Margin = new System.Windows.Forms.Padding(8, 7, 8, 7);
            this.MinimumSize = new System.Drawing.Size(1037, 300);
            this.Name = "FormConsumableAddOrderDetail";
            this.Load += new System.EventHandler(this.FormConsumableAddOrderDetail_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
