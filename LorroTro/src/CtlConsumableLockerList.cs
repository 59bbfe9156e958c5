/*
 * Shows where one consumable, identified by ParentConsumableID, is stored across lockers, in an
 * ObjectListView. When the control sits on the consumable detail form, its menu and double-click
 * add, edit and delete these placements through FormConsumableLockerDetail. LoadData reads the
 * placements from Globals.EntityManagerInterface and maps each into a ModelConsumableLocker row
 * whose property names match the columns' AspectName strings. It then sorts by locker name and
 * reapplies the saved view layout. Each successful change reloads the list and calls UpdateNumber
 * on the hosting FormConsumableDetail. When hosted in the complex stock add or remove forms,
 * selecting a row instead passes that placement and the consumable's summed quantity to the form.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using syreTix;

namespace LorroTro
{
    public partial class CtlConsumableLockerList : UserControl
    {

        #region Costruttori

        /// <summary>
        /// Costruttore principale
        /// </summary>
        public CtlConsumableLockerList()
        {
            InitializeComponent();
        }
        #endregion

        #region Costanti

        /// <summary>
        /// Parametro utente associato allo stato del controllo
        /// </summary>
        private const string CONTROL_PARAM_NAME = "CTLCONSUMABLELOCKERLIST_STATE";

        #endregion

        #region Proprietà
        /// <summary>
        /// Proprietà che indica l'id del prodotto a cui è associata la cella
        /// </summary>
        public int ParentConsumableID { get; set; }
        /// <summary>
        /// Row selected in the list, or null when nothing is selected; kept in step by
        /// OlvConsumableLocker_SelectedIndexChanged.
        /// </summary>
        public ModelConsumableLocker ActLockerConsumable { get; set; }
        /// <summary>
        /// Filled by EditObject from the consumable read from the store.
        /// </summary>
        public string ParentConsumableName { get; internal set; }
        /// <summary>
        /// When true, the Add menu first asks whether to save the consumable on the parent form;
        /// MnuConsumableLockerAdd_Click sets it back to false after the locker dialog closes.
        /// </summary>
        public bool isNewConsumable { get; set; }
        /// <summary>
        /// Gates the add path once the parent form's AddFromCtlOK is true: the locker dialog opens
        /// only while this is true.
        /// </summary>
        public bool AddConsumableSuccess { get; set; }

        #endregion

        #region Modello di dati

        /// <summary>
        /// Modello dati del controllo
        /// </summary>
        public class ModelConsumableLocker
        {
            /// <summary>
            /// Together with ConsumableID, DeepPos, WidthPos and QuantityPerUnit, this is the set
            /// of values used to look up and delete one placement record.
            /// </summary>
            public int LockerID { get; set; }
            public string LockerName { get; set; }
            public string StoreName { get; set; }
            public int ConsumableID { get; set; }
            public string ConsumableName { get; set; }
            /// <summary>
            /// LockerName, DeepPos, WidthPos and QuantityPerUnit must keep these names, because the
            /// designer binds the columns to them by AspectName string.
            /// </summary>
            public int DeepPos { get; set; }
            /// <summary>
            /// Filled from the record's Width property in LoadData.
            /// </summary>
            public int WidthPos { get; set; }
            /// <summary>
            /// Filled from the record's Quantity property in LoadData.
            /// </summary>
            public int QuantityPerUnit { get; set; }
        }
        #endregion

        #region Eventi maschera

        /// <summary>
        /// Evento scatenato al caricamento del controllo
        /// </summary>
        /// <param name="sender">Oggetto mittente</param>
        /// <param name="e">Argomenti evento</param>
        private void CtlConsumableLockerList_Load(object sender, EventArgs e)
        {
            // In the designer the global data and language services are not used, so loading and
            // translation only run at run time.
            if (!this.DesignMode)
            {
                LoadData();
                Translate();
            }
        }
        #endregion

        #region Eventi click menu

        /// <summary>
        /// Evento scatenato apertura menu contestuale
        /// </summary>
        /// <param name="sender">Oggetto mittente</param>
        /// <param name="e">Argomenti dell'evento</param>
        private void CmsConsumableLocker_Opening(object sender, CancelEventArgs e)
        {

            // Decides which menu items are usable each time the menu opens, from the store mode,
            // the selection and the hosting form.
            try
            {
                if (Globals.StoreModeTypeComplex)
                {
                    // In complex mode Add needs no selection, while Modify and Delete act on the
                    // selected row and need one.
                    if (OlvConsumableLocker.SelectedObject != null)
                    {
                        MnuConsumableLockerAdd.Enabled = true;
                        MnuConsumableLockerDelete.Enabled = true;
                        MnuConsumableLockerModify.Enabled = true;
                    }
                    else
                    {
                        MnuConsumableLockerAdd.Enabled = true;
                        MnuConsumableLockerDelete.Enabled = false;
                        MnuConsumableLockerModify.Enabled = false;
                    }
                    // Every handler works on the consumable detail form, so inside the stock forms
                    // the list is read-only.
                    if (!(this.FindForm() is FormConsumableDetail))
                    {
                        // This override runs after the selection check, so any form other than
                        // FormConsumableDetail disables all three items even with a row selected.
                        MnuConsumableLockerAdd.Enabled = false;
                        MnuConsumableLockerDelete.Enabled = false;
                        MnuConsumableLockerModify.Enabled = false;
                    }
                }
                else
                {
                    // Outside complex store mode the list can never be changed from its menu.
                    MnuConsumableLockerAdd.Enabled = false;
                    MnuConsumableLockerDelete.Enabled = false;
                    MnuConsumableLockerModify.Enabled = false;
                }
            }
            catch (Exception exc)
            {
                MessageBox.Show(this, "Error in CmsLocker_Opening: " + exc.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Evento scatenato al click della voce di menu MnuAdd
        /// </summary>
        /// <param name="sender">Oggetto mittente</param>
        /// <param name="e">Argomenti dell'evento</param>
        private void MnuConsumableLockerAdd_Click(object sender, EventArgs e)
        {
            // Assumes the hosting form is FormConsumableDetail, which the Opening handler enforces
            // by disabling Add elsewhere.
            try
            {
                Consumable consumable = new Consumable();
                string error;
                FormConsumableDetail parent = (FormConsumableDetail)this.FindForm();

                // A consumable that is still new must be saved on the parent form before
                // placements can be linked to it; answering No leaves without opening the locker
                // dialog.
                if (isNewConsumable)
                {
                    // Set before the question, so the flag stays true even when the user answers
                    // No.
                    parent.AddFromCtlOK = true;
                    if (DialogResult.Yes.Equals(MessageBox.Show(this, Globals.Lang.GetMsg("msg_65"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)))
                    {
                        FormConsumableDetail FormParent = (FormConsumableDetail)this.FindForm();
                        FormParent.ObjectAdd();
                    }
                    else
                        return;
                }

                // AddFromCtlOK stays true on the parent after a first add from this control, so
                // later adds also take this branch and need AddConsumableSuccess.
                if (parent.AddFromCtlOK)
                {
                    if (AddConsumableSuccess)
                    {
                        FormConsumableLockerDetail formConsumableLockerDetail = new FormConsumableLockerDetail(ParentConsumableID);
                        // Refreshes the parent's consumable from the store before the dialog
                        // opens; on a failed read the parent keeps its previous object.
                        if (Globals.EntityManagerInterface.ConsumableGet(ParentConsumableID, out consumable, out error))
                            parent.ActConsumable = consumable;
                        if (DialogResult.OK.Equals(formConsumableLockerDetail.ShowDialog(this)))
                        {
                            LoadData();
                            parent.UpdateNumber();
                        }
                        // Reset whatever the dialog result, so the next add skips the save
                        // question.
                        isNewConsumable = false;
                    }
                }
                else
                {
                    // Path for a consumable that already exists: the dialog opens directly.
                    FormConsumableLockerDetail formConsumableLockerDetail = new FormConsumableLockerDetail(ParentConsumableID);
                    if (DialogResult.OK.Equals(formConsumableLockerDetail.ShowDialog(this)))
                    {
                        LoadData();
                        parent.UpdateNumber();
                    }
                }
                
            }
            catch (Exception exc)
            {
                ExceptionDialog.Show(this, exc);
            }
        }

        /// <summary>
        /// Evento scatenato al click della voce di menu MnuRemove
        /// </summary>
        /// <param name="sender">Oggetto mittente</param>
        /// <param name="e">Argomenti dell'evento</param>
        private void MnuConsumableLockerDelete_Click(object sender, EventArgs e)
        {
            // Read before the try block, so a failed cast is not handled by the catch below.
            FormConsumableDetail parent = (FormConsumableDetail)this.FindForm();

            try
            {
                if (OlvConsumableLocker.SelectedObject != null)
                {
                    Consumable consumable;
                    Locker locker;
                    string error;
                    int idConsumable = ParentConsumableID;
                    // A placement is identified by all five values, consumable, locker, depth,
                    // width and quantity; two rows differing only in quantity are separate
                    // records.
                    int idLocker = ((ModelConsumableLocker)OlvConsumableLocker.SelectedObject).LockerID;
                    int idDeep = ((ModelConsumableLocker)OlvConsumableLocker.SelectedObject).DeepPos;
                    int idWidth = ((ModelConsumableLocker)OlvConsumableLocker.SelectedObject).WidthPos;
                    int idQuantity = ((ModelConsumableLocker)OlvConsumableLocker.SelectedObject).QuantityPerUnit;

                    // The return values are not checked; the names read here only fill the
                    // confirmation text.
                    Globals.EntityManagerInterface.ConsumableGet(idConsumable, out consumable, out error);
                    Globals.EntityManagerInterface.LockerGet(idLocker, out locker, out error);

                    // The No button is the default, so pressing Enter does not delete.
                    if (DialogResult.Yes.Equals(MessageBox.Show(this, Globals.Lang.GetMsg("CtlConsumableLockerListDeleteItem", consumable.ConsumableName, locker.LockerName), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)))
                    {
                        // On a failed delete the list is not reloaded and the error text is not
                        // shown.
                        if (Globals.EntityManagerInterface.LockerConsumableDelete(idConsumable, idLocker, idDeep, idWidth, idQuantity, out error))
                        {
                            LoadData();
                            parent.UpdateNumber();
                        } 
                    }
                }
            }
            catch (Exception exc)
            {
                ExceptionDialog.Show(this, exc);
            }
        }

        /// <summary>
        /// Evento scatenato click menu modifica
        /// </summary>
        /// <param name="sender">Oggetto mittente</param>
        /// <param name="e">Argomenti dell'evento</param>
        private void MnuConsumableLockerModify_Click(object sender, EventArgs e)
        {
            try
            {
                // EditObject reads the selected row; the Opening handler enables Modify only when
                // a row is selected.
                EditObject();

            }
            catch (Exception exc)
            {
                ExceptionDialog.Show(this, exc);
            }
        }

        /// <summary>
        /// Salvataggio stato del controllo
        /// </summary>
        private void SaveState()
        {
            try
            {
                // Serializes the ObjectListView layout to bytes, then stores them as
                // comma-separated decimal text; for example bytes 1, 250, 0 become "1,250,0".
                byte[] state = this.OlvConsumableLocker.SaveState();

                int i = state.Length;
                string[] val = new string[i];
                for (int idx = 0; idx < i; idx++)
                {
                    val[idx] = Convert.ToString(state[idx]);
                }
                string paramName = CONTROL_PARAM_NAME;
                Globals.PluginParams.SetUserParam(paramName, string.Join(",", val));
            }
            catch (Exception exc)
            {
                // Failures are only logged, using the inner exception's message when there is one,
                // so leaving the control never shows an error to the user.
                string innerMessage = exc.InnerException == null ? exc.Message : exc.InnerException.Message;
                string message = "Error during save state of view module CTLCONSUMABLELOCKERLIST_STATE : " + innerMessage;
                Globals.LogSystem.WriteLog(message, true);
            }
        }

        /// <summary>
        /// Ripristino stato del controllo
        /// </summary>
        private void RestoreState()
        {
            try
            {
                string paramName = CONTROL_PARAM_NAME.ToUpper();
                // Null means no layout has been saved yet for this user, and the list keeps its
                // designer layout.
                string state = Globals.PluginParams.GetUserParam(paramName);

                if (state != null)
                {
                    // Reverses SaveState: "1,250,0" splits into three parts that parse back to
                    // bytes 1, 250 and 0; a part outside 0 to 255 or not a number throws and is
                    // only logged.
                    string[] val = state.Split(',');
                    int i = val.Length;
                    byte[] bytes = new byte[i];

                    for (int idx = 0; idx < i; idx++)
                    {
                        bytes[idx] = byte.Parse(val[idx]);
                    }

                    OlvConsumableLocker.RestoreState(bytes);

                    // Rebuilds the columns so the restored layout shows on screen.
                    OlvConsumableLocker.RebuildColumns();
                }
            }
            catch (Exception exc)
            {
                string innerMessage = exc.InnerException == null ? exc.Message : exc.InnerException.Message;
                string message = "Error during restore state of view module CTLCONSUMABLELOCKERLIST_STATE : " + innerMessage;
                Globals.LogSystem.WriteLog(message, true);
            }
        }

        /// <summary>
        /// Evento scatenato all'uscita dal controllo (Salvataggio SaveState)
        /// </summary>
        /// <param name="sender">Oggetto mittente</param>
        /// <param name="e">Argomenti evento</param>
        private void CtlConsumableLockerList_Leave(object sender, EventArgs e)
        {
            // Wired to Leave of both the list and the control, so one focus change can save the
            // state twice.
            SaveState();
        }

        /// <summary>
        ///  Evento scatenato doppio click controllo
        /// </summary>
        /// <param name="sender">Oggetto mittente</param>
        /// <param name="e">Argomenti dell'evento</param>
        private void OlvConsumableLocker_DoubleClick(object sender, EventArgs e)
        {
            try
            {
                // Same rule as the menu: editing by double-click happens only in complex mode on
                // the consumable detail form.
                if (Globals.StoreModeTypeComplex && this.FindForm() is FormConsumableDetail)
                {
                    EditObject();
                }
            }
            catch (Exception exc)
            {
                ExceptionDialog.Show(this, exc);
            }
        }

        private void OlvConsumableLocker_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (OlvConsumableLocker.SelectedObject != null)
            {
                // Stores the selection first, so ActLockerConsumable is current before the stock
                // form is updated.
                ActLockerConsumable = (ModelConsumableLocker)OlvConsumableLocker.SelectedObject;
                if (Globals.StoreModeTypeComplex)
                {
                    // Only complex store mode passes the selection on to the hosting stock form.
                    LockerGet(ActLockerConsumable);
                }
            }
            else
            {
                ActLockerConsumable = null;
            }
        }
        #endregion

        #region Metodi logici del controllo

        /// <summary>
        /// Metodo per la modifica dell'oggetto della lista
        /// </summary>
        private void EditObject()
        {
            // Collects the five key values of the selected row, loads the locker, the consumable
            // and the placement record, and passes all three to the detail dialog.
            FormConsumableDetail parent = (FormConsumableDetail)this.FindForm();
            int idLocker = ((ModelConsumableLocker)OlvConsumableLocker.SelectedObject).LockerID;
            int idConsumable = ParentConsumableID;
            int idDeep = ((ModelConsumableLocker)OlvConsumableLocker.SelectedObject).DeepPos;
            int idWidth = ((ModelConsumableLocker)OlvConsumableLocker.SelectedObject).WidthPos;
            int idQuantity = ((ModelConsumableLocker)OlvConsumableLocker.SelectedObject).QuantityPerUnit;
            Consumable consumable = new Consumable();
            Locker locker = new Locker();
            Locker_Consumable lockerConsumable = new Locker_Consumable();
            string error;
            Globals.EntityManagerInterface.LockerGet(idLocker, out locker, out error);

            // ParentConsumableID and ParentConsumableName change only when the consumable read
            // succeeds.
            if (Globals.EntityManagerInterface.ConsumableGet(ParentConsumableID, out consumable, out error))
            {
                ParentConsumableID = consumable.ConsumableID;
                ParentConsumableName = consumable.ConsumableName;
            }

            // The placement record is found by the same five values used for deletion.
            Globals.EntityManagerInterface.LockerConsumableGet(idLocker, idConsumable, idDeep, idWidth, idQuantity, out lockerConsumable, out error);

            FormConsumableLockerDetail formConsumableLockerDetail = new FormConsumableLockerDetail(ParentConsumableID);
            formConsumableLockerDetail.ActLocker = locker;
            formConsumableLockerDetail.ActConsumable = consumable;
            formConsumableLockerDetail.ActLockerConsumable = lockerConsumable;
            // Only an OK result reloads the list and refreshes the parent's count.
            if (DialogResult.OK.Equals(formConsumableLockerDetail.ShowDialog((IWin32Window)this)))
            {
                LoadData();
                parent.UpdateNumber();
            }
                
        }

        /// <summary>
        /// Caricamento dati nella lista
        /// </summary>
        public void LoadData()
        {
            string error = string.Empty;
            List<Locker_Consumable> mLockerConsumables = new List<Locker_Consumable>();

            try
            {
                // On a failed read the rows already shown stay unchanged, but the saved layout is
                // still applied below.
                if (Globals.EntityManagerInterface.LockerConsumableGetListFromConsumable(ParentConsumableID, out mLockerConsumables, out error))
                {
                    List<ModelConsumableLocker> ConsumableLockers = new List<ModelConsumableLocker>();
                    foreach (Locker_Consumable consumableLocker in mLockerConsumables)
                    {
                        ModelConsumableLocker model = new ModelConsumableLocker
                        {
                            LockerID = consumableLocker.LockerID,
                            LockerName = consumableLocker.Locker.LockerName,
                            ConsumableID = consumableLocker.ConsumableID,
                            ConsumableName = consumableLocker.Consumable.ConsumableName,
                            DeepPos = consumableLocker.DeepPos,
                            WidthPos = consumableLocker.Width,
                            QuantityPerUnit = consumableLocker.Quantity,
                        };
                        ConsumableLockers.Add(model);
                        // Reassigned from every row, so after the loop it holds the last row's
                        // ConsumableID; with no rows it stays unchanged.
                        ParentConsumableID = consumableLocker.ConsumableID;
                    }
                    this.OlvConsumableLocker.SetObjects(ConsumableLockers);
                    // Sorts by locker name ascending every time the data is reloaded.
                    this.OlvConsumableLocker.Sort(this.OlvConsumableLocker.GetColumn("LockerName"), SortOrder.Ascending);

                }

                // Runs after every load, so a reload reapplies the saved layout.
                RestoreState();
            }
            catch (Exception exc)
            {
                // Shows the inner exception's message when there is one, otherwise the exception's
                // own message.
                MessageBox.Show(exc.InnerException != null ? exc.InnerException.Message : exc.Message);
            }
            

        }
        /// <summary>
        /// Gives the hosting stock form the selected placement and the consumable's total quantity
        /// across all of its placements.
        /// </summary>
        private void LockerGet(ModelConsumableLocker modelConsumableLocker)
        {
            Locker mLocker;
            List<Locker_Consumable> mLockerConsumables;
            Locker_Consumable mLockerConsumable;
            int total = 0;
            string error;
            Globals.EntityManagerInterface.LockerGet(modelConsumableLocker.LockerID, out mLocker, out error);
            Globals.EntityManagerInterface.LockerConsumableGetListFromConsumable(modelConsumableLocker.ConsumableID, out mLockerConsumables, out error);
            Globals.EntityManagerInterface.LockerConsumableGet(modelConsumableLocker.LockerID, modelConsumableLocker.ConsumableID, modelConsumableLocker.DeepPos, modelConsumableLocker.WidthPos, modelConsumableLocker.QuantityPerUnit, out mLockerConsumable, out error);
            // Sums Quantity over every placement of the consumable; placements holding 5, 3 and 12
            // give a total of 20.
            if (mLockerConsumables.Count != 0)
                foreach (Locker_Consumable consumableLocker in mLockerConsumables)
                {
                    total += consumableLocker.Quantity;
                }

            // Picks the hosting form by the Name of the control two levels up, not by the type
            // that FindForm returns.
            string FormName = (Parent.Parent.Name);

            try
            {
                // Any name other than the add form's name is handled as the remove form.
                if (FormName.Equals("FormConsumableAddToStockComplexDetail"))
                {
                    FormConsumableAddToStockComplexDetail parent = (FormConsumableAddToStockComplexDetail)FindForm();
                    // Total is set to zero before the selected placement is assigned, and only
                    // then to the new sum, which is also handed to ChargeInput.
                    parent.Total = 0;
                    parent.ActLockerConsumable = mLockerConsumable;
                    parent.Total = total;
                    parent.ChargeInput(mLockerConsumable, parent.Total);
                }
                else
                {
                    FormConsumableRemoveFromStockComplexDetail parent = (FormConsumableRemoveFromStockComplexDetail)FindForm();
                    parent.Total = 0;
                    parent.ActLockerConsumable = mLockerConsumable;
                    parent.Total = total;
                    parent.ChargeInput(mLockerConsumable, parent.Total);
                }
            }
            catch{}
        }
        internal void SetObjects(List<ModelConsumableLocker> mConsumableLockers)
        {
            // The rows always come from the store via LoadData for the current ParentConsumableID.
            LoadData();
        }

        /// <summary>
        /// Metodo per la traduzione del menu contestuale e degli header
        /// </summary>
        public void Translate()
        {
 
            // Replaces the designer's header and menu texts with texts in the current language.
            OlvColLockerName.Text = Globals.Lang.GetMsg("CtlConsumableLockerListOlvColLockerName");
            OlvColDeep.Text = Globals.Lang.GetMsg("CtlConsumableLockerListOlvColDeep");
            OlvColWidth.Text = Globals.Lang.GetMsg("CtlConsumableLockerListOlvColWidth");
            OlvColQuantity.Text = Globals.Lang.GetMsg("CtlConsumableLockerListOlvColQuantity");

            //Popup items
            MnuConsumableLockerAdd.Text = Globals.Lang.GetMsg("CtlConsumableLockerListMnuLockerAdd");
            MnuConsumableLockerDelete.Text = Globals.Lang.GetMsg("CtlConsumableLockerListMnuLockerDelete");
            MnuConsumableLockerModify.Text = Globals.Lang.GetMsg("CtlConsumableLockerListMnuLockerModify");
            
            //Generic Items 
            BrightIdeasSoftware.FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
            // These labels are static members of FilterMenuBuilder, so they change the filter
            // menus of every ObjectListView in the process, not only this one.
            BrightIdeasSoftware.FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
            BrightIdeasSoftware.FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
            BrightIdeasSoftware.FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");
            // Label of the list's column-selection menu.
            OlvConsumableLocker.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
        }
        #endregion
    }

}
