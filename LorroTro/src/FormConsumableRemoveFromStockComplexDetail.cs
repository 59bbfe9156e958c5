/*
 * Removes a typed quantity of one consumable from one locker position and records the movement in
 * history. The consumable comes from the id constructor or is resolved from the name box when it
 * loses focus; Load or that lookup then fills the locker list. ChargeInput receives a locker
 * position and a total, sets ActLocker and shows the stock figures. Each edit of the quantity box
 * recomputes the preview labels. OK hands ActLockerConsumable to ObjectModify, which writes the
 * new quantity, deletes the position when it reaches zero and saves a history row.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using brideRia.Enumerations;

namespace LorroTro
{
    public partial class FormConsumableRemoveFromStockComplexDetail : Form
    {
        /// <summary>
        /// The consumable being removed. It is set by InitialiseConsumable, by
        /// TxtConsumableName_Leave or by a caller, and Load checks it for a non-empty name.
        /// </summary>
        public Consumable ActConsumable { get; set; }
        /// <summary>
        /// The locker position that OK modifies. BtnOk_Click does nothing while it is null; it is
        /// set by a caller or by VerifyIfConsumableExistInLockerConsumable.
        /// </summary>
        public Locker_Consumable ActLockerConsumable { get; set; }

        /// <summary>
        /// Set by ChargeInput; its LockerName is shown in the form and used in the history location
        /// string.
        /// </summary>
        public Locker ActLocker { get; set; }

        /// <summary>
        /// Total stock used by the preview: with Total 40 and 5 typed, the total label shows 35.
        /// </summary>
        public int Total { get; set; }
        public FormConsumableRemoveFromStockComplexDetail()
        {
            InitializeComponent();
            Translate();
        }

        /// <summary>
        /// Resolves the consumable before the form loads, so Load finds ActConsumable set and takes
        /// its locked-name branch.
        /// </summary>
        public FormConsumableRemoveFromStockComplexDetail(int id)
        {
            InitializeComponent();
            InitialiseConsumable(id);
            Translate();
        }


        /// <summary>
        /// With a named consumable, the name box is locked, the locker list is filled and focus
        /// goes to the quantity. Otherwise OK stays disabled until a name is resolved.
        /// </summary>
        private void FormConsumableDetail_Load(object sender, EventArgs e)
        {
            if (ActConsumable != null && !String.IsNullOrEmpty(ActConsumable.ConsumableName))
            {
                TxtConsumableName.Enabled = false;
                TxtConsumableName.Text = ActConsumable.ConsumableName;
                LblDescriptionConsumable.Text = ActConsumable.Description;
                OlvConsumableLockerList.ParentConsumableID = ActConsumable.ConsumableID;
                FillConsumableLocker();
                TxtQuantityToRemove.Select();

            }
            else
            {
                BtnOk.Enabled = false;
                TxtConsumableName.Select();
                TxtQuantityToRemove.Text = "0";
                LblQuantityTotalInStockNbr.Text = TxtQuantityToRemove.Text;
            }
        }

        /// <summary>
        /// Enables quantity entry and shows the position's stock and its preview: with 12 in stock
        /// and 3 typed, the new-quantity label shows 9.
        /// </summary>
        public void ChargeInput(Locker_Consumable locker_Consumable, int total)
        {
            TxtQuantityToRemove.Enabled = true;

            string strMessage;


            // The boolean result is discarded; ActLocker is taken from the out parameter.
            _ = Globals.EntityManagerInterface.LockerGet(locker_Consumable.LockerID,out Locker locker, out strMessage);

            ActLocker = locker;
            LblLockerSelected.Text = ActLocker.LockerName;

            // Assigning "0" raises TxtQuantityToRemove_TextChanged, which runs before the labels
            // below are written, so int.Parse then sees a number.
            if (TxtQuantityToRemove.Text.Equals(""))
                TxtQuantityToRemove.Text = "0";

            LblQuantityInStockNbr.Text = locker_Consumable.Quantity.ToString();
            LblNewQuantityInLockerNbr.Text = (locker_Consumable.Quantity - int.Parse(TxtQuantityToRemove.Text)).ToString();

            LblQuantityTotalInStockNbr.Text = this.Total.ToString();

            BtnOk.Enabled = true;
            
        }

        /// <summary>
        /// Maps each Locker_Consumable to a list row, with Quantity shown as QuantityPerUnit and
        /// Width as WidthPos. If the lookup fails, the list is left unchanged.
        /// </summary>
        private void FillConsumableLocker()
        {
            if (Globals.EntityManagerInterface.LockerConsumableGetListFromConsumable(ActConsumable.ConsumableID, out List<Locker_Consumable> locker_Consumables, out string strMessage))
            {
                // Reads e.Locker and e.Consumable, so each returned row needs those related
                // objects loaded.
                var listModelConsumableLocker = locker_Consumables.Select(e => new CtlConsumableLockerList.ModelConsumableLocker
                {
                    LockerID = e.LockerID,
                    LockerName = e.Locker.LockerName,
                    ConsumableID = e.ConsumableID,
                    ConsumableName = e.Consumable.ConsumableName,
                    DeepPos = e.DeepPos,
                    WidthPos = e.Width,
                    QuantityPerUnit = e.Quantity
                }).ToList();

                OlvConsumableLockerList.SetObjects(listModelConsumableLocker);
            }
        }

        /// <summary>
        /// Only a successful lookup sets ActConsumable; otherwise it stays null and Load takes the
        /// empty branch.
        /// </summary>
        private void InitialiseConsumable(int consumableId)
        {
            var strMessage = string.Empty;

            if (Globals.EntityManagerInterface.ConsumableGet(consumableId, out Consumable consumable, out strMessage))
            {
                LblConsumableName.Text = consumable.ConsumableName;
                LblConsumableName.Enabled = false;
                ActConsumable = consumable;
            }
        }

        /// <summary>
        /// New quantity is stock minus the typed amount, floored at zero: 10 minus 4 gives 6, and
        /// 10 minus 15 gives 0. The labels, the zero-quantity delete and the history row all depend
        /// on the modify call succeeding. ActLocker must already be set by ChargeInput.
        /// </summary>
        private void ObjectModify(Locker_Consumable lc)
        {
            var consumable = ActConsumable;
            string strMessage;

            // The KeyPress filter admits only digits and backspace, and TextChanged replaces an
            // empty box with "0".
            int NewQuantityInLocker = lc.Quantity - int.Parse(TxtQuantityToRemove.Text);

            if (NewQuantityInLocker < 0)
                NewQuantityInLocker = 0;

            LblQuantityInStockNbr.Text = lc.Quantity.ToString();

            if (Globals.EntityManagerInterface.LockerConsumableModifyQuantity(lc.LockerID, ActConsumable.ConsumableID, lc.DeepPos, lc.Width, NewQuantityInLocker, out strMessage))
            {
                // The total label receives the locker's new quantity.
                LblQuantityTotalInStockNbr.Text = NewQuantityInLocker.ToString();

                if (NewQuantityInLocker == 0)
                {
                    // The delete result is discarded, and history is saved either way.
                    _ = Globals.EntityManagerInterface.LockerConsumableDelete(consumable.ConsumableID, lc.LockerID, lc.DeepPos, lc.Width, NewQuantityInLocker, out strMessage);
                }

                // The location has the form LockerName(DeepPos;Width), for example "A(2;3)".
                string localisation = ActLocker.LockerName + "(" + lc.DeepPos.ToString() + ";" + lc.Width.ToString() + ")";


                SaveInHistory(localisation, int.Parse(TxtQuantityToRemove.Text), NewQuantityInLocker);
            }
        }

        /// <summary>
        /// The user name is recorded only for the two listed user types; all others are stored as
        /// "-". The quantity is stored negated, so removing 4 records -4 together with the final
        /// quantity.
        /// </summary>
        private void SaveInHistory(string location, int quantityToRemove, int quantityFinal)
        {
            string user;
            if (Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(UserType.AD))
            {
                user = Globals.UserLogin.LoggedUserName;
            }
            else
            {
                user = "-";
            }

            string strMessage;
            _ = Globals.EntityManagerInterface.Consumable_HistorySave(ActConsumable.ConsumableID, user, (int)Enumerations.ConsumableMovementType.consumpsion, quantityToRemove * -1, quantityFinal, location, out strMessage);

        }


        /// <summary>
        /// Leaves ActLockerConsumable unchanged when no position matches this locker and
        /// consumable.
        /// </summary>
        private void VerifyIfConsumableExistInLockerConsumable(Locker locker)
        {
            string strMessage;
            _ = Globals.EntityManagerInterface.LockerConsumableGetLockerConsumableFromConsumable(locker.LockerID, ActConsumable.ConsumableID, out Locker_Consumable locker_Consumable, out strMessage);
            if (locker_Consumable != null)
            {
                ActLockerConsumable = locker_Consumable;
            }
        }


        /// <summary>
        /// BtnOk has DialogResult.OK, so the dialog closes after this handler, even when nothing
        /// was modified.
        /// </summary>
        private void BtnOk_Click(object sender, EventArgs e)
        {

            string strMessage = string.Empty;
            if (ActLockerConsumable == null)
                return;
            this.ObjectModify(ActLockerConsumable);
        }

        /// <summary>
        /// Any edit makes the earlier lookup stale, so OK stays off until Leave resolves the name
        /// again.
        /// </summary>
        private void TxtConsumableName_TextChanged(object sender, EventArgs e)
        {
            BtnOk.Enabled = false;
        }

        /// <summary>
        /// Rejecting every key other than a digit or backspace keeps typed text parseable by the
        /// int.Parse calls.
        /// </summary>
        private void txtNumeric_KeyPress(object sender, KeyPressEventArgs e)
        {
            e.Handled = !char.IsDigit(e.KeyChar)
                        && !e.KeyChar.Equals('\b'); //allow backspace
        }

        private void TxtConsumableName_Leave(object sender, EventArgs e)
        {
            // The name is looked up in upper case.
            if (Globals.EntityManagerInterface.ConsumableGet(TxtConsumableName.Text.ToUpper(), out Consumable consumable, out string strMessage))
            {
                ActConsumable = consumable;
                LblDescriptionConsumable.Text = consumable.Description;
                OlvConsumableLockerList.ParentConsumableID = ActConsumable.ConsumableID;
                FillConsumableLocker();

                // When a locker is already set, the matching position for the newly found
                // consumable is looked up. If it exists, it becomes the position that OK will
                // modify.
                if (ActLocker != null)
                {
                    VerifyIfConsumableExistInLockerConsumable(this.ActLocker);
                    BtnOk.Enabled = true;
                }

                
            }
            else
            {
                // On failure, an error is shown and OK stays disabled.
                MessageBox.Show(this, Globals.Lang.GetMsg("FormConsumableAddToStockDetailErrorConsumableNotFound", TxtConsumableName.Text), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                BtnOk.Enabled = false;
            }
        }

        private void TxtQuantity_Leave(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Without a position, the new-quantity label shows 0 and the total shows Total minus the
        /// typed amount. With a position, an amount above the shown stock triggers an error and
        /// resets the text to that stock. For example, with 8 in stock and 10 typed, the text
        /// becomes "8", and the re-run shows 0 in the locker and Total minus 8.
        /// </summary>
        private void TxtQuantityToRemove_TextChanged(object sender, EventArgs e)
        {
            
            // This assignment re-enters the handler with "0" before the code below runs.
            if (TxtQuantityToRemove.Text.Equals(""))
                TxtQuantityToRemove.Text = "0";

            int quantityToRemove = int.Parse(TxtQuantityToRemove.Text);



            if (ActLockerConsumable == null)
            {
                LblNewQuantityInLockerNbr.Text = "0";
                LblQuantityTotalInStockNbr.Text = (Total - quantityToRemove).ToString();
                
            }
            else
            {
                LblNewQuantityInLockerNbr.Text = (ActLockerConsumable.Quantity - quantityToRemove).ToString();

                // Compares against the stock label set by ChargeInput or ObjectModify, not against
                // ActLockerConsumable.
                if (quantityToRemove > int.Parse(LblQuantityInStockNbr.Text))
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_68"), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);

                    TxtQuantityToRemove.Text = LblQuantityInStockNbr.Text ?? "";
                }
                else
                {
                    LblQuantityTotalInStockNbr.Text = (Total - quantityToRemove).ToString();
                    LblNewQuantityInLockerNbr.Text = (ActLockerConsumable.Quantity - quantityToRemove).ToString();
                }
            }



            // Any quantity edit re-enables OK once a consumable is known.
            if (ActConsumable != null)
                BtnOk.Enabled = true;
        }

        /// <summary>
        /// Selecting all on focus lets a new number replace the old one.
        /// </summary>
        private void TxtQuantityToRemove_Enter(object sender, EventArgs e)
        {
            TxtQuantityToRemove.SelectAll();
        }

        /// <summary>
        /// Also selecting on mouse up keeps the selection when the box is focused by a click.
        /// </summary>
        private void TxtQuantityToRemove_MouseUp(object sender, MouseEventArgs e)
        {
            TxtQuantityToRemove.SelectAll();
        }

        /// <summary>
        /// Replaces the designer captions with language texts. The constructors call it after
        /// InitializeComponent.
        /// </summary>
        private void Translate()
        {
            Text = Globals.Lang.GetMsg("FormConsumableRemoveFromStockComplexDetailTitle");
            LblConsumableName.Text = Globals.Lang.GetMsg("FormConsumableRemoveFromStockComplexDetailConsumableName");
            LblDescription.Text = Globals.Lang.GetMsg("FormConsumableRemoveFromStockComplexDetailDescription");
            LblQuantityInStock.Text = Globals.Lang.GetMsg("FormConsumableRemoveFromStockComplexDetailQuantityInStock");
            LblNewQuantityInLocker.Text = Globals.Lang.GetMsg("FormConsumableRemoveFromStockComplexDetailQuantityInLocker");
            LblQuantityToRemove.Text = Globals.Lang.GetMsg("FormConsumableRemoveFromStockComplexDetailQuantityToRemove");
            LblQuantityTotalInStock.Text = Globals.Lang.GetMsg("FormConsumableRemoveFromStockComplexDetailQuantityTotal");
            LblLocker.Text = Globals.Lang.GetMsg("FormConsumableRemoveFromStockComplexDetailLockerSelected");
            GpbLockers.Text = Globals.Lang.GetMsg("FormConsumableRemoveFromStockComplexDetailGpbLockers");


            BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }
    }
}
