/*
 * Takes a quantity of one consumable out of a locker's stock. If a consumable is passed in through
 * ActConsumable, the load handler locks the name box and fills in the description and stock from
 * the locker record. Otherwise the user types a name, and leaving that box looks up the consumable
 * and, if no locker was given, the locker named "DefaultLocker". While the quantity is edited, the
 * remaining stock is previewed and floored at zero. OK re-reads the locker record, writes the new
 * quantity, deletes the record once it reaches zero, and saves a history entry with the removed
 * amount negated.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using brideRia.Enumerations;

namespace LorroTro
{
    public partial class FormConsumableRemoveFromStockDetail : Form
    {
        #region ATTRIBUTS ET PROPRIETES
        //Objet
        public Consumable ActConsumable { get; set; }
        /// <summary>
        /// Stock record for the current locker and consumable. It is reloaded on load, after a name
        /// lookup and again on OK, and the quantity preview reads it.
        /// </summary>
        public Locker_Consumable ActLockerConsumable { get; set; }
        public Locker ActLocker { get; set; }
        #endregion

        #region CONSTRUCTEUR
        public FormConsumableRemoveFromStockDetail()
        {
            // Translate must run after InitializeComponent because it writes to labels created
            // there.
            this.InitializeComponent();
            Translate();
        }
        #endregion

        #region EVENEMENTS
        private void FormConsumableDetail_Load(object sender, EventArgs e)
        {
            if (this.ActConsumable != null && !string.IsNullOrEmpty(this.ActConsumable.ConsumableName))
            {
                TxtConsumableName.Enabled = false;
                TxtConsumableName.Text = this.ActConsumable.ConsumableName;
                Locker_Consumable lockerConsumableEval;
                string strMessageErr;

                // ActLocker must already be set by the caller in this branch, since its LockerID
                // is read without a null check.
                Globals.EntityManagerInterface.LockerConsumableGetLockerConsumableFromConsumable(ActLocker.LockerID, ActConsumable.ConsumableID, out lockerConsumableEval, out strMessageErr);


                if (lockerConsumableEval != null)
                {
                    this.ActLockerConsumable = lockerConsumableEval;
                    LblDescriptionConsumable.Text = lockerConsumableEval.Consumable.Description;
                    LblQuantityInStockNbr.Text = lockerConsumableEval.Quantity.ToString();
                    TxtQuantityToRemove.Text = "1";
                    LblQuantityTotalInStockNbr.Text = lockerConsumableEval.Quantity.ToString();
                }

                TxtQuantityToRemove.Select();
            }
            else
            {
                TxtConsumableName.Select();
                TxtQuantityToRemove.Text = "1";
                // With no stock record loaded, the total label just echoes the typed quantity,
                // here 1.
                LblQuantityTotalInStockNbr.Text = TxtQuantityToRemove.Text;
            }
        }

        private void ObjectModify(Locker_Consumable lockerConsumable)
        {
            string strEvalMessage;

            // Example: with 5 in stock, removing 7 gives -2, which is stored as 0.
            int newCountConsumable = lockerConsumable.Quantity - int.Parse(TxtQuantityToRemove.Text);

            if (newCountConsumable < 0)
            {
                newCountConsumable = 0;
            }

            LblQuantityInStockNbr.Text = lockerConsumable.Quantity.ToString();

            // The record is addressed by locker, consumable, DeepPos and Width. Deletion and
            // history happen only when this update returns true.
            if (Globals.EntityManagerInterface.LockerConsumableModifyQuantity(lockerConsumable.LockerID, ActConsumable.ConsumableID, lockerConsumable.DeepPos, lockerConsumable.Width, newCountConsumable, out strEvalMessage))
            {
                LblQuantityTotalInStockNbr.Text = newCountConsumable.ToString();

                if (newCountConsumable == 0)
                {
                    // A record left at zero is removed after the update; the result of this delete
                    // is not checked.
                    Globals.EntityManagerInterface.LockerConsumableDelete(ActConsumable.ConsumableID, lockerConsumable.LockerID,
                        lockerConsumable.DeepPos, lockerConsumable.Width, newCountConsumable, out strEvalMessage);
                }
                //add history
                string locationStr = ActLocker.LockerName + "(" + lockerConsumable.DeepPos.ToString() + ";" + lockerConsumable.Width.ToString() + ")";
                // Example: a locker named "A" with DeepPos 2 and Width 3 gives the location
                // "A(2;3)".
                saveInHistory(locationStr, int.Parse(TxtQuantityToRemove.Text), newCountConsumable);
            }
        }

        private void saveInHistory(String location, int quantityToRemove, int quantityFinal) {
            String actor;
            // Only users whose ICAMUsers is TRUE or AD are recorded by name; all others are logged
            // as "-".
            if (Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(UserType.AD))
            {
                actor = Globals.UserLogin.LoggedUserName;
            }
            else {
                actor = "-";
            }
            string messages;
            
            // The removed amount is stored negated, so removing 3 records -3 next to the remaining
            // stock.
            Globals.EntityManagerInterface.Consumable_HistorySave(ActConsumable.ConsumableID, actor, (int)LorroTro.Enumerations.ConsumableMovementType.consumpsion, quantityToRemove*-1, quantityFinal, location, out messages);
        }

        private void VerifyIfConsumableExistInLockerConsumable(Locker locker)
        {
            Locker_Consumable lockerConsumableEval;
            string strMessageErr;

            // OK re-reads the record instead of reusing the one found at load, so the update
            // starts from current stock. If no record exists, nothing is changed or logged.
            Globals.EntityManagerInterface.LockerConsumableGetLockerConsumableFromConsumable(locker.LockerID, ActConsumable.ConsumableID, out lockerConsumableEval, out strMessageErr);

            if (lockerConsumableEval != null)
            {
                this.ActLockerConsumable = lockerConsumableEval;
                ObjectModify(ActLockerConsumable);
            }

        }
        #endregion

        private void BtnOk_Click(object sender, EventArgs e)
        {
                // When the form is shown modally, BtnOk's DialogResult closes it after this
                // handler returns, whether or not the update succeeded.
                this.VerifyIfConsumableExistInLockerConsumable(ActLocker);
        }

        private void TxtConsumableName_TextChanged(object sender, EventArgs e)
        {
            // Any non-empty name enables OK; the lookup on Leave may disable it again.
            BtnOk.Enabled = (!string.IsNullOrEmpty(TxtConsumableName.Text));
        }

        private void TxtConsumableName_Leave(object sender, EventArgs e)
        {
            Locker lockerEval;
            Consumable consumableEval;
            string strMessageErr;

            // The name is upper-cased before the lookup.
            if (Globals.EntityManagerInterface.ConsumableGet(TxtConsumableName.Text.ToUpper(), out consumableEval, out strMessageErr))
            {
                this.ActConsumable = consumableEval;
                LblDescriptionConsumable.Text = consumableEval.Description;

                // When no locker was passed in, the locker is looked up by a fixed name.
                Globals.EntityManagerInterface.LockerGet("DefaultLocker", out lockerEval, out strMessageErr);
                // A locker passed in by the caller takes precedence; the default lookup still
                // runs, but its result is then ignored.
                if (this.ActLocker == null)
                {
                    this.ActLocker = lockerEval;
                }
                Locker_Consumable lockerConsumableEval;
                Globals.EntityManagerInterface.LockerConsumableGetLockerConsumableFromConsumable(this.ActLocker.LockerID, ActConsumable.ConsumableID, out lockerConsumableEval, out strMessageErr);
                // Stored even when null, so the quantity preview falls back to echoing the typed
                // value.
                this.ActLockerConsumable = lockerConsumableEval;
                if (lockerConsumableEval != null)
                {
                    LblQuantityInStockNbr.Text = lockerConsumableEval.Quantity.ToString();
                }
                // Called directly to refresh the total against the record just found.
                TxtQuantityToRemove_TextChanged(this, EventArgs.Empty);
                BtnOk.Enabled = true;
            }
            else
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("FormConsumableAddToStockDetailErrorConsumableNotFound", TxtConsumableName.Text),
                            Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Stop);
                BtnOk.Enabled = false;
            }
        }

        private void TxtNumeric_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Only digits and Backspace get through.
            e.Handled = !(Char.IsDigit(e.KeyChar) || e.KeyChar.Equals((char)Keys.Back));
        }

        private void TxtQuantity_Leave(object sender, EventArgs e)
        {
            // Only the exact text "0" triggers the warning; the TextChanged handler turns an
            // emptied box into "0".
            if (this.TxtQuantityToRemove.Text == "0")
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("FormDetailErrorFieldEmpty", LblQuantityToRemove.Text),
                    Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Stop);
            }
        }

        private void TxtQuantityToRemove_TextChanged(object sender, EventArgs e)
        {
            // An emptied box becomes "0" with the caret moved to the end, so the next digit lands
            // after it; for example, typing 1 then gives "01", which parses as 1.
            if (this.TxtQuantityToRemove.Text.Equals("") || this.TxtQuantityToRemove.Text.Equals("0"))
            {
                this.TxtQuantityToRemove.Text = "0";
                this.TxtQuantityToRemove.SelectionStart = this.TxtQuantityToRemove.Text.Length;
            }
                int countLoaded = int.Parse(TxtQuantityToRemove.Text);
            if (this.ActLockerConsumable == null)
            {
                LblQuantityTotalInStockNbr.Text = countLoaded.ToString();
                return;
            }

            // Example: with 10 in stock, typing 4 shows 6 remaining, and typing 15 shows 0.
            int newCountConsumable = this.ActLockerConsumable.Quantity - countLoaded;

            if (newCountConsumable < 0)
            {
                newCountConsumable = 0;
            }
            LblQuantityTotalInStockNbr.Text = newCountConsumable.ToString();
        }

        private void Translate()
        {
            // Every caption comes from Globals.Lang by key, so the designer texts are only
            // placeholders.
            Text = Globals.Lang.GetMsg("FormConsumableRemoveFromStockDetailTitle");
            LblConsumableName.Text = Globals.Lang.GetMsg("FormConsumableRemoveFromStockDetailConsumableName");
            LblDescription.Text = Globals.Lang.GetMsg("FormConsumableRemoveFromStockDetailDescription");
            LblQuantityInStock.Text = Globals.Lang.GetMsg("FormConsumableRemoveFromStockDetailQuantityInStock");
            LblQuantityToRemove.Text = Globals.Lang.GetMsg("FormConsumableRemoveFromStockDetailQuantityToRemove");
            LblQuantityTotalInStock.Text = Globals.Lang.GetMsg("FormConsumableRemoveFromStockDetailQuantityTotal");

            BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }
    }
}
