/*
 * Adds a typed quantity of one consumable to a locker's stock from a modal dialog. The consumable
 * is either set by the caller before the form loads, which locks the name box, or typed by the
 * user and looked up when the name box loses focus. ActLockerConsumable, when non-null, is the
 * consumable's existing entry in ActLocker and decides on OK whether that entry's quantity is
 * raised or a new slot is created. Every successful save is followed by a history record and by
 * lowering a supplier's units on order. ActLocker is dereferenced without a null check, so callers
 * set it before showing the form.
 */
using brideRia.Enumerations;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using syreTix;

namespace LorroTro
{
    public partial class FormConsumableAddToStockDetail : System.Windows.Forms.Form
    {

        public FormConsumableAddToStockDetail()
        {
            // Translate runs after InitializeComponent so that it overwrites the designer's fixed
            // captions with the language entries.
            InitializeComponent();
            // Add any initialization after the InitializeComponent() call
            Translate();
        }

        /// <summary>
        /// Set by the caller or by the name lookup in TxtConsumableName_Leave; cleared there when
        /// the lookup fails.
        /// </summary>
        public Consumable ActConsumable { get; set; }
        /// <summary>
        /// Non-null means the consumable already has a slot in ActLocker; BtnOk_Click uses this to
        /// choose between ObjectModify and ObjectAdd.
        /// </summary>
        public Locker_Consumable ActLockerConsumable { get; set; }
        public Locker ActLocker { get; set; }

        #region "Events"

        private void FormConsumableDetail_Load(object sender, EventArgs e)
        {
            // A preset consumable with a name takes the read-only path; anything else leaves the
            // form blank for the user to type a name.
            if (ActConsumable != null && !string.IsNullOrEmpty(ActConsumable.ConsumableName))
            {
                string sError;
                TxtConsumableName.Enabled = false;
                TxtConsumableName.Text = ActConsumable.ConsumableName;
                LblDescriptionConsumable.Text = ActConsumable.Description;

                Locker_Consumable actLockerConsumable;

                // The returned error text is not used; a null entry only means the consumable has
                // no slot in this locker yet.
                Globals.EntityManagerInterface.LockerConsumableGetLockerConsumableFromConsumable(ActLocker.LockerID, ActConsumable.ConsumableID, out actLockerConsumable, out sError);

                if (actLockerConsumable != null)
                {
                    ActLockerConsumable = actLockerConsumable;
                    LblQuantityInStockNbr.Text = actLockerConsumable.Quantity.ToString();
                    // Changing the text raises TextChanged, which recomputes the total from the
                    // stock quantity stored just above.
                    TxtQuantityToAdd.Text = "0";
                    LblQuantityTotalInStockNbr.Text = actLockerConsumable.Quantity.ToString();
                    BtnOk.Enabled = true;
                }

                // Focus goes to the quantity because the name cannot be edited on this path.
                TxtQuantityToAdd.Select();
            }
            else
            {
                // OK stays disabled until a name lookup succeeds in TxtConsumableName_Leave or
                // TextChanged sees a consumable.
                BtnOk.Enabled = false;
                TxtConsumableName.Select();
                // This raises TextChanged; with ActConsumable null, the total becomes the typed
                // quantity and OK stays disabled.
                TxtQuantityToAdd.Text = "0";
                LblQuantityTotalInStockNbr.Text = TxtQuantityToAdd.Text;
            }
        }

        private void BtnOk_Click(System.Object sender, System.EventArgs e)
        {
            string sError = string.Empty;

            // The lookup runs again so that a slot found after the form opened is modified instead
            // of a second one being created. It sets ActLockerConsumable only when a slot is found
            // and never clears it.
            verifyIfConsumableExistInLockerConsumable(ActLocker);

            // BtnOk's DialogResult is OK, so the dialog closes after this handler returns whether
            // or not a save succeeded.
            if (ActLockerConsumable != null)
            {
                ObjectModify(ActLockerConsumable);
            }
            else
            {
                ObjectAdd();
            }
        }

        private void TxtConsumableName_KeyDown(object sender, KeyEventArgs e)
        {
            // Enter moves focus to the next control, which raises Leave on the name box and so
            // starts the consumable lookup.
            if (e.KeyCode.Equals(Keys.Return))
            {
                e.Handled = false;
                e.SuppressKeyPress = false;
                SelectNextControl(ActiveControl, true, true, true, true);
            }
        }

        private void TxtConsumableName_Leave(System.Object sender, System.EventArgs e)
        {
            string sError = string.Empty;
            Consumable actConsumable;

            // The typed name is upper-cased before the lookup.
            if (Globals.EntityManagerInterface.ConsumableGet(TxtConsumableName.Text.ToUpper(), out actConsumable, out sError))
            {
                ActConsumable = actConsumable;
                LblDescriptionConsumable.Text = actConsumable.Description;
                // This drops any slot found for a previously chosen consumable before the new one
                // is checked.
                ActLockerConsumable = null;
                LblQuantityInStockNbr.Text = "0";
                // The total shows only the typed quantity until
                // verifyIfConsumableExistInLockerConsumable finds existing stock.
                LblQuantityTotalInStockNbr.Text = TxtQuantityToAdd.Text;
                verifyIfConsumableExistInLockerConsumable(ActLocker);

                BtnOk.Enabled = true;
            }
            else
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("FormConsumableAddToStockDetailErrorConsumableNotFound", TxtConsumableName.Text), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                ActConsumable = null;
                BtnOk.Enabled = false;
            }
        }

        private void TxtNumeric_KeyPress(System.Object sender, KeyPressEventArgs e)
        {
            // Only digit keys and Backspace reach the box; every other key press is swallowed.
            e.Handled = !(char.IsDigit(e.KeyChar) || e.KeyChar.Equals((char)Keys.Back));
        }

        private void TxtQuantityToAdd_TextChanged(object sender, EventArgs e)
        {
            // An empty box is turned into "0", which raises TextChanged once more. The nested call
            // parses "0" and the outer call then continues with the same text.
            if (TxtQuantityToAdd.Text.Equals(""))
            {
                TxtQuantityToAdd.Text = "0";
            }
            int quantityToAdd = int.Parse(TxtQuantityToAdd.Text);

            if (ActLockerConsumable == null)
            {
                LblQuantityTotalInStockNbr.Text = quantityToAdd.ToString();
            }
            else
            {
                // Total shown equals stock plus quantity added, e.g. 12 in stock and 5 typed shows
                // 17.
                LblQuantityTotalInStockNbr.Text = (ActLockerConsumable.Quantity + quantityToAdd).ToString();
            }
            if (ActConsumable != null)
            {
                BtnOk.Enabled = true;
            }
        }

        #endregion "events"

        #region "methods"

        /// <summary>
        /// Raises an existing slot's quantity in place at the same depth and width.
        /// </summary>
        private void ObjectModify(Locker_Consumable lc)
        {
            string sError;
            // The new quantity is the slot's stored quantity plus the typed amount, e.g. 12 + 5 =
            // 17.
            int quantityFinal = lc.Quantity + int.Parse(TxtQuantityToAdd.Text);

            LblQuantityInStockNbr.Text = lc.Quantity.ToString();

            if (Globals.EntityManagerInterface.LockerConsumableModifyQuantity(lc.LockerID, ActConsumable.ConsumableID, lc.DeepPos, lc.Width, quantityFinal, out sError))
            {
                LblQuantityTotalInStockNbr.Text = quantityFinal.ToString();
                // The history location has the form LockerName(depth;width), e.g. "A(2;3)".
                string location = ActLocker.LockerName + "(" + lc.DeepPos.ToString() + ";" + lc.Width.ToString() + ")";
                saveInHistory(location, int.Parse(TxtQuantityToAdd.Text), quantityFinal);
                // Maj Supplier
                updateUnitInOrders(int.Parse(TxtQuantityToAdd.Text));
            }
            else
            {
                MessageBox.Show(this, "Error in CmsConsumable_Opening: " + sError, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Stores the consumable in the first free slot of ActLocker and rejects a zero quantity.
        /// </summary>
        private void ObjectAdd()
        {
            string sError;
            bool bNewLocAdd = false;

            int maxDeep = ActLocker.Deep;
            int maxWidth = ActLocker.Width;
            int n;
            List<Locker_Consumable> lstLocConsumable;

            try
            {
                int nb = int.Parse(TxtQuantityToAdd.Text);
                // Zero is reported with the generic empty-field message for the quantity field.
                if (nb == 0)
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("FormDetailErrorFieldEmpty", new[] { Globals.Lang.GetMsg("FormConsumableLockerDetailQuantity") }), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else if (Globals.EntityManagerInterface.LockerConsumableGetListFromLocker(ActLocker.LockerID, out lstLocConsumable, out sError))
                {
                    string location;

                    // An empty locker always gets slot (1,1).
                    if (lstLocConsumable.Count == 0)
                    {
                        if (Globals.EntityManagerInterface.LockerConsumableSave(ActLocker.LockerID, ActConsumable.ConsumableID, 1, 1, nb, out sError))
                        {
                            updateUnitInOrders(nb);
                            bNewLocAdd = true;
                            location = ActLocker.LockerName + "(" + 1 + ";" + 1 + ")";
                            saveInHistory(location, nb, nb);
                        }
                    }
                    else
                    {
                        // Slots are scanned depth by depth, then across the width, both starting
                        // at 1. For example, with Deep 2, Width 3 and slots (1,1) and (1,2) taken,
                        // the new entry goes to (1,3). If every slot is taken, the loops end
                        // without saving.
                        for (int i = 1; i <= maxDeep; i++)
                        {
                            for (n = 1; n <= maxWidth; n++)
                            {
                                if (lstLocConsumable.Where(cl => i == cl.DeepPos && n == cl.Width).Count() <= 0)
                                {
                                    if (Globals.EntityManagerInterface.LockerConsumableSave(ActLocker.LockerID, ActConsumable.ConsumableID, i, n, nb, out sError))
                                    {
                                        updateUnitInOrders(nb);
                                        bNewLocAdd = true;
                                        location = ActLocker.LockerName + "(" + i + ";" + n + ")";
                                        saveInHistory(location, nb, nb);
                                    }
                                    // The width loop stops at the first free slot whether or not
                                    // the save succeeded. After a failed save bNewLocAdd stays
                                    // false, so the scan goes on at the next depth.
                                    break;
                                }
                            }
                            if (bNewLocAdd)
                            {
                                break;
                            }
                        }
                    }
                }
            }
            catch (Exception exc)
            {
                // Parse errors and exceptions from the entity manager calls are shown in a dialog
                // instead of propagating.
                ExceptionDialog.Show(this, exc);
            }
        }

        /// <summary>
        /// Records a stock-adding movement with the added and resulting quantities; the returned
        /// error text is ignored.
        /// </summary>
        private void saveInHistory(string location, int quantityToAdd, int quantityFinal)
        {
            string sError;
            string origin;

            // The logged user's name is recorded only for the TRUE and AD user types; all others
            // are recorded as "-".
            if (Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(UserType.AD))
            {
                origin = Globals.UserLogin.LoggedUserName;
            }
            else
            {
                origin = "-";
            }

            Globals.EntityManagerInterface.Consumable_HistorySave(ActConsumable.ConsumableID, origin, (int)Enumerations.ConsumableMovementType.stockAdding, quantityToAdd, quantityFinal, location, out sError);
        }

        /// <summary>
        /// Lowers the units on order of the supplier that has pending units by the quantity just
        /// added, never going below zero.
        /// </summary>
        private void updateUnitInOrders(int quantityToAdd)
        {
            string sError;
            List<Supplier_Consumable> supplierInfo;

            Globals.EntityManagerInterface.GetSuppliersFromConsumable(ActConsumable.ConsumableID, out supplierInfo, out sError);
            int unitInOrderToSave = 0;
            int i = 0;  // indice pour verifier si on a un seul supplier avec nonNull UnitInOrder

            // With several suppliers, exactly one may have nonzero units on order; that one is the
            // supplier updated.
            if (supplierInfo.Count > 1)
            {
                // plusieurs supplier
                Supplier_Consumable supplierToSave = new Supplier_Consumable();
                foreach (Supplier_Consumable info in supplierInfo)
                {
                    // on recupere la colone unit in order
                    if (info.UnitInOrders.GetValueOrDefault() != 0)
                    {
                        i++;
                        supplierToSave = info;
                    }

                    unitInOrderToSave = unitInOrderToSave + info.UnitInOrders.GetValueOrDefault();
                }
                // More than one supplier with units on order gives an error message and no
                // supplier is changed.
                if (i > 1)  // si il y a plusieurs supplier avec non null UnitInOrder, on ne peux pas distinguer les id et exit
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("FormConsumableAddToStockErrorUnitInOrder"), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }

                // No supplier with units on order means nothing is changed.
                if (i == 0)
                {
                    return;
                }

                // sinon on peut continuer
                if (!(supplierToSave.UnitInOrders - quantityToAdd < 0))
                {
                    unitInOrderToSave = supplierToSave.UnitInOrders.GetValueOrDefault() - quantityToAdd;
                }
                else
                {
                    unitInOrderToSave = 0;
                }

                Globals.EntityManagerInterface.SupplierConsumableModify(ActConsumable.ConsumableID, supplierToSave.SupplierID, supplierToSave.SupplierID,
                    supplierToSave.ReferenceConsumable, supplierToSave.UnitPrice.GetValueOrDefault(), unitInOrderToSave,
                    supplierToSave.QuantityPerUnit.GetValueOrDefault(), out sError);
            }
            else if (supplierInfo.Count == 1 && supplierInfo[0].UnitInOrders.GetValueOrDefault() != 0)
            {
                // un seul supplier
                if (!(supplierInfo[0].UnitInOrders - quantityToAdd < 0))
                {
                    unitInOrderToSave = supplierInfo[0].UnitInOrders.GetValueOrDefault() - quantityToAdd;
                }
                else
                {
                    unitInOrderToSave = 0;
                }

                Globals.EntityManagerInterface.SupplierConsumableModify(ActConsumable.ConsumableID, supplierInfo[0].SupplierID, supplierInfo[0].SupplierID,
                    supplierInfo[0].ReferenceConsumable, supplierInfo[0].UnitPrice.GetValueOrDefault(), unitInOrderToSave, supplierInfo[0].QuantityPerUnit.GetValueOrDefault(), out sError);
            }
        }

        /// <summary>
        /// Loads the consumable's slot in the given locker and shows its quantity in both the stock
        /// and total labels. When there is no slot, ActLockerConsumable and the labels keep their
        /// previous values.
        /// </summary>
        private void verifyIfConsumableExistInLockerConsumable(Locker locker)
        {
            string sError;
            Locker_Consumable actLockerConsumable;

            Globals.EntityManagerInterface.LockerConsumableGetLockerConsumableFromConsumable(locker.LockerID, ActConsumable.ConsumableID, out actLockerConsumable, out sError);

            if (actLockerConsumable != null)
            {
                ActLockerConsumable = actLockerConsumable;
                LblQuantityInStockNbr.Text = ActLockerConsumable.Quantity.ToString();
                LblQuantityTotalInStockNbr.Text = ActLockerConsumable.Quantity.ToString();
            }
        }

        #endregion "methods"

        #region "translate"

        /// <summary>
        /// Each caption comes from the language table by key, so renaming a key here needs a
        /// matching table entry.
        /// </summary>
        private void Translate()
        {
            this.Text = Globals.Lang.GetMsg("FormConsumableAddToStockDetailTitle");
            LblConsumableName.Text = Globals.Lang.GetMsg("FormConsumableAddToStockDetailConsumableName");
            LblDescription.Text = Globals.Lang.GetMsg("FormConsumableAddToStockDetailDescription");
            LblReference.Text = Globals.Lang.GetMsg("FormConsumableAddToStockDetailReference");
            LblQuantityInStock.Text = Globals.Lang.GetMsg("FormConsumableAddToStockDetailQuantityInStock");
            LblQuantityToAdd.Text = Globals.Lang.GetMsg("FormConsumableAddToStockDetailQuantityToAdd");
            LblQuantityTotalInStock.Text = Globals.Lang.GetMsg("FormConsumableAddToStockDetailQuantityTotal");
            BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }

        #endregion "translate"
    }
}
