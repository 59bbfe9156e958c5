/*
 * A dialog that places a consumable into a locker slot (store, locker, depth, width) with a
 * quantity, or edits an existing placement. The constructor resolves the consumable by ID and
 * binds the store list. Each selection change then fills the next combo: store, then locker, then
 * the depth and width lists. A caller puts the form into edit mode by setting ActLocker and
 * ActLockerConsumable, which Load uses to prefill the controls. OK routes to ObjectAdd or
 * ObjectModify. Each successful write also adds history rows through
 * Globals.EntityManagerInterface.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using syreTix;

namespace LorroTro
{
    public partial class FormConsumableLockerDetail : Form
    {
        /// <summary>
        /// Set by the caller for edit mode. BtnOk_Click sends the click to ObjectModify whenever
        /// this is non-null, while Load prefills controls only when its LockerName is also
        /// non-empty.
        /// </summary>
        public Locker ActLocker { get;  set; }
        /// <summary>
        /// The placement being edited. ObjectModify reads its old depth, width and quantity to
        /// choose between no change, a quantity change and a move.
        /// </summary>
        public Locker_Consumable ActLockerConsumable { get; set; }
        /// <summary>
        /// Filled by the constructor's lookup by ID or by the name lookup when the number box loses
        /// focus. ObjectAdd refuses to save while it is null, and both history methods read its
        /// ConsumableID.
        /// </summary>
        public Consumable ActConsumable { get; set; }

        /// <summary>
        /// InitializeCmbStore binds the store list, which starts the selection chain that fills the
        /// locker, depth and width combos. Translate runs last so that it overwrites the designer's
        /// label texts.
        /// </summary>
        public FormConsumableLockerDetail(int consumableID)
        {
            InitializeComponent();
            InitialiseNumberRenvevik(consumableID);
            InitializeCmbStore();
            Translate();
        }

        /// <summary>
        /// Prefill order matters: selecting the store reloads the locker list, and selecting the
        /// locker rebuilds the depth and width lists. Each combo is therefore set only after the
        /// one it depends on. FindStringExact returns -1 when no item matches, which leaves that
        /// combo with no selection.
        /// </summary>
        private void FormConsumableLockerDetail_Load(object sender, EventArgs e)
        {
            // Si c est une modification on charge les valeurs dans les contrôles du formulaire
            if (ActLocker != null && !string.IsNullOrEmpty(ActLocker.LockerName))
            {
                TxtNumberRenvevik.Text = ActConsumable.ConsumableName;
                CmbStoreName.SelectedIndex = CmbStoreName.FindStringExact(ActLocker.Store.StoreName);
                CmbLocker.SelectedIndex = CmbLocker.FindStringExact(ActLocker.LockerName);
                CmbDeep.SelectedItem = ActLockerConsumable.DeepPos;
                CmbDeep.SelectedIndex = CmbDeep.FindStringExact(ActLockerConsumable.DeepPos.ToString());
                CmbWidth.SelectedItem = ActLockerConsumable.Width;
                CmbWidth.SelectedIndex = CmbWidth.FindStringExact(ActLockerConsumable.Width.ToString());
                TxtQuantity.Text = ActLockerConsumable.Quantity.ToString();
                // In edit mode focus goes to the quantity; otherwise it goes to the number box.
                TxtQuantity.Select();
            }
            else
            {
                TxtNumberRenvevik.Select();
            }
        }

        // Initialisation de la combo store
        private void InitializeCmbStore()
        {
            string msg = string.Empty;
            // Récupération des stores en bases
            List<Store> lStore;
            // On failure the combo stays empty. Binding a non-empty list selects its first item
            // and raises SelectedIndexChanged, which loads that store's lockers.
            if (Globals.EntityManagerInterface.StoreGetList(out lStore, out msg))
            {
                // Chargement de la combo avec le résultat de la requête
                CmbStoreName.DataSource = lStore;
            }
            // Si c est une modif on coche le store du consommable
            if (ActLocker != null && !string.IsNullOrEmpty(ActLocker.LockerName))
            {
                // Selection store
                CmbStoreName.SelectedItem = ActLocker.Store.StoreName;
                CmbStoreName.SelectedIndex = CmbStoreName.Items.IndexOf(ActLocker.Store.StoreName);
                CmbStoreName.Text = ActLocker.Store.StoreName;
            }
        }

        // Initialisation de la combo locker
        private void InitializeCmbLocker(int storeID)
        {
            string msg = string.Empty;
            // Récupération des lockers en bases
            List<Locker> lLocker;
            // CmbLocker starts disabled in the designer and is enabled only once a locker list has
            // loaded. If the query fails, the combo keeps its previous state and items.
            if (Globals.EntityManagerInterface.LockerGetList(storeID, out lLocker, out msg))
            {
                // Activation du contrôle au cas où il bloquer avant grace à un éventuel message d erreur
                CmbLocker.Enabled = true;
                CmbLocker.DataSource = lLocker;
            }
        }

        // Initialisation des N de renvevik
        private void InitialiseNumberRenvevik(int consumableId)
        {
            string msg = string.Empty;
            Consumable consumable;
            // When the lookup succeeds, the box is disabled so the consumable cannot be changed.
            // When it fails, the box stays editable and TxtNumberRenvevik_Leave must resolve the
            // consumable from the typed name.
            if (Globals.EntityManagerInterface.ConsumableGet(consumableId, out consumable, out msg))
            {
                TxtNumberRenvevik.Text = consumable.ConsumableName;
                TxtNumberRenvevik.Enabled = false;
                ActConsumable = consumable;
            }
        }

        /// <summary>
        /// Builds the 1-based positions 1..deep. For example, deep 3 gives 1, 2, 3, and deep 0 or
        /// less gives an empty list.
        /// </summary>
        private void InitialiseCmbDeep(int deep)
        {
            List<int> lstDeep = new List<int>();
            for (int i = 1; i <= deep; i++)
            {
                lstDeep.Add(i);
            }
            CmbDeep.DataSource = lstDeep;

        }

        /// <summary>
        /// Same as the depth list: width 4 gives 1, 2, 3, 4.
        /// </summary>
        private void InitialiseCmbWidth(int width)
        {
            List<int> lstWidth = new List<int>();
            for (int i = 1; i <= width; i++)
            {
                lstWidth.Add(i);
            }
            CmbWidth.DataSource = lstWidth;
        }

        // Le casier est asigné au consommable (création d'une nouvelle sauvegarde)
        private void ObjectAdd()
        {
            string msg;

            Locker locker;
            // The locker is reloaded by the ID of the selected item. Its name feeds the location
            // string and the error message.
            Globals.EntityManagerInterface.LockerGet(((Locker)CmbLocker.SelectedItem).LockerID, out locker, out msg);
            Consumable consumable;
            int deepPos = int.Parse(CmbDeep.SelectedItem?.ToString() ?? "");
            int width = int.Parse(CmbWidth.SelectedItem?.ToString() ?? "");
            int quantity=0;
            try
            {
                // The KeyPress filter lets through only digits and backspace, so the text cannot
                // be negative. It may still be empty or too long for an int, and then int.Parse
                // throws into the catch below.
                quantity = int.Parse(TxtQuantity.Text ?? "");
                if (quantity.Equals(0))
                {
                    MessageBox.Show(this,
                        Globals.Lang.GetMsg("FormDetailErrorFieldEmpty", Globals.Lang.GetMsg("FormConsumableLockerDetailQuantity")),
                        Globals.Lang.GetMsg("error"),
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
                else if (ActConsumable == null)
                {
                    // BtnOk carries DialogResult.OK, so the form would close after Click. Setting
                    // None keeps it open for correction.
                    DialogResult = DialogResult.None;
                    MessageBox.Show(this,
                        Globals.Lang.GetMsg("FormConsumableAddToStockDetailErrorConsumableNotFound", TxtNumberRenvevik.Text),
                        Globals.Lang.GetMsg("error"),
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
                else
                {
                    // Sauvegarde normale
                    if (!Globals.EntityManagerInterface.LockerConsumableSave(locker.LockerID, ActConsumable.ConsumableID, deepPos, width, quantity, out msg))
                    {
                        // Cas des emplacements déjà utilisés
                        DialogResult = DialogResult.None;
                        // A failed save is reported as the slot being taken. The current occupant
                        // is looked up only to name it, and the ?. keeps the message working if
                        // none is found.
                        Globals.EntityManagerInterface.LockerConsumableGetConsumable(locker.LockerID, deepPos, width, out consumable, out msg);
                        MessageBox.Show(this,
                            Globals.Lang.GetMsg("FormConsumableLockerDetailErrorLockerBusy", locker.LockerName, deepPos.ToString(), width.ToString(), consumable?.ConsumableName),
                            Globals.Lang.GetMsg("error"),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error);
                    }
                    else
                    {
                        // For example, locker "A1" at depth 2, width 3 gives "A1(2;3)".
                        String location = locker.LockerName + "(" + deepPos.ToString() + ";" + width.ToString() + ")";

                        // A new placement is logged as stock adding, with both the moved quantity
                        // and the final quantity equal to the entered quantity.
                        saveInHistory(location, (int)Enumerations.ConsumableMovementType.stockAdding, quantity, quantity);
                    }
                }
            }
            catch
            {
                // Quantity is still 0 here only when int.Parse threw, so this message covers empty
                // or overflowing text. An exception raised after a non-zero parse shows nothing.
                if (quantity.Equals(0))
                {
                    MessageBox.Show(this,
                        Globals.Lang.GetMsg("FormDetailErrorFieldEmpty", Globals.Lang.GetMsg("FormConsumableLockerDetailQuantity")),
                        Globals.Lang.GetMsg("error"),
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
            }
        }

        // Les informations de sauvegarde sont modifiées (seulement la position)
        private void ObjectModify()
        {
            string msg;
            // numRenvevik est la référence du consommable dont les information sont en cours d'édition
            int numRenvevik = ActConsumable.ConsumableID;
            Consumable consumable;
            // Depth and width come from the combo text, which holds only numbers built by
            // InitialiseCmbDeep and InitialiseCmbWidth.
            int deepPos = int.Parse(CmbDeep.Text);
            int width = int.Parse(CmbWidth.Text);
            int quantity;
            // TryParse fails on empty or over-long text. The form then stays open and no write is
            // made.
            if (!int.TryParse(TxtQuantity.Text, out quantity))
            {
                DialogResult = DialogResult.None;
                MessageBox.Show(this,
                    Globals.Lang.GetMsg("FormDetailErrorFieldEmpty", Globals.Lang.GetMsg("FormConsumableLockerDetailQuantity")),
                    Globals.Lang.GetMsg("error"),
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error);
                return;
            }

            // Variable de l'ancien locker
            int actLockerID = ActLocker.LockerID;
            // The old placement is captured before any write, so it can still be deleted and
            // logged after the new one is saved.
            int actLockerPosDeep = ActLockerConsumable.DeepPos;
            int actLockerWidth = ActLockerConsumable.Width;
            int actLockerQuantity = ActLockerConsumable.Quantity;



            // pas de changement d'emplacement
            if ((((Locker)CmbLocker.SelectedItem).LockerID == actLockerID) && deepPos == actLockerPosDeep && width == actLockerWidth &&
                quantity == actLockerQuantity)
            {
                // Same slot and same quantity: nothing is written and the dialog closes with OK.
                return;
            }

            // modifier simplement la quantité
            if ((((Locker)CmbLocker.SelectedItem).LockerID == actLockerID) && deepPos == actLockerPosDeep && width == actLockerWidth &&
                quantity != actLockerQuantity)
            {
                // supprimer
                if(quantity==0)
                {
                    // A quantity of 0 asks for confirmation. On Yes, the placement is removed and
                    // a consumption row is logged with the negative old quantity and final 0; for
                    // example, an old 5 logs -5.
                    if (MessageBox.Show(this, 
                        Globals.Lang.GetMsg("msg_67"),
                        Globals.Lang.GetMsg("warning"),
                        MessageBoxButtons.YesNo,
                        MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        Globals.EntityManagerInterface.LockerConsumableDelete(ActLockerConsumable.ConsumableID, ActLockerConsumable.LockerID, actLockerPosDeep, actLockerWidth, actLockerQuantity, out msg);
                        String location = ActLocker.LockerName + "(" + actLockerPosDeep.ToString() + ";" + actLockerWidth.ToString() + ")";
                        saveInHistory(location, (int)Enumerations.ConsumableMovementType.consumpsion, quantity - actLockerQuantity, 0);
                    }

                    
                }
                // modifier la quantité
                else 
                {
                    // The slot stays the same and only its quantity is updated in place.
                    Globals.EntityManagerInterface.LockerConsumableModifyQuantity(actLockerID, numRenvevik, deepPos, width, quantity, out msg);
                    String location = ActLocker.LockerName + "(" + deepPos.ToString() + ";" + width.ToString() + ")";
                    int movementType;
                    int quantityToAdd;
                    // quantityToAdd is the signed difference new minus old in both branches. For
                    // example, 5 to 8 logs +3 as stock adding, and 5 to 2 logs -3 as consumption.
                    if(actLockerQuantity<quantity) {
                        movementType = (int)Enumerations.ConsumableMovementType.stockAdding;
                        quantityToAdd = quantity - actLockerQuantity;
                    }
                    else
                    {
                        movementType = (int)Enumerations.ConsumableMovementType.consumpsion;
                        quantityToAdd = quantity - actLockerQuantity;
                    }
                    saveInHistory(location,movementType , quantityToAdd , quantity);
                }
                    
            }
            else
            { 
                // Sauvegarde normal
                if (!Globals.EntityManagerInterface.LockerConsumableSave(((Locker)CmbLocker.SelectedItem).LockerID, ActConsumable.ConsumableID, deepPos, width, quantity, out msg))
                {
                    // The slot is taken, so the occupant and the locker name are fetched only for
                    // the error message. The old placement is left as it was.
                    Globals.EntityManagerInterface.LockerConsumableGetConsumable(((Locker)CmbLocker.SelectedItem).LockerID, deepPos, width, out consumable, out msg);
                    Locker lockerForMsg;
                    Globals.EntityManagerInterface.LockerGet(((Locker)CmbLocker.SelectedItem).LockerID, out lockerForMsg, out msg);
                    // Cas des emplacements déjà utilisés
                    MessageBox.Show(this,
                        Globals.Lang.GetMsg("FormConsumableLockerDetailErrorLockerBusy", lockerForMsg.LockerName, deepPos.ToString(), width.ToString(), consumable?.ConsumableName),
                        Globals.Lang.GetMsg("error"),
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
                else
                {
                    Locker lockerForMsg;
                    Globals.EntityManagerInterface.LockerGet(((Locker)CmbLocker.SelectedItem).LockerID, out lockerForMsg, out msg);
                    // Sauvegarde normale, suppression de l'ancien emplacement
                    Globals.EntityManagerInterface.LockerConsumableDelete(numRenvevik, actLockerID, actLockerPosDeep, actLockerWidth, actLockerQuantity, out msg);
                    String locationOld = ActLocker.LockerName + "(" + actLockerPosDeep.ToString() + ";" + actLockerWidth.ToString() + ")";
                    String locationNew = ((Locker)CmbLocker.SelectedItem).LockerName + "(" + deepPos.ToString() + ";" + width.ToString() + ")";
                    
                    // Writes a movement row with both location strings and the new quantity. If
                    // the quantity also changed, a second row follows with the same signed
                    // difference, logged against the old location string.
                    saveInHistoryMovement(locationOld, locationNew, (int)Enumerations.ConsumableMovementType.movement, quantity);
                    if (actLockerQuantity != quantity)
                    {
                        int movementType;
                        int quantityToAdd;
                        if (actLockerQuantity < quantity)
                        {
                            movementType = (int)Enumerations.ConsumableMovementType.stockAdding;
                            quantityToAdd = quantity - actLockerQuantity;
                        }
                        else
                        {
                            movementType = (int)Enumerations.ConsumableMovementType.consumpsion;
                            quantityToAdd = quantity - actLockerQuantity;
                        }
                        saveInHistory(locationOld, movementType, quantityToAdd, quantity);
                    }
                }
            }
        }

        // Ajout d'une ligne dans l'historique
        private void saveInHistory(string location,int movementType,int quantityToAdd,int quantityFinal)
        {
            String userName;
            // The history user is the logged-in name only when ICAMUsers equals TRUE or AD; every
            // other user type is recorded as "-".
            if (Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD))
            {
                userName = Globals.UserLogin.LoggedUserName;
            }
            else
            {
                userName = "-";
            }

            // Ajout d'une nouvelle ligne
            string msgHist;
            Globals.EntityManagerInterface.Consumable_HistorySave(ActConsumable.ConsumableID, userName, movementType, quantityToAdd, quantityFinal, location, out msgHist);
        }


        // Ajout d'une ligne dans l'historique avec ancien et nouvel emplacement
        private void saveInHistoryMovement(string location,string newLocation, int movementType, int quantity)
        {
            String userName;
            if (Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD))
            {
                userName = Globals.UserLogin.LoggedUserName;
            }
            else
            {
                userName = "-";
            }

            // Ajout d'une nouvelle ligne
            string msgHist;
            
            // Only the movement type writes a row; any other value returns without history.
            if (movementType == (int)Enumerations.ConsumableMovementType.movement)
            {
                Globals.EntityManagerInterface.Consumable_HistorySaveMovement(ActConsumable.ConsumableID, userName, movementType, quantity, location, newLocation, out msgHist);
            }
            
            
        }

        #region ControlsManagement
        // Ok par appuis , Création ou Modification du consommable avec location
        private void BtnOk_Click(object sender, EventArgs e)
        {
            // On modifie si l'object existe deja
            if (ActLocker != null)
            {
                // A non-null ActLocker means an existing placement is being edited; otherwise a
                // new one is created.
                ObjectModify();
            }
            else
            {
                ObjectAdd();
            }
        }

        private void CmbLocker_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Rebuilds the depth and width lists from the selected locker's Deep and Width, so the
            // offered positions never exceed that locker's size.
            Locker lockSelected = (Locker)CmbLocker.SelectedItem;
            InitialiseCmbDeep(lockSelected.Deep);
            InitialiseCmbWidth(lockSelected.Width);
        }

        private void CmbStoreName_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Loads the lockers of the selected store. Binding that list in turn selects its first
            // locker and rebuilds the position lists.
            Store storeSelected = (Store)CmbStoreName.SelectedItem;
            InitializeCmbLocker(storeSelected.StoreID);
        }

        private void TxtNumberRenvevik_Leave(object sender, EventArgs e)
        {
            string msg;
            Consumable consumable;
            // The typed text is upper-cased before the lookup. Success stores the consumable and
            // enables OK. Failure disables OK until a key pressed in the quantity box enables it
            // again.
            if (Globals.EntityManagerInterface.ConsumableGet(TxtNumberRenvevik.Text.ToUpper(), out consumable, out msg))
            {
                ActConsumable = consumable;
                BtnOk.Enabled = true;
            }
            else
            {
                MessageBox.Show(this,
                    Globals.Lang.GetMsg("FormConsumableAddToStockDetailErrorConsumableNotFound", TxtNumberRenvevik.Text),
                    Globals.Lang.GetMsg("error"),
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error);
                BtnOk.Enabled = false;
            }
        }
        private void TxtNumeric_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Setting Handled to true drops the key, so only digits and backspace reach the box.
            // Every key pressed here re-enables OK, including rejected ones.
            e.Handled = !(char.IsDigit(e.KeyChar) || e.KeyChar.Equals('\b'));
            BtnOk.Enabled = true;
        }

        private void Translate()
        {
            // Replaces the designer texts with strings fetched by key from Globals.Lang; this must
            // run after InitializeComponent has created the controls.
            Text = Globals.Lang.GetMsg("FormConsumableLockerDetailTitle");
            LblNumberRenvevik.Text = Globals.Lang.GetMsg("FormConsumableLockerDetailRenvevikNumber");
            LblLockerName.Text = Globals.Lang.GetMsg("FormConsumableLockerDetailLockerName");
            LblStoreName.Text = Globals.Lang.GetMsg("FormConsumableLockerDetailStoreName");
            LblDeep.Text = Globals.Lang.GetMsg("FormConsumableLockerDetailDeep");
            LblWidth.Text = Globals.Lang.GetMsg("FormConsumableLockerDetailWidth");
            LblQuantity.Text = Globals.Lang.GetMsg("FormConsumableLockerDetailQuantity");
            BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");

        }



        #endregion


    }
}
