/*
 * Runs a WinForms dialog that adds a typed quantity of one consumable to stock in a chosen locker.
 * The consumable comes from the id constructor or from the name typed in TxtConsumableName, and
 * FillConsumableLocker then lists the lockers that already hold it. ChargeInput receives a locker
 * slot and a total, sets ActLocker and unlocks the quantity box, whose TextChanged handler keeps
 * the preview labels current. On OK, BtnOk_Click tops up ActLockerConsumable through ObjectModify
 * when it is set, or ObjectAdd places the quantity in the first free slot of ActLocker. Each save
 * path then writes a history row through saveInHistory and lowers the units on order with a
 * supplier through updateUnitInOrders.
 */
using syreTix;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using brideRia.Enumerations;
namespace LorroTro
{
    public partial class FormConsumableAddToStockComplexDetail : Form
    {
        #region Variables Declaration
        /// <summary>
        /// Consumable being stocked; null until found by id or by name, and every save, lookup and
        /// history write reads its ConsumableID.
        /// </summary>
        public Consumable ActConsumable { get; set; }

        /// <summary>
        /// Existing slot of ActConsumable in ActLocker; when non-null, OK changes that slot's
        /// quantity instead of taking a new one.
        /// </summary>
        public Locker_Consumable ActLockerConsumable { get; set; }

        /// <summary>
        /// Locker receiving the stock, set by ChargeInput; ObjectAdd reads its Deep and Width as
        /// the slot grid bounds, so it must be set before OK leads there.
        /// </summary>
        public Locker ActLocker { get; set; }

        /// <summary>
        /// Stock total before the add; the total label always shows Total plus the typed quantity,
        /// except after ObjectModify succeeds.
        /// </summary>
        public int Total { get; set; }
        #endregion

        /// <summary>
        /// No consumable is loaded here, so Load takes the branch that disables OK until a name is
        /// found on Leave.
        /// </summary>
        public FormConsumableAddToStockComplexDetail()
        {
            InitializeComponent();
            Translate();
        }

        public FormConsumableAddToStockComplexDetail(int id)
        {
            InitializeComponent();
            //Check if the consumable is in the database
            InitialiseConsumable(id);
            // Translate runs after InitialiseConsumable, so LblConsumableName ends with its
            // translated caption and the name shows in TxtConsumableName through Load.
            Translate();
        }

        /// <summary>
        /// A consumable counts as loaded only when it exists and has a non-empty name; otherwise
        /// the user must type one.
        /// </summary>
        private void FormConsumableDetail_Load(object sender, EventArgs e)
        {
            //Consumable
            if (ActConsumable != null && !string.IsNullOrEmpty(ActConsumable.ConsumableName))
            {
                TxtConsumableName.Enabled = false;
                TxtConsumableName.Text = ActConsumable.ConsumableName;
                this.LblDescriptionConsumable.Text = ActConsumable.Description;
                this.OlvConsumableLockerList.ParentConsumableID = ActConsumable.ConsumableID;
                this.FillConsumableLocker();
                TxtQuantityToAdd.Select();
            }
            else
            {//disable Ok Button
                BtnOk.Enabled = false;
                TxtConsumableName.Select();
                // Setting "0" fires TxtQuantityToAdd_TextChanged, which recomputes the labels but
                // leaves OK disabled because ActConsumable is still null.
                this.TxtQuantityToAdd.Text = "0";
                this.LblQuantityTotalInStockNbr.Text = this.TxtQuantityToAdd.Text;
            }
        }


        public void ChargeInput(Locker_Consumable locker_Consumable, int total)
        {
            TxtQuantityToAdd.Enabled = true;
            string msg;
            // The locker is fetched by the slot's LockerID, and its name is shown as the selected
            // locker.
            Globals.EntityManagerInterface.LockerGet(locker_Consumable.LockerID, out Locker loc, out msg);
            this.ActLocker = loc;
            this.LblLockerSelected.Text = ActLocker.LockerName;
            // An empty box becomes "0" so the int.Parse below has a number to read; this also
            // fires TxtQuantityToAdd_TextChanged.
            if (TxtQuantityToAdd.Text.Equals(""))
            {
                TxtQuantityToAdd.Text = "0";
            }
            this.LblQuantityInStockNbr.Text = locker_Consumable.Quantity.ToString();
            // New quantity in the locker is the slot's quantity plus the typed amount, for example
            // 12 in the slot and "5" typed gives 17.
            this.LblNewQuantityInLockerNbr.Text = (locker_Consumable.Quantity + int.Parse(this.TxtQuantityToAdd.Text)).ToString();
            this.LblQuantityTotalInStockNbr.Text = this.Total.ToString();
            this.BtnOk.Enabled = true;
        }

        #region Metrhodes
        /// <summary>
        /// Méthode permettant de remplir la liste de lockerconsumable en fonction du IDConsumable actuel
        /// </summary>
        private void FillConsumableLocker()
        {
            // Each Locker_Consumable row becomes one list row, with the row's Quantity shown as
            // QuantityPerUnit and its Width as WidthPos; when the lookup fails the list keeps its
            // previous rows.
            string msg;
            //Search lockers contains the consumable
            if (Globals.EntityManagerInterface.LockerConsumableGetListFromConsumable(ActConsumable.ConsumableID, out List<Locker_Consumable> lockerConsumables, out msg))
            {
                //Fill conumable locker list                
                var modellockerconsomables = lockerConsumables.Select(e => new CtlConsumableLockerList.ModelConsumableLocker
                {
                    LockerID = e.LockerID,
                    LockerName = e.Locker.LockerName,
                    ConsumableID = e.ConsumableID,
                    ConsumableName = e.Consumable.ConsumableName,
                    DeepPos = e.DeepPos,
                    WidthPos = e.Width,
                    QuantityPerUnit = e.Quantity
                }).ToList();
                this.OlvConsumableLockerList.SetObjects(modellockerconsomables);
            }
        }

        /// <summary>
        /// Méthode permettant de récupérer le consommable si le consommable existe dans la base de donnée
        /// </summary>
        private void InitialiseConsumable(int consumableId)
        {
            // When no consumable has this id, ActConsumable stays null and Load falls into the
            // branch that disables OK.
            string msg = string.Empty;
            if (Globals.EntityManagerInterface.ConsumableGet(consumableId, out Consumable cons, out msg))
            {
                LblConsumableName.Text = cons.ConsumableName;
                LblConsumableName.Enabled = false;
                ActConsumable = cons;
            }
        }

        /// <summary>
        /// Méthode utile pour ajouter un tuple locker_consumable
        /// Utile pour le BDD et le plan de rangement
        /// </summary>
        private void ObjectAdd()
        {
            string msg;
            bool isAdded = false;
            Consumable curCons = ActConsumable;
            Locker_Consumable curLocCons = new Locker_Consumable();
            // These reads sit before the try, so ActLocker must already be set by ChargeInput.
            int maxDepth = ActLocker.Deep;
            int maxWidth = ActLocker.Width;

            // A parse failure, such as a number beyond int range, or an exception from a save ends
            // the add here with an error shown.
            try
            {
                //Recover quantity added
                int Quantity = int.Parse(TxtQuantityToAdd.Text);
                //Search the first available slot
                if (Quantity == 0)
                {
                    // A zero quantity saves nothing; only the field-empty error is shown.
                    MessageBox.Show(this, Globals.Lang.GetMsg("FormDetailErrorFieldEmpty", Globals.Lang.GetMsg("FormConsumableLockerDetailQuantity")), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    // Lists every occupied slot of this locker; when the lookup fails, isAdded
                    // stays false and the error below shows its msg.
                    if (Globals.EntityManagerInterface.LockerConsumableGetListFromLocker(this.ActLocker.LockerID, out List<Locker_Consumable> locker_ConsumableList, out msg))
                    {


                        // An empty locker takes slot (1;1) directly, and setting isAdded makes the
                        // scan below skip entirely.
                        if (locker_ConsumableList.Count == 0)
                        {
                            Globals.EntityManagerInterface.LockerConsumableSave(ActLocker.LockerID, ActConsumable.ConsumableID, 1, 1, Quantity, out msg);
                            this.updateUnitInOrders(Quantity);
                            string location = ActLocker.LockerName + "(" + 1 + ";" + 1 + ")";
                            this.saveInHistory(location, Quantity, Quantity);
                            isAdded = true;
                        }

                        // Scans depth rows 1..Deep and within each the widths 1..Width, taking the
                        // first pair that no existing row matches on DeepPos and Width. Example:
                        // Deep 2, Width 3, occupied (1;1), (1;2), (1;3) and (2;1) gives slot
                        // (2;2).
                        for (int deepPos = 1; !isAdded && deepPos <= ActLocker.Deep; deepPos++)
                        {
                            for (int widPos = 1; widPos <= ActLocker.Width; widPos++)
                            {

                                if (locker_ConsumableList.Where(cl => deepPos == cl.DeepPos && widPos == cl.Width).Count() <= 0)
                                {
                                    // Add in this slot
                                    if (Globals.EntityManagerInterface.LockerConsumableSave(this.ActLocker.LockerID, this.ActConsumable.ConsumableID, deepPos, widPos, Quantity, out msg))
                                    {
                                        this.updateUnitInOrders(Quantity);
                                        string location = this.ActLocker.LockerName + "(" + deepPos + ";" + widPos + ")";
                                        this.saveInHistory(location, Quantity, Quantity);
                                        isAdded = true;
                                    }
                                    // Leaves the width loop at the first free slot whether the
                                    // save worked or not; after a failed save the scan goes on
                                    // with the next depth.
                                    break;
                                }
                            }
                            // Stops the depth loop as soon as one slot has been saved.
                            if (isAdded) break;
                        }
                    }
                    if (!isAdded)
                    {
                        MessageBox.Show(this, "Error in ObjectAdd: " + msg, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                        // Resetting DialogResult cancels the close that BtnOk's OK result would
                        // otherwise cause, so the user can retry.
                        this.DialogResult = DialogResult.None;
                    }
                }
            }
            catch (Exception error)
            {
                ExceptionDialog.Show(this, error);
                this.DialogResult = DialogResult.None;
            }
        }

        private void ObjectModify(Locker_Consumable lc)
        {
            Consumable curCons = ActConsumable;
            string msg;
            // Example: 12 in the slot plus "5" typed gives 17, which is written back to the same
            // slot.
            int newQuantity = lc.Quantity + int.Parse(TxtQuantityToAdd.Text);
            LblQuantityInStockNbr.Text = lc.Quantity.ToString();
            if (Globals.EntityManagerInterface.LockerConsumableModifyQuantity(lc.LockerID, ActConsumable.ConsumableID, lc.DeepPos, lc.Width, newQuantity, out msg))
            {
                // After a successful update the total label shows the slot's new quantity, not
                // Total plus the typed amount.
                this.LblQuantityTotalInStockNbr.Text = newQuantity.ToString();
                string location = this.ActLocker.LockerName + "(" + lc.DeepPos + ";" + lc.Width + ")";
                // History records the typed amount as the movement and the slot's new quantity as
                // the final count.
                this.saveInHistory(location, int.Parse(TxtQuantityToAdd.Text), newQuantity);
                this.updateUnitInOrders(int.Parse(TxtQuantityToAdd.Text));
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(this, "Error in ObjectModify: " + msg, Globals.Lang.GetMsg("error"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
            }
        }

        private void saveInHistory(string location, int quantityToAdd, int quantityFinal)
        {
            string actUserName;
            // The logged user name is recorded only for TRUE or AD user types; any other type is
            // recorded as "-".
            if (Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(UserType.AD))
            {
                actUserName = Globals.UserLogin.LoggedUserName;
            }
            else
            {
                actUserName = "-";
            }
            string msg;
            // Every row written here is tagged with the stockAdding movement type.
            Globals.EntityManagerInterface.Consumable_HistorySave(ActConsumable.ConsumableID, actUserName, (int)Enumerations.ConsumableMovementType.stockAdding, quantityToAdd, quantityFinal, location, out msg);
        }

        private void updateUnitInOrders(int quantityToAdd)
        {
            string msg;
            Globals.EntityManagerInterface.GetSuppliersFromConsumable(ActConsumable.ConsumableID, out List<Supplier_Consumable> listSC, out msg);

            int newNbrInOrders = 0;
            // Counts suppliers whose UnitInOrders differs from 0; a null value also counts, since
            // null != 0 is true for a nullable int.
            int nonNullableCount = 0;
            if (listSC.Count > 1)
            {
                Supplier_Consumable sc = new Supplier_Consumable();
                foreach (Supplier_Consumable SC in listSC)
                {
                    if (SC.UnitInOrders != 0)
                    {
                        nonNullableCount++;
                        sc = SC;
                    }
                    newNbrInOrders += SC.UnitInOrders ?? 0;
                }
                if (nonNullableCount > 1)
                {
                    // With more than one supplier holding units on order, the error is shown and
                    // no supplier row changes.
                    System.Windows.Forms.MessageBox.Show(this, Globals.Lang.GetMsg("FormConsumableAddToStockErrorUnitInOrder"), Globals.Lang.GetMsg("error"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
                    return;
                }
                else if (nonNullableCount == 1)
                {
                    // On-order units drop by the quantity added, floored at zero: 10 on order and
                    // 4 added gives 6, and 15 added gives 0. Null price and units per package are
                    // passed as 0.
                    newNbrInOrders = (((sc.UnitInOrders ?? 0) - quantityToAdd) < 0) ? 0 : (sc.UnitInOrders ?? 0) - quantityToAdd;
                    Globals.EntityManagerInterface.SupplierConsumableModify(ActConsumable.ConsumableID, sc.SupplierID, sc.SupplierID, sc.ReferenceConsumable, sc.UnitPrice ?? 0, newNbrInOrders, sc.QuantityPerUnit ?? 0, out msg);
                }
            }
            else if (listSC.Count > 0)
            {
                // With one supplier the same reduction applies when its UnitInOrders is not 0;
                // with no supplier nothing is written.
                if (listSC[0].UnitInOrders != 0)
                {
                    newNbrInOrders = (((listSC[0].UnitInOrders ?? 0) - quantityToAdd) < 0) ? 0 : (listSC[0].UnitInOrders ?? 0) - quantityToAdd;
                    Globals.EntityManagerInterface.SupplierConsumableModify(ActConsumable.ConsumableID, listSC[0].SupplierID, listSC[0].SupplierID, listSC[0].ReferenceConsumable, listSC[0].UnitPrice ?? 0, newNbrInOrders, listSC[0].QuantityPerUnit ?? 0, out msg);
                }
            }
        }

        private void verifyIfConsumableExistInLockerConsumable(Locker locker)
        {
            string msg;
            // Looks up this consumable's slot inside the given locker; when none exists,
            // ActLockerConsumable keeps its previous value.
            Globals.EntityManagerInterface.LockerConsumableGetLockerConsumableFromConsumable(locker.LockerID, ActConsumable.ConsumableID, out Locker_Consumable ltc, out msg);
            if (ltc != null)
            {
                // Setting this makes OK take the ObjectModify path, and both stock labels start
                // from the slot's quantity.
                this.ActLockerConsumable = ltc;
                this.LblQuantityInStockNbr.Text = this.ActLockerConsumable.Quantity.ToString();
                this.LblQuantityTotalInStockNbr.Text = this.ActLockerConsumable.Quantity.ToString();
            }
        }
        #endregion

        #region Events
        private void BtnNewLocker_Click(object sender, EventArgs e)
        {
            try
            {
                // Opens the locker detail dialog modally for the current consumable, then reloads
                // the list so a newly created slot appears; errors such as a null ActConsumable
                // are shown by ExceptionDialog.
                FormConsumableLockerDetail formConsumableLockerDetail = new FormConsumableLockerDetail(this.ActConsumable.ConsumableID);
                formConsumableLockerDetail.ShowDialog(this);
                this.FillConsumableLocker();
            }
            catch (Exception error)
            {
                ExceptionDialog.Show(this, error);
            }
        }
        /// <summary>
        /// Événement du clique du bouton ok 
        /// </summary>
        private void BtnOk_Click(object sender, EventArgs e)
        {
            string msg = string.Empty;
            // An existing slot for this consumable in the chosen locker is topped up; otherwise a
            // new slot is taken. BtnOk carries DialogResult.OK, so the dialog closes after this
            // handler unless adding a new slot fails.
            if (this.ActLockerConsumable != null)
            {
                this.ObjectModify(this.ActLockerConsumable);
            }
            else
            {
                this.ObjectAdd();
            }
        }

        /// <summary>
        /// Événement quan perd le focus sur le champ du consumable name
        /// </summary>
        private void TxtConsumableName_Leave(object sender, EventArgs e)
        {
            string msg;
            // The name is looked up in upper case, so "ab12" and "AB12" find the same consumable.
            if (Globals.EntityManagerInterface.ConsumableGet(TxtConsumableName.Text.ToUpper(), out Consumable cons, out msg))
            {
                this.ActConsumable = cons;
                this.LblDescriptionConsumable.Text = cons.Description;
                this.OlvConsumableLockerList.ParentConsumableID = ActConsumable.ConsumableID;
                this.FillConsumableLocker();
                // A slot check and enabling OK happen only once a locker has already been chosen
                // through ChargeInput.
                if (ActLocker != null)
                {
                    this.verifyIfConsumableExistInLockerConsumable(ActLocker);
                    this.BtnOk.Enabled = true;
                }
            }
            else
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("FormConsumableAddToStockDetailErrorConsumableNotFound", TxtConsumableName.Text), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                // A failed lookup disables OK but leaves the previous ActConsumable in place.
                this.BtnOk.Enabled = false;
            }
        }

        private void TxtConsumableName_TextChanged(object sender, EventArgs e)
        {
            // Any edit to the name disables OK until Leave finds a consumable again or the
            // quantity box re-enables it.
            BtnOk.Enabled = false;
        }

        /// <summary>
        /// Événement number pour obliger l'utilisateur à entrer que des chiffres
        /// </summary>
        private void TxtNumeric_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Only do things if it's a digit or a backspace.
            e.Handled = !Char.IsDigit(e.KeyChar) && !e.KeyChar.Equals('\b');
        }

        private void TxtQuantityToAdd_Enter(object sender, EventArgs e)
        {
            // Selecting the whole value lets the next typed digits replace it.
            this.TxtQuantityToAdd.SelectAll();
        }

        private void TxtQuantityToAdd_MouseUp(object sender, MouseEventArgs e)
        {
            // Repeats the select-all so a mouse click also selects the whole value.
            this.TxtQuantityToAdd.SelectAll();
        }

        private void TxtQuantityToAdd_TextChanged(object sender, EventArgs e)
        {
            // An emptied box becomes "0", which re-enters this handler once with that value.
            if (TxtQuantityToAdd.Text.Equals(""))
            {
                TxtQuantityToAdd.Text = "0";
            }
            // Example: Total 40, an existing slot of 12 and "5" typed shows 17 in the locker and
            // 45 in total; text beyond int range fails to parse and leaves the labels as they
            // were.
            if (int.TryParse(TxtQuantityToAdd.Text, out int quantityNbr))
            {
                if(ActLockerConsumable == null)
                {
                    this.LblNewQuantityInLockerNbr.Text = quantityNbr.ToString();
                    this.LblQuantityTotalInStockNbr.Text = (Total + quantityNbr).ToString();
                }
                else
                {
                    this.LblNewQuantityInLockerNbr.Text = (ActLockerConsumable.Quantity + quantityNbr).ToString();
                    this.LblQuantityTotalInStockNbr.Text = (Total+quantityNbr).ToString();
                }
                // OK is enabled only once a consumable is known, even when the quantity is valid.
                if (ActConsumable != null) this.BtnOk.Enabled = true;
            }
        }
        #endregion

        #region Translate
        /// <summary>
        /// Méthode permettant de faire la traduction dans les différentes de la langue choisie
        /// </summary>
        private void Translate()
        {
            // Captions come from Globals.Lang keys; both constructors call this after
            // InitializeComponent so the controls already exist.
            this.Text = Globals.Lang.GetMsg("FormConsumableAddToStockComplexDetailTitle");
            this.LblConsumableName.Text = Globals.Lang.GetMsg("FormConsumableAddToStockComplexDetailConsumableName");
            this.LblDescription.Text = Globals.Lang.GetMsg("FormConsumableAddToStockComplexDetailDescription");
            this.LblQuantityInStock.Text = Globals.Lang.GetMsg("FormConsumableAddToStockComplexDetailQuantityInStock");
            this.LblNewQuantityInLocker.Text = Globals.Lang.GetMsg("FormConsumableAddToStockComplexDetailQuantityInLocker");
            this.LblQuantityToAdd.Text = Globals.Lang.GetMsg("FormConsumableAddToStockComplexDetailQuantityToAdd");
            this.LblQuantityTotalInStock.Text= Globals.Lang.GetMsg("FormConsumableAddToStockComplexDetailQuantityTotal");

            this.LblLocker.Text = Globals.Lang.GetMsg("FormConsumableAddToStockComplexDetailLockerSelected");

            this.GpbLockers.Text = Globals.Lang.GetMsg("FormConsumableAddToStockComplexDetailGpbLockers");

            BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
            BtnNewLocker.Text = Globals.Lang.GetMsg("BtnNewLocker");
        }
        #endregion

    }
}
