/*
 * Loads every consumable through Globals.EntityManagerInterface and flattens each one, with its
 * category and supplier links, into a ModelVConsumableQuantityReferencePrice row. The rows are
 * shown in OlvConsumable, sorted by name. The context menu, the two stock buttons and double-click
 * open modal detail forms; these reload the list through LoadData on OK, Add always reloads, and
 * deletion reloads after a successful delete. The selection is mirrored in SelectedConsumableID,
 * which the locker checks read when the context menu opens; in simple store mode that check also
 * finds or creates the locker named "DefaultLocker" and stores it in DefaultLocker for the stock
 * forms. The column layout is written to a user parameter whenever the control or the list loses
 * focus, and is read back at the end of every LoadData, while TxtFilter filters and highlights
 * rows as the user types.
 */
using BrightIdeasSoftware;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Text;
using System.Linq;
using System.Windows.Forms;
using syreTix;

namespace LorroTro
{
    /// <summary>
    /// User control listing consumables in an ObjectListView, one flattened row per consumable,
    /// with stock moves, editing, deletion and a remembered column layout.
    /// </summary>
    public class CtlConsumableList : UserControl
    {
        /// <summary>
        /// Zero means no row is selected. OlvConsumable_SelectedIndexChanged keeps it in step with
        /// the list, and the simple-mode locker check reads it.
        /// </summary>
        public int SelectedConsumableID { get; set; }
        /// <summary>
        /// In this control DefaultLocker is assigned only by the parameterless locker check, which
        /// runs when the context menu opens in simple mode; otherwise it holds whatever the host
        /// set through the public setter. The stock methods hand it to their forms as ActLocker.
        /// </summary>
        public Locker DefaultLocker { get; set; }

        /// <summary>
        /// Only builds the child controls and wires their events; no data is read until the Load
        /// event fires.
        /// </summary>
        public CtlConsumableList()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The guard keeps data access out of the designer. Data is loaded before the texts are
        /// translated.
        /// </summary>
        private void CtlConsumableList_Load(object sender, EventArgs e)
        {
            if (!this.DesignMode)
            {
                // LoadData ends by calling RestoreState, so the saved column layout is already
                // applied when Translate sets the header and menu texts.
                LoadData();
                Translate();
            }
        }

        #region --- AddToStock ---

        /// <summary>
        /// Opens the add-to-stock form that matches Globals.StoreModeTypeComplex, preset with the
        /// selected consumable when there is one. The list is reloaded only when the form returns
        /// OK, and any exception, including one from the lookup or the form, is shown through
        /// ExceptionDialog.
        /// </summary>
        private void AddToStock()
        {
            try
            {
                int consumableID = 0;
                Consumable actConsumable;
                string errorMsg;

                // When nothing is selected, reading ConsumableID from the null SelectedObject
                // throws. The empty catch then leaves consumableID at 0, which later means "no
                // consumable chosen".
                try
                {
                    consumableID = ((ModelVConsumableQuantityReferencePrice)OlvConsumable.SelectedObject).ConsumableID;
                }
                catch { }

                // This lookup also runs with ID 0. Its result is only used when consumableID is
                // not 0.
                Globals.EntityManagerInterface.ConsumableGet(consumableID, out actConsumable, out errorMsg);

                if (Globals.StoreModeTypeComplex == true)
                {
                    FormConsumableAddToStockComplexDetail actFormCDetail;

                    // In complex mode the ID goes to the form's constructor, and DefaultLocker is
                    // passed only when a consumable is selected. In simple mode the locker is
                    // always passed.
                    if (consumableID != 0)
                    {
                        actFormCDetail = new FormConsumableAddToStockComplexDetail(actConsumable.ConsumableID);
                        actFormCDetail.ActConsumable = actConsumable;
                        actFormCDetail.ActLocker = DefaultLocker;
                    }
                    else
                    {
                        // Without a selection the parameterless constructor is used, so the
                        // complex form gets neither a consumable nor a locker.
                        actFormCDetail = new FormConsumableAddToStockComplexDetail();
                    }
                    // Any result other than OK, such as Cancel or closing the window, leaves the
                    // list as it was with no reload.
                    if (DialogResult.OK.Equals(actFormCDetail.ShowDialog(this)))
                    {
                        LoadData();
                    }
                }
                else
                {
                    // The simple form takes no ID in its constructor; it gets the consumable only
                    // through ActConsumable, and only when a row is selected.
                    FormConsumableAddToStockDetail actFormDetail = new FormConsumableAddToStockDetail();
                    actFormDetail.ActLocker = DefaultLocker;
                    if (consumableID != 0)
                    {
                        actFormDetail.ActConsumable = actConsumable;
                    }
                    if (DialogResult.OK.Equals(actFormDetail.ShowDialog(this)))
                    {
                        LoadData();
                    }
                }
            }

            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        #endregion

        #region --- RemoveFromStock ---

        /// <summary>
        /// Works like AddToStock but with the remove-from-stock forms: the same selection read, the
        /// same lookup, a reload only on OK, and errors shown through ExceptionDialog.
        /// </summary>
        private void RemoveFromStock()
        {
            try
            {
                int consumableID = 0;
                Consumable actConsumable;
                string errorMsg;

                // As in AddToStock, the empty catch turns a missing selection into consumableID 0
                // instead of an error.
                try
                {
                    consumableID = ((ModelVConsumableQuantityReferencePrice)OlvConsumable.SelectedObject).ConsumableID;
                }
                catch { }

                // The lookup also runs when consumableID is 0, but its result reaches a form only
                // when a row is selected.
                Globals.EntityManagerInterface.ConsumableGet(consumableID, out actConsumable, out errorMsg);

                if (Globals.StoreModeTypeComplex == true)
                {
                    FormConsumableRemoveFromStockComplexDetail actFormCDetail;

                    // In complex mode no locker is passed to the form; only the simple form
                    // receives DefaultLocker.
                    if (consumableID != 0)
                    {
                        actFormCDetail = new FormConsumableRemoveFromStockComplexDetail(actConsumable.ConsumableID);
                        actFormCDetail.ActConsumable = actConsumable;
                    }
                    else
                    {
                        // With no selection the complex remove form starts empty, with no
                        // consumable and no locker.
                        actFormCDetail = new FormConsumableRemoveFromStockComplexDetail();
                    }
                    if (DialogResult.OK.Equals(actFormCDetail.ShowDialog(this)))
                    {
                        LoadData();
                    }
                }
                else
                {
                    // The simple remove form always gets DefaultLocker, so its state depends on
                    // the last locker check run when the context menu opened.
                    FormConsumableRemoveFromStockDetail actFormDetail = new FormConsumableRemoveFromStockDetail();
                    actFormDetail.ActLocker = DefaultLocker;
                    if (consumableID != 0)
                    {
                        actFormDetail.ActConsumable = actConsumable;
                    }
                    if (DialogResult.OK.Equals(actFormDetail.ShowDialog(this)))
                    {
                        LoadData();
                    }
                }
            }

            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }
        #endregion

        #region --- Menu Contextuel ---

        /// <summary>
        /// Delete and Modify need a selected row. Add, AddToStock and RemoveFromStock are enabled
        /// first so that the locker checks below can then turn RemoveFromStock off.
        /// </summary>
        private void CmsConsumable_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            try
            {
                // Affiche le menu Consummable
                if (OlvConsumable.SelectedObject != null)
                {
                    // Add and AddToStock need no selection, so they are enabled in both branches.
                    MnuConsumableAdd.Enabled = true;
                    MnuConsumableDelete.Enabled = true;
                    MnuConsumableModify.Enabled = true;
                    MnuConsumableAddToStock.Enabled = true;
                    MnuConsumableRemoveFromStock.Enabled = true;

                    // Simple mode checks only the default locker, for SelectedConsumableID and not
                    // the selected object. Complex mode, below, accepts the consumable in any
                    // locker.
                    if (Globals.StoreModeTypeComplex == false)
                    {
                        VerifyRelationLockerConsumableExist();
                    }
                    else
                    {
                        // In complex mode with no selection, no check runs and RemoveFromStock
                        // stays enabled.
                        VerifyRelationLockerConsumableExist(SelectedConsumableID);
                    }
                }
                else
                {
                    // Delete and Modify act on the selected row, so they are turned off when
                    // nothing is selected.
                    MnuConsumableAdd.Enabled = true;
                    MnuConsumableDelete.Enabled = false;
                    MnuConsumableModify.Enabled = false;
                    MnuConsumableAddToStock.Enabled = true;
                    MnuConsumableRemoveFromStock.Enabled = true;

                    // The simple-mode check runs even with no selection, because it is also what
                    // finds or creates DefaultLocker. It then looks up SelectedConsumableID, which
                    // the selection handler sets to 0 when no row is selected.
                    if (Globals.StoreModeTypeComplex == false)
                    {
                        VerifyRelationLockerConsumableExist();
                    }
                }
            }

            catch (Exception ex)
            {
                // Unlike the other handlers, this one reports errors in a plain message box, with
                // the handler name in front of the exception message.
                MessageBox.Show(this, "Error in CmsConsumable_Opening: " + ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Opens the detail form with no ActConsumable set, so the form starts on a new consumable.
        /// </summary>
        private void MnuConsumableAdd_Click(object sender, EventArgs e)
        {
            try
            {
                // The dialog result is not read here; the reload below follows whichever way the
                // form closes.
                FormConsumableDetail actForm = new FormConsumableDetail();
                actForm.ShowDialog(this);
                // The list reloads whatever the dialog returns, unlike editing, which reloads only
                // on OK.
                LoadData();
            }

            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        /// <summary>
        /// The menu item and BtnAddToStock both call AddToStock, so the two behave the same.
        /// </summary>
        private void MnuConsumableAddToStock_Click(object sender, EventArgs e)
        {
            AddToStock();
        }

        /// <summary>
        /// Deletion removes the locker links first, then the supplier links, then the consumable
        /// itself, so no link is left pointing at a deleted consumable.
        /// </summary>
        private void MnuConsumableDelete_Click(object sender, EventArgs e)
        {
            string errorMsg;
            Consumable consumable;
            List<Supplier_Consumable> actSupConsumables = new List<Supplier_Consumable>();

            try
            {
                if (OlvConsumable.SelectedObject != null)
                {
                    int consumableID = ((ModelVConsumableQuantityReferencePrice)OlvConsumable.SelectedObject).ConsumableID;
                    // The consumable is read before the question so the confirmation can show its
                    // name. The supplier links are read now and deleted later in either branch.
                    Globals.EntityManagerInterface.ConsumableGet(consumableID, out consumable, out errorMsg);
                    // Get All Supplier for Consumable
                    Globals.EntityManagerInterface.GetSuppliersFromConsumable(consumableID, out actSupConsumables, out errorMsg);

                    // The default button is No, so pressing Enter does not delete anything.
                    if (DialogResult.Yes.Equals(MessageBox.Show(this, Globals.Lang.GetMsg("CtlConsumableListDeleteItem", consumable.ConsumableName), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)))
                    {
                        List<Locker_Consumable> actLockConsumables;

                        // The locker links decide the path: if there are any, a second
                        // confirmation is needed; if there are none, the supplier links and the
                        // consumable are deleted at once.
                        if (Globals.EntityManagerInterface.LockerConsumableGetListFromConsumable(consumableID, out actLockConsumables, out errorMsg))
                        {
                            if (actLockConsumables.Count != 0)
                            {
                                // A second confirmation is asked only when the consumable is still
                                // stored in a locker. Answering No leaves the consumable and all
                                // its links untouched.
                                if ((DialogResult.Yes.Equals(MessageBox.Show(this, Globals.Lang.GetMsg("msg_72"), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2))))
                                {
                                    // Delete all Locker_Consumable
                                    foreach (Locker_Consumable actLockConsumable in actLockConsumables)
                                    {
                                        // Each locker link is identified by consumable, locker,
                                        // depth position, width and quantity together, so all five
                                        // values come from the link as read.
                                        Globals.EntityManagerInterface.LockerConsumableDelete(consumableID, actLockConsumable.LockerID, actLockConsumable.DeepPos, actLockConsumable.Width, actLockConsumable.Quantity, out errorMsg);
                                    }

                                    // Delete all Supplier_Consumable
                                    foreach (Supplier_Consumable actSupConsumable in actSupConsumables)
                                    {
                                        Globals.EntityManagerInterface.SupplierConsumableDelete(consumableID, actSupConsumable.SupplierID, out errorMsg);
                                    }

                                    // The link deletions above are not checked. The list reloads
                                    // only when ConsumableDelete reports success.
                                    if (Globals.EntityManagerInterface.ConsumableDelete(consumableID, out errorMsg))
                                    {
                                        LoadData();
                                    }
                                    else
                                    {
                                        // errorMsg here holds the message from ConsumableDelete,
                                        // because each out call above overwrites the same
                                        // variable.
                                        MessageBox.Show(this, errorMsg, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                                    }
                                }

                            }
                            else
                            {
                                // Delete all Supplier_Consumable
                                foreach (Supplier_Consumable actSupConsumable in actSupConsumables)
                                {
                                    // This is the same supplier-link deletion as in the locker
                                    // branch, but no second question is asked because no locker
                                    // holds the consumable.
                                    Globals.EntityManagerInterface.SupplierConsumableDelete(consumableID, actSupConsumable.SupplierID, out errorMsg);
                                }

                                if (Globals.EntityManagerInterface.ConsumableDelete(consumableID, out errorMsg))
                                {
                                    LoadData();
                                }
                                else
                                {
                                    MessageBox.Show(this, errorMsg, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                                }
                            }
                        }
                        else
                        {
                            // This message is shown when the locker links could not be read.
                            // Failures of the link deletions themselves show nothing.
                            MessageBox.Show(this, errorMsg, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                    }
                }
            }

            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        private void MnuConsumableModify_Click(object sender, EventArgs e)
        {
            try
            {
                EditObject();
            }

            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        /// <summary>
        /// InitializeComponent wires this handler to MnuConsumableRemoveFromStock. It shares
        /// RemoveFromStock with BtnRemoveFromStock.
        /// </summary>
        private void MnuConsumableRemoveToStock_Click(object sender, EventArgs e)
        {
            RemoveFromStock();
        }

        /// <summary>
        /// The order form opens modeless with Show, so this control does not wait for it and does
        /// not reload the list afterwards.
        /// </summary>
        private void MnuConsumableListToOrder_Click(object sender, EventArgs e)
        {
            FormShowConsumableOrder actForm = new FormShowConsumableOrder();
            actForm.Show();
        }

        #endregion

        #region --- SaveState & RestoreState ---

        /// <summary>
        /// SaveState and RestoreState both use this key, so changing it drops any layout already
        /// stored under the old key.
        /// </summary>
        const string CONTROL_PARAM_NAME = "CTLCONSUMABLELIST_STATE";

        /// <summary>
        /// Turns the ObjectListView state of OlvConsumable into text and stores it as a user
        /// parameter. It is called from the Leave handler whenever the control or the list loses
        /// focus.
        /// </summary>
        private void SaveState()
        {
            try
            {
                // The layout bytes are stored as decimal numbers joined by commas. For example,
                // bytes 3, 200 and 0 become "3,200,0". RestoreState reverses this, so both methods
                // must keep the same format.
                byte[] buffer = OlvConsumable.SaveState();
                int buffersize = buffer.Length;
                string[] bufferpack = new string[buffersize];
                for (int index = 0; index <= (buffersize - 1); index++)
                {
                    bufferpack[index] = Convert.ToString(buffer[index]);
                }

                {
                    string name = CONTROL_PARAM_NAME;
                    Globals.PluginParams.SetUserParam(name, string.Join(",", bufferpack));
                }
            }

            catch (Exception ex)
            {
                // When there is an inner exception, only its message is logged, not the outer one.
                string exceptionDetail = ((ex.InnerException == null) ? ex.Message : ex.InnerException.Message);
                string message = "Error during save state of view module " + CONTROL_PARAM_NAME + " : " + exceptionDetail;
                // A failed save is only written to the log; the user sees nothing.
                Globals.LogSystem.WriteLog(message, true);
            }
        }

        /// <summary>
        /// Reads the comma-separated layout back, rebuilds the byte array and applies it to the
        /// list. LoadData calls it at the end of every load, so each reload puts back the last
        /// saved layout.
        /// </summary>
        private void RestoreState()
        {
            try
            {
                // The constant is already upper case, so the key read here matches the one
                // SaveState writes.
                string name = CONTROL_PARAM_NAME.ToUpper();
                // When GetUserParam returns null, nothing is restored and the list keeps the
                // designer layout or its current one.
                string buffer = Globals.PluginParams.GetUserParam(name);
                if ((buffer != null))
                {
                    // For the stored text "3,200,0", Split gives three pieces and so a three-byte
                    // array. An empty stored text gives one empty piece, which byte.Parse rejects,
                    // so only the log records it.
                    string[] bufferpack = buffer.Split(',');
                    int buffersize = bufferpack.Length;
                    byte[] sourcebuffer = new byte[buffersize];
                    for (int index = 0; (index <= (buffersize - 1)); index++)
                    {
                        // Any piece that is not a number from 0 to 255 makes byte.Parse throw. The
                        // error is logged and the list keeps its current layout.
                        sourcebuffer[index] = byte.Parse(bufferpack[index]);
                    }
                    // The bytes are handed back in the same form OlvConsumable.SaveState produced
                    // them.
                    OlvConsumable.RestoreState(sourcebuffer);
                    // The visible columns are rebuilt from the restored state so that restored
                    // column visibility takes effect.
                    OlvConsumable.RebuildColumns();
                }
            }
            catch (Exception ex)
            {
                // Restore failures are logged the same way as save failures, with the key name and
                // the inner message preferred.
                string exceptionDetail = ((ex.InnerException == null) ? ex.Message : ex.InnerException.Message);
                string message = "Error during restore state of view module " + CONTROL_PARAM_NAME + " : " + exceptionDetail;
                Globals.LogSystem.WriteLog(message, true);
            }
        }
        #endregion

        #region --- EditObject & LoadData ---

        /// <summary>
        /// Opens the detail form on the stored version of the selected consumable, and reloads the
        /// list only when the form returns OK.
        /// </summary>
        private void EditObject()
        {
            // This throws when no row is selected; both callers catch the exception.
            int consumableID = ((ModelVConsumableQuantityReferencePrice)OlvConsumable.SelectedObject).ConsumableID;

            Consumable actConsumable = new Consumable();
            // The out argument always replaces tmpConsumable's initial value, so only
            // actConsumable's new Consumable can reach the form.
            Consumable tmpConsumable = new Consumable();
            string errorMsg;

            // When the lookup fails, the form receives an empty new Consumable instead of the
            // stored one.
            if (Globals.EntityManagerInterface.ConsumableGet(consumableID, out tmpConsumable, out errorMsg))
            {
                actConsumable = tmpConsumable;
            }

            FormConsumableDetail actForm = new FormConsumableDetail();
            actForm.ActConsumable = actConsumable;
            if (DialogResult.OK.Equals(actForm.ShowDialog(this)))
            {
                LoadData();
            }
        }

        /// <summary>
        /// Rebuilds every row from scratch rather than updating rows in place. It makes one
        /// ConsumableGetList call, then one category lookup and one supplier lookup per consumable,
        /// so 10 consumables cost 21 calls.
        /// </summary>
        public void LoadData()
        {
            try
            {
                string errorMsg = string.Empty;
                List<VConsumableOrder> consumables = new List<VConsumableOrder>();
                List<Supplier_Consumable> supplierNames = new List<Supplier_Consumable>();
                StringBuilder sbSupplierName = new StringBuilder();
                StringBuilder sbReferenceConsumable = new StringBuilder();
                StringBuilder sbUnitPrice = new StringBuilder();

                // cc is shared by all consumables. Each ConsumableCategoryGet overwrites it
                // through the out argument before its name is copied into the row.
                ConsumableCategory cc = new ConsumableCategory();

                if (Globals.EntityManagerInterface.ConsumableGetList("", out consumables, out errorMsg))
                {
                    List<ModelVConsumableQuantityReferencePrice> actVConsumableQuantityReferencePriceList = new List<ModelVConsumableQuantityReferencePrice>();

                    // Chargement d'une liste de SupplierConsumable selon le consommable choisi
                    foreach (VConsumableOrder actConsumable in consumables)
                    {
                        // Each row's CategoryName is taken from cc as this call leaves it.
                        Globals.EntityManagerInterface.ConsumableCategoryGet(actConsumable.ConsumableCategoryID, out cc, out errorMsg);
                        {
                            // The out argument replaces supplierNames on every call, so it holds
                            // only this consumable's supplier links, in the order the call returns
                            // them.
                            Globals.EntityManagerInterface.GetSuppliersFromConsumable(actConsumable.ConsumableID, out supplierNames, out errorMsg);

                            foreach (Supplier_Consumable supCons in supplierNames)
                            {
                                // The first supplier is found by comparing the reference with
                                // element 0, and only it is written without a leading ", ".
                                // Suppliers A and B give "A, B". A supplier with no unit price
                                // adds nothing to the price text, so the price text can hold fewer
                                // entries than the supplier text.
                                if (supplierNames[0] == supCons)
                                {
                                    sbSupplierName.Append(supCons.Supplier.SupplierName);
                                    sbReferenceConsumable.Append(supCons.ReferenceConsumable);
                                    if (supCons.UnitPrice != null)
                                    {
                                        // The "0.00" format always gives two decimals, so a price
                                        // of 4.5 becomes "4.50"; the decimal separator follows the
                                        // current culture.
                                        sbUnitPrice.Append(supCons.UnitPrice.Value.ToString("0.00"));
                                    }
                                }

                                else
                                {
                                    sbSupplierName.Append(", " + supCons.Supplier.SupplierName);
                                    sbReferenceConsumable.Append(", " + supCons.ReferenceConsumable);
                                    if (supCons.UnitPrice != null)
                                    {
                                        sbUnitPrice.Append(", " + supCons.UnitPrice.Value.ToString("0.00"));
                                    }
                                }
                            }

                            // Nullable counts and levels become 0 through GetValueOrDefault.
                            // UnitInStock is always 0 in rows built here.
                            ModelVConsumableQuantityReferencePrice actVConsumableQuantityReferencePrice = new ModelVConsumableQuantityReferencePrice()
                            {
                                ConsumableID = actConsumable.ConsumableID,
                                ConsumableName = actConsumable.ConsumableName,
                                Mark = actConsumable.Mark,
                                ConsumableType = actConsumable.ConsumableType,
                                Description = actConsumable.Description,
                                UnitPrice = sbUnitPrice.ToString(),
                                UnitInStock = 0,
                                UnitInOrders = actConsumable.UnitInOrders.GetValueOrDefault(),
                                UnitWarningLevel = actConsumable.UnitWarningLevel.GetValueOrDefault(),
                                UnitAlarmLevel = actConsumable.UnitAlarmLevel.GetValueOrDefault(),
                                Comment = actConsumable.Comment,
                                Quantity = actConsumable.Quantity.GetValueOrDefault(),
                                CategoryName = cc.ConsumableCategoryName,
                                CategoryID = actConsumable.ConsumableCategoryID,
                                SupplierName = sbSupplierName.ToString(),
                                ReferenceConsumable = sbReferenceConsumable.ToString(),
                                AlertAlarm = actConsumable.AlertAlarm,
                                AlertWarning = actConsumable.AlertWarning
                            };

                            // Rows are added in the order ConsumableGetList returns them and are
                            // sorted by name once the whole list is built.
                            actVConsumableQuantityReferencePriceList.Add(actVConsumableQuantityReferencePrice);

                            // The three builders are shared by every consumable, so they must be
                            // emptied after each row. Without this, each row would also carry the
                            // suppliers, references and prices of all earlier rows.
                            sbSupplierName.Length = 0;
                            sbReferenceConsumable.Length = 0;
                            sbUnitPrice.Length = 0;
                        }
                    }

                    // Charge la liste dans la vue.
                    OlvConsumable.SetObjects(actVConsumableQuantityReferencePriceList);

                    // Trie
                    OlvConsumable.Sort(OlvConsumable.GetColumn("ConsumableName"), SortOrder.Ascending);
                }

                // This runs even when the consumable list could not be read. In that case the view
                // keeps the objects it already had, and no message is shown.
                RestoreState();
            }

            catch (Exception ex)
            {
                // Load errors are shown in a bare message box with no title or icon, not through
                // ExceptionDialog.
                MessageBox.Show(ex.InnerException == null ? ex.Message : ex.InnerException.Message);
            }
        }
        #endregion

        #region --- VerifyRelationLockerConsumableExist ---
        /// <summary>
        /// Finds the locker named "DefaultLocker" and creates it, with a new store, when the lookup
        /// fails. As a side effect it sets DefaultLocker, which the stock buttons then pass to
        /// their forms. RemoveFromStock is enabled only when SelectedConsumableID already has an
        /// entry in that locker.
        /// </summary>
        private void VerifyRelationLockerConsumableExist()
        {
            string errorMsg;
            Locker_Consumable actLockConsumableExist;
            Locker actLocker;

            if (Globals.EntityManagerInterface.LockerGet("DefaultLocker", out actLocker, out errorMsg))
            {
                DefaultLocker = actLocker;
            }
            else
            {
                Store actStore = new Store();
                actStore.StoreName = "DefaultStore";
                actStore.Description = "Store used by default";
                actStore.Comment = "";

                actLocker = new Locker();
                actLocker.LockerName = "DefaultLocker";
                actLocker.Store = actStore;
                actLocker.Layer = 0;
                actLocker.Deep = 1000;
                actLocker.Width = 1;

                // The store is saved before the locker that refers to it. Because of the
                // short-circuit, the locker is not saved when the store save fails, and
                // DefaultLocker keeps its previous value.
                if ((Globals.EntityManagerInterface.StoreSave(actStore, false, out errorMsg)) && (Globals.EntityManagerInterface.LockerSave(actLocker, out errorMsg)))
                {
                    DefaultLocker = actLocker;
                }
            }

            // If the lookup failed and a save failed too, DefaultLocker still holds its earlier
            // value, from a previous call or from the host, and that locker's ID is used here.
            Globals.EntityManagerInterface.LockerConsumableGetLockerConsumableFromConsumable(DefaultLocker.LockerID, SelectedConsumableID, out actLockConsumableExist, out errorMsg);
            if (actLockConsumableExist != null)
            {
                MnuConsumableRemoveFromStock.Enabled = true;
            }
            else
            {
                MnuConsumableRemoveFromStock.Enabled = false;
            }
        }
        /// <summary>
        /// RemoveFromStock is enabled only when the consumable sits in at least one locker,
        /// whichever locker that is.
        /// </summary>
        private void VerifyRelationLockerConsumableExist(int idConsumable)
        {
            string errorMsg;
            List<Locker_Consumable> actLockConsumableExist;

            // This overload neither reads nor changes DefaultLocker; it asks for every locker link
            // of the given consumable.
            Globals.EntityManagerInterface.LockerConsumableGetListFromConsumable(idConsumable, out actLockConsumableExist, out errorMsg);
            if (actLockConsumableExist.Count == 0)
            {
                MnuConsumableRemoveFromStock.Enabled = false;
            }
            else
            {
                MnuConsumableRemoveFromStock.Enabled = true;
            }
        }
        #endregion

        /// <summary>
        /// The locker checks change only the menu item, so this button is available whatever those
        /// checks decided.
        /// </summary>
        private void BtnAddToStock_Click(object sender, EventArgs e)
        {
            AddToStock();
        }

        /// <summary>
        /// Like BtnAddToStock, this button is never disabled here, even when the menu check turns
        /// RemoveFromStock off.
        /// </summary>
        private void BtnRemoveFromStock_Click(object sender, EventArgs e)
        {
            RemoveFromStock();
        }

        /// <summary>
        /// This handler is attached to the Leave events of both the control and the list. Each time
        /// either loses focus, the layout is saved.
        /// </summary>
        private void CtlConsumableList_Leave(object sender, EventArgs e)
        {
            SaveState();
        }

        /// <summary>
        /// Double-clicking a row does the same as the Modify menu item.
        /// </summary>
        private void OlvConsumable_DoubleClick(object sender, EventArgs e)
        {
            try
            {
                EditObject();
            }

            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        /// <summary>
        /// Runs for each row the list formats. A row that matches none of the rules keeps the
        /// list's default text colour.
        /// </summary>
        private void OlvConsumable_FormatRow(object sender, FormatRowEventArgs e)
        {
            // The cast holds because LoadData puts only ModelVConsumableQuantityReferencePrice
            // objects into the list.
            ModelVConsumableQuantityReferencePrice consumable = (ModelVConsumableQuantityReferencePrice)e.Model;
            if (consumable.AlertWarning == 1)
            {
                e.Item.ForeColor = Color.Orange;
            }
            if (consumable.AlertAlarm == 1)
            {
                e.Item.ForeColor = Color.Red;
            }
            // The three colour rules run in order, and a later match overwrites an earlier colour,
            // so green beats red and red beats orange. For example, Quantity 3, UnitInOrders 5 and
            // UnitWarningLevel 6 give 3 + 5 = 8 > 6, so the row is green even when AlertAlarm is
            // 1. With UnitInOrders at 0 the green rule never applies.
            if ((consumable.UnitInOrders != 0) && ((consumable.Quantity + consumable.UnitInOrders) > consumable.UnitWarningLevel))
            {
                e.Item.ForeColor = Color.Green;
            }
        }

        private void OlvConsumable_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (OlvConsumable.SelectedObject != null)
            {
                // Every row is a ModelVConsumableQuantityReferencePrice, so the cast holds
                // whenever a row is selected.
                SelectedConsumableID = ((ModelVConsumableQuantityReferencePrice)OlvConsumable.SelectedObject).ConsumableID;
            }
            else
            {
                SelectedConsumableID = 0;
            }
        }

        private void TxtFilter_TextChanged(object sender, EventArgs e)
        {
            // Typing in the filter box always uses the Contains match.
            TimedFilter(OlvConsumable, TxtFilter.Text);
        }

        /// <summary>
        /// Used by the filter text box. It passes matchKind 0, so typed text is matched with
        /// Contains.
        /// </summary>
        private void TimedFilter(ObjectListView olv, string txt)
        {
            TimedFilter(olv, txt, 0);
        }

        /// <summary>
        /// A matchKind of 0 means Contains, 1 means Prefix and 2 means Regex. Any other value, or
        /// empty text, leaves the filter null, which clears both the highlighting and the
        /// filtering.
        /// </summary>
        private void TimedFilter(ObjectListView olv, string txt, int matchKind)
        {
            // TextMatchFilter -> RegexFilter or ContainsFilter or PrefixFilter
            TextMatchFilter filter = null;
            if (!String.IsNullOrEmpty(txt))
            {
                switch (matchKind)
                {
                    case 0:
                        // Contains matches the text anywhere in a cell, so "ink" matches a cell
                        // reading "Printer ink".
                        filter = TextMatchFilter.Contains(olv, txt);
                        break;
                    case 1:
                        // Prefix matches only when a cell's text starts with the typed text.
                        filter = TextMatchFilter.Prefix(olv, txt);
                        break;
                    case 2:
                        // Regex treats the typed text as a regular expression rather than plain
                        // text.
                        filter = TextMatchFilter.Regex(olv, txt);
                        break;
                }
            }

            // Define the filter to highlight the text (but this doesn't actually filter)
            if (filter == null)
            {
                // Without a filter the default renderer is removed, so cells draw without any
                // highlight.
                olv.DefaultRenderer = null;
            }
            else
            {
                // The highlight renderer marks, in each cell, the text that this filter matches.
                olv.DefaultRenderer = new HighlightTextRenderer(filter);
            }

            // Some lists have renderers already installed
            HighlightTextRenderer tr = olv.GetColumn(0).Renderer as HighlightTextRenderer;
            // Only column 0's own renderer is updated; other columns with their own
            // HighlightTextRenderer keep their old filter.
            if (tr != null)
            {
                tr.Filter = filter;
            }

            Stopwatch sw = new Stopwatch();
            sw.Start();
            // Setting this filters the rows, and null removes the filter.
            olv.AdditionalFilter = filter;
            sw.Stop();
        }

        #region Translate
        /// <summary>
        /// Replaces the designer's placeholder texts with strings from Globals.Lang. Each column
        /// header, button and menu item is looked up under its own message key.
        /// </summary>
        internal void Translate()
        {
            this.OlvColCategory.Text = Globals.Lang.GetMsg("CtlConsumableListOlvColCategory");
            this.OlvColConsumableName.Text = Globals.Lang.GetMsg("CtlConsumableListOlvColConsumableName");
            this.OlvColDescription.Text = Globals.Lang.GetMsg("CtlConsumableListOlvColDescription");
            this.OlvColSupplierName.Text = Globals.Lang.GetMsg("CtlConsumableListOlvColSupplier");
            this.OlvColMark.Text = Globals.Lang.GetMsg("CtlConsumableListOlvColMark");
            this.OlvColReferenceConsumable.Text = Globals.Lang.GetMsg("CtlConsumableListOlvColReference");
            this.OlvColConsumableType.Text = Globals.Lang.GetMsg("CtlConsumableListOlvColConsumableType");
            this.OlvColUnitAlarmLevel.Text = Globals.Lang.GetMsg("CtlConsumableListOlvColUnitAlarmLevel");
            this.OlvColUnitWarningLevel.Text = Globals.Lang.GetMsg("CtlConsumableListOlvColUnitWarningLevel");
            this.OlvColUnitPrice.Text = Globals.Lang.GetMsg("CtlConsumableListOlvColUnitPrice");
            this.OlvColUnitInOrders.Text = Globals.Lang.GetMsg("CtlConsumableListOlvColUnitInOrders");
            this.OlvQuantity.Text = Globals.Lang.GetMsg("CtlConsumableListOlvColQuantity");
            this.OlvComment.Text = Globals.Lang.GetMsg("CtlConsumableListOlvColComment");
            this.BtnAddToStock.Text = Globals.Lang.GetMsg("CtlConsumableListBtnAddToStock");
            this.BtnRemoveFromStock.Text = Globals.Lang.GetMsg("CtlConsumableListBtnRemoveFromStock");
            this.MnuConsumableAdd.Text = Globals.Lang.GetMsg("CtlConsumableListMnuConsumableAdd");
            this.MnuConsumableDelete.Text = Globals.Lang.GetMsg("CtlConsumableListMnuConsumableDelete");
            this.MnuConsumableModify.Text = Globals.Lang.GetMsg("CtlConsumableListMnuConsumableModify");
            this.MnuConsumableAddToStock.Text = Globals.Lang.GetMsg("CtlConsumableListMnuConsumableAddToStock");
            this.MnuConsumableRemoveFromStock.Text = Globals.Lang.GetMsg("CtlConsumableLislMnuConsumableRemoveFromStock");
            this.MnuConsumableListToOrder.Text = Globals.Lang.GetMsg("CtlConsumableLislMnuConsumableListToOrder");

            // These FilterMenuBuilder labels are static, so they change the filter menu text of
            // every ObjectListView in the process, not only this one.
            FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
            FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
            FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
            FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");

            // MenuLabelSelectColumns belongs to this list only, unlike the static
            // FilterMenuBuilder labels above.
            this.OlvConsumable.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
        }
        #endregion

        #region Component Designer generated code

        /// <summary>
        /// The context menu strip is created with this container, so disposing components also
        /// releases the menu.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Releases components first and then lets the UserControl base dispose the child controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the layout. A group box filling the control holds a horizontal split: its fixed
        /// top panel has the filter box and the two stock buttons, and its bottom panel holds the
        /// list with the context menu attached. Every event handler is wired here too, including
        /// Leave on both the list and the control.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.OlvConsumable = new BrightIdeasSoftware.ObjectListView();
            this.OlvColCategory = new BrightIdeasSoftware.OLVColumn();
            this.OlvColConsumableName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColDescription = new BrightIdeasSoftware.OLVColumn();
            this.OlvColMark = new BrightIdeasSoftware.OLVColumn();
            this.OlvColConsumableType = new BrightIdeasSoftware.OLVColumn();
            this.OlvColSupplierName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColReferenceConsumable = new BrightIdeasSoftware.OLVColumn();
            this.OlvColUnitPrice = new BrightIdeasSoftware.OLVColumn();
            this.OlvQuantity = new BrightIdeasSoftware.OLVColumn();
            this.OlvColUnitInOrders = new BrightIdeasSoftware.OLVColumn();
            this.OlvColUnitWarningLevel = new BrightIdeasSoftware.OLVColumn();
            this.OlvColUnitAlarmLevel = new BrightIdeasSoftware.OLVColumn();
            this.OlvComment = new BrightIdeasSoftware.OLVColumn();
            this.CmsConsumable = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.MnuConsumableAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuConsumableModify = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuConsumableDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.MnuConsumableAddToStock = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuConsumableRemoveFromStock = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.MnuConsumableListToOrder = new System.Windows.Forms.ToolStripMenuItem();
            this.splitConsommable = new System.Windows.Forms.SplitContainer();
            this.BtnRemoveFromStock = new System.Windows.Forms.Button();
            this.BtnAddToStock = new System.Windows.Forms.Button();
            this.TxtFilter = new System.Windows.Forms.TextBox();
            this.lblFiltre = new System.Windows.Forms.Label();
            this.GrbConsommables = new System.Windows.Forms.GroupBox();
            ((System.ComponentModel.ISupportInitialize)(this.OlvConsumable)).BeginInit();
            this.CmsConsumable.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitConsommable)).BeginInit();
            this.splitConsommable.Panel1.SuspendLayout();
            this.splitConsommable.Panel2.SuspendLayout();
            this.splitConsommable.SuspendLayout();
            this.GrbConsommables.SuspendLayout();
            this.SuspendLayout();
            // 
            // OlvConsumable
            // 
            this.OlvConsumable.AllColumns.Add(this.OlvColCategory);
            this.OlvConsumable.AllColumns.Add(this.OlvColConsumableName);
            this.OlvConsumable.AllColumns.Add(this.OlvColDescription);
            this.OlvConsumable.AllColumns.Add(this.OlvColMark);
            this.OlvConsumable.AllColumns.Add(this.OlvColConsumableType);
            this.OlvConsumable.AllColumns.Add(this.OlvColSupplierName);
            this.OlvConsumable.AllColumns.Add(this.OlvColReferenceConsumable);
            this.OlvConsumable.AllColumns.Add(this.OlvColUnitPrice);
            this.OlvConsumable.AllColumns.Add(this.OlvQuantity);
            this.OlvConsumable.AllColumns.Add(this.OlvColUnitInOrders);
            this.OlvConsumable.AllColumns.Add(this.OlvColUnitWarningLevel);
            this.OlvConsumable.AllColumns.Add(this.OlvColUnitAlarmLevel);
            this.OlvConsumable.AllColumns.Add(this.OlvComment);
            this.OlvConsumable.CellEditUseWholeCell = false;
            this.OlvConsumable.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColCategory,
            this.OlvColConsumableName,
            this.OlvColDescription,
            this.OlvColMark,
            this.OlvColConsumableType,
            this.OlvColSupplierName,
            this.OlvColReferenceConsumable,
            this.OlvColUnitPrice,
            this.OlvQuantity,
            this.OlvColUnitInOrders,
            this.OlvColUnitWarningLevel,
            this.OlvColUnitAlarmLevel,
            this.OlvComment});
            this.OlvConsumable.ContextMenuStrip = this.CmsConsumable;
            this.OlvConsumable.Cursor = System.Windows.Forms.Cursors.Default;
            this.OlvConsumable.Dock = System.Windows.Forms.DockStyle.Fill;
            this.OlvConsumable.FullRowSelect = true;
            this.OlvConsumable.Location = new System.Drawing.Point(0, 0);
            this.OlvConsumable.Name = "OlvConsumable";
            this.OlvConsumable.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.ModelDialog;
            this.OlvConsumable.Size = new System.Drawing.Size(901, 455);
            this.OlvConsumable.SortGroupItemsByPrimaryColumn = false;
            this.OlvConsumable.TabIndex = 0;
            this.OlvConsumable.UseCompatibleStateImageBehavior = false;
            this.OlvConsumable.UseFilterIndicator = true;
            this.OlvConsumable.UseFiltering = true;
            this.OlvConsumable.UseNotifyPropertyChanged = true;
            this.OlvConsumable.UseTranslucentSelection = true;
            this.OlvConsumable.View = System.Windows.Forms.View.Details;
            this.OlvConsumable.FormatRow += new System.EventHandler<BrightIdeasSoftware.FormatRowEventArgs>(this.OlvConsumable_FormatRow);
            this.OlvConsumable.SelectedIndexChanged += new System.EventHandler(this.OlvConsumable_SelectedIndexChanged);
            this.OlvConsumable.DoubleClick += new System.EventHandler(this.OlvConsumable_DoubleClick);
            this.OlvConsumable.Leave += new System.EventHandler(this.CtlConsumableList_Leave);
            // 
            // OlvColCategory
            // 
            this.OlvColCategory.AspectName = "CategoryName";
            this.OlvColCategory.IsVisible = false;
            this.OlvColCategory.Text = "CategoryName";
            this.OlvColCategory.Width = 83;
            // 
            // OlvColConsumableName
            // 
            this.OlvColConsumableName.AspectName = "ConsumableName";
            this.OlvColConsumableName.Groupable = false;
            this.OlvColConsumableName.Text = "ConsumableName";
            this.OlvColConsumableName.Width = 121;
            // 
            // OlvColDescription
            // 
            this.OlvColDescription.AspectName = "Description";
            this.OlvColDescription.Groupable = false;
            this.OlvColDescription.Text = "Description";
            this.OlvColDescription.Width = 110;
            // 
            // OlvColMark
            // 
            this.OlvColMark.AspectName = "Mark";
            this.OlvColMark.Text = "Mark";
            this.OlvColMark.Width = 101;
            // 
            // OlvColConsumableType
            // 
            this.OlvColConsumableType.AspectName = "ConsumableType";
            this.OlvColConsumableType.Text = "ConsumableType";
            this.OlvColConsumableType.Width = 119;
            // 
            // OlvColSupplierName
            // 
            this.OlvColSupplierName.AspectName = "SupplierName";
            this.OlvColSupplierName.Text = "SupplierName";
            this.OlvColSupplierName.Width = 108;
            // 
            // OlvColReferenceConsumable
            // 
            this.OlvColReferenceConsumable.AspectName = "ReferenceConsumable";
            this.OlvColReferenceConsumable.Text = "ReferenceConsumable";
            this.OlvColReferenceConsumable.Width = 131;
            // 
            // OlvColUnitPrice
            // 
            this.OlvColUnitPrice.AspectName = "UnitPrice";
            this.OlvColUnitPrice.Text = "UnitPrice";
            this.OlvColUnitPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColUnitPrice.Width = 61;
            // 
            // OlvQuantity
            // 
            this.OlvQuantity.AspectName = "Quantity";
            this.OlvQuantity.Text = "Quantity";
            this.OlvQuantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // OlvColUnitInOrders
            // 
            this.OlvColUnitInOrders.AspectName = "UnitInOrders";
            this.OlvColUnitInOrders.Text = "UnitInOrders";
            this.OlvColUnitInOrders.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColUnitInOrders.Width = 61;
            // 
            // OlvColUnitWarningLevel
            // 
            this.OlvColUnitWarningLevel.AspectName = "UnitWarningLevel";
            this.OlvColUnitWarningLevel.Text = "UnitWarningLevel";
            this.OlvColUnitWarningLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // OlvColUnitAlarmLevel
            // 
            this.OlvColUnitAlarmLevel.AspectName = "UnitAlarmLevel";
            this.OlvColUnitAlarmLevel.Text = "UnitAlarmLevel";
            this.OlvColUnitAlarmLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColUnitAlarmLevel.Width = 91;
            // 
            // OlvComment
            // 
            this.OlvComment.AspectName = "Comment";
            this.OlvComment.FillsFreeSpace = true;
            this.OlvComment.Text = "Comment";
            this.OlvComment.Width = 84;
            // 
            // CmsConsumable
            // 
            this.CmsConsumable.ImageScalingSize = new System.Drawing.Size(40, 40);
            this.CmsConsumable.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MnuConsumableAdd,
            this.MnuConsumableModify,
            this.MnuConsumableDelete,
            this.toolStripSeparator1,
            this.MnuConsumableAddToStock,
            this.MnuConsumableRemoveFromStock,
            this.toolStripSeparator2,
            this.MnuConsumableListToOrder});
            this.CmsConsumable.Name = "CmsUserUserRole";
            this.CmsConsumable.Size = new System.Drawing.Size(175, 148);
            this.CmsConsumable.Opening += new System.ComponentModel.CancelEventHandler(this.CmsConsumable_Opening);
            // 
            // MnuConsumableAdd
            // 
            this.MnuConsumableAdd.Name = "MnuConsumableAdd";
            this.MnuConsumableAdd.Size = new System.Drawing.Size(174, 22);
            this.MnuConsumableAdd.Text = "Add";
            this.MnuConsumableAdd.Click += new System.EventHandler(this.MnuConsumableAdd_Click);
            // 
            // MnuConsumableModify
            // 
            this.MnuConsumableModify.Name = "MnuConsumableModify";
            this.MnuConsumableModify.Size = new System.Drawing.Size(174, 22);
            this.MnuConsumableModify.Text = "Modify";
            this.MnuConsumableModify.Click += new System.EventHandler(this.MnuConsumableModify_Click);
            // 
            // MnuConsumableDelete
            // 
            this.MnuConsumableDelete.Name = "MnuConsumableDelete";
            this.MnuConsumableDelete.Size = new System.Drawing.Size(174, 22);
            this.MnuConsumableDelete.Text = "Delete";
            this.MnuConsumableDelete.Click += new System.EventHandler(this.MnuConsumableDelete_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(171, 6);
            // 
            // MnuConsumableAddToStock
            // 
            this.MnuConsumableAddToStock.Name = "MnuConsumableAddToStock";
            this.MnuConsumableAddToStock.Size = new System.Drawing.Size(174, 22);
            this.MnuConsumableAddToStock.Text = "AddToStock";
            this.MnuConsumableAddToStock.Click += new System.EventHandler(this.MnuConsumableAddToStock_Click);
            // 
            // MnuConsumableRemoveFromStock
            // 
            this.MnuConsumableRemoveFromStock.Name = "MnuConsumableRemoveFromStock";
            this.MnuConsumableRemoveFromStock.Size = new System.Drawing.Size(174, 22);
            this.MnuConsumableRemoveFromStock.Text = "RemoveFromStock";
            this.MnuConsumableRemoveFromStock.Click += new System.EventHandler(this.MnuConsumableRemoveToStock_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(171, 6);
            // 
            // MnuConsumableListToOrder
            // 
            this.MnuConsumableListToOrder.Name = "MnuConsumableListToOrder";
            this.MnuConsumableListToOrder.Size = new System.Drawing.Size(174, 22);
            this.MnuConsumableListToOrder.Text = "ListToOrder";
            this.MnuConsumableListToOrder.Click += new System.EventHandler(this.MnuConsumableListToOrder_Click);
            // 
            // splitConsommable
            // 
            this.splitConsommable.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitConsommable.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitConsommable.Location = new System.Drawing.Point(3, 16);
            this.splitConsommable.Name = "splitConsommable";
            this.splitConsommable.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitConsommable.Panel1
            // 
            this.splitConsommable.Panel1.Controls.Add(this.BtnRemoveFromStock);
            this.splitConsommable.Panel1.Controls.Add(this.BtnAddToStock);
            this.splitConsommable.Panel1.Controls.Add(this.TxtFilter);
            this.splitConsommable.Panel1.Controls.Add(this.lblFiltre);
            // 
            // splitConsommable.Panel2
            // 
            this.splitConsommable.Panel2.Controls.Add(this.OlvConsumable);
            this.splitConsommable.Size = new System.Drawing.Size(901, 486);
            this.splitConsommable.SplitterDistance = 27;
            this.splitConsommable.TabIndex = 1;
            // 
            // BtnRemoveFromStock
            // 
            this.BtnRemoveFromStock.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnRemoveFromStock.AutoSize = true;
            this.BtnRemoveFromStock.Location = new System.Drawing.Point(761, 4);
            this.BtnRemoveFromStock.Name = "BtnRemoveFromStock";
            this.BtnRemoveFromStock.Size = new System.Drawing.Size(137, 27);
            this.BtnRemoveFromStock.TabIndex = 3;
            this.BtnRemoveFromStock.Text = "RemoveFromStock";
            this.BtnRemoveFromStock.UseVisualStyleBackColor = true;
            this.BtnRemoveFromStock.Click += new System.EventHandler(this.BtnRemoveFromStock_Click);
            // 
            // BtnAddToStock
            // 
            this.BtnAddToStock.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnAddToStock.AutoSize = true;
            this.BtnAddToStock.Location = new System.Drawing.Point(660, 4);
            this.BtnAddToStock.Name = "BtnAddToStock";
            this.BtnAddToStock.Size = new System.Drawing.Size(95, 27);
            this.BtnAddToStock.TabIndex = 2;
            this.BtnAddToStock.Text = "AddToStock";
            this.BtnAddToStock.UseVisualStyleBackColor = true;
            this.BtnAddToStock.Click += new System.EventHandler(this.BtnAddToStock_Click);
            // 
            // TxtFilter
            // 
            this.TxtFilter.Location = new System.Drawing.Point(58, 3);
            this.TxtFilter.Name = "TxtFilter";
            this.TxtFilter.Size = new System.Drawing.Size(154, 20);
            this.TxtFilter.TabIndex = 1;
            this.TxtFilter.TextChanged += new System.EventHandler(this.TxtFilter_TextChanged);
            // 
            // lblFiltre
            // 
            this.lblFiltre.AutoSize = true;
            this.lblFiltre.Location = new System.Drawing.Point(13, 9);
            this.lblFiltre.Name = "lblFiltre";
            this.lblFiltre.Size = new System.Drawing.Size(29, 13);
            this.lblFiltre.TabIndex = 0;
            this.lblFiltre.Text = "Filtre";
            // 
            // GrbConsommables
            // 
            this.GrbConsommables.Controls.Add(this.splitConsommable);
            this.GrbConsommables.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GrbConsommables.Location = new System.Drawing.Point(0, 0);
            this.GrbConsommables.Name = "GrbConsommables";
            this.GrbConsommables.Size = new System.Drawing.Size(907, 505);
            this.GrbConsommables.TabIndex = 1;
            this.GrbConsommables.TabStop = false;
            this.GrbConsommables.Text = "Consommables";
            // 
            // CtlConsumableList
            // 
            this.Controls.Add(this.GrbConsommables);
            this.Name = "CtlConsumableList";
            this.Size = new System.Drawing.Size(907, 505);
            this.Load += new System.EventHandler(this.CtlConsumableList_Load);
            this.Leave += new System.EventHandler(this.CtlConsumableList_Leave);
            ((System.ComponentModel.ISupportInitialize)(this.OlvConsumable)).EndInit();
            this.CmsConsumable.ResumeLayout(false);
            this.splitConsommable.Panel1.ResumeLayout(false);
            this.splitConsommable.Panel1.PerformLayout();
            this.splitConsommable.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitConsommable)).EndInit();
            this.splitConsommable.ResumeLayout(false);
            this.GrbConsommables.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        /// <summary>
        /// Holds the ModelVConsumableQuantityReferencePrice rows. Filtering, filter indicators and
        /// property-change notification are turned on in InitializeComponent.
        /// </summary>
        private BrightIdeasSoftware.ObjectListView OlvConsumable;
        private BrightIdeasSoftware.OLVColumn OlvColConsumableName;
        private BrightIdeasSoftware.OLVColumn OlvColDescription;
        private System.Windows.Forms.ContextMenuStrip CmsConsumable;
        private System.Windows.Forms.ToolStripMenuItem MnuConsumableAdd;
        private System.Windows.Forms.ToolStripMenuItem MnuConsumableModify;
        private System.Windows.Forms.ToolStripMenuItem MnuConsumableDelete;
        private BrightIdeasSoftware.OLVColumn OlvColConsumableType;
        private BrightIdeasSoftware.OLVColumn OlvColUnitPrice;
        private BrightIdeasSoftware.OLVColumn OlvColUnitInOrders;
        private BrightIdeasSoftware.OLVColumn OlvColUnitAlarmLevel;
        private BrightIdeasSoftware.OLVColumn OlvColReferenceConsumable;
        private BrightIdeasSoftware.OLVColumn OlvColMark;
        private BrightIdeasSoftware.OLVColumn OlvComment;
        private BrightIdeasSoftware.OLVColumn OlvColSupplierName;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem MnuConsumableAddToStock;
        /// <summary>
        /// Its Enabled state is recomputed by the locker checks each time the context menu opens.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem MnuConsumableRemoveFromStock;
        private BrightIdeasSoftware.OLVColumn OlvQuantity;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripMenuItem MnuConsumableListToOrder;
        private BrightIdeasSoftware.OLVColumn OlvColUnitWarningLevel;
        /// <summary>
        /// The category column starts hidden; a restored layout or the right-click column dialog
        /// can show it.
        /// </summary>
        private BrightIdeasSoftware.OLVColumn OlvColCategory;
        private System.Windows.Forms.SplitContainer splitConsommable;
        /// <summary>
        /// Each change to its text refilters and rehighlights the list straight away.
        /// </summary>
        private System.Windows.Forms.TextBox TxtFilter;
        private System.Windows.Forms.Label lblFiltre;
        private System.Windows.Forms.GroupBox GrbConsommables;
        private System.Windows.Forms.Button BtnRemoveFromStock;
        private System.Windows.Forms.Button BtnAddToStock;

        #endregion

        /// ModelVConsumableQuantityReferencePrice
        public class ModelVConsumableQuantityReferencePrice
        {
            /// <summary>
            /// This ID is used for lookups, for deletion and for SelectedConsumableID.
            /// </summary>
            public int ConsumableID { get; set; }
            public string ConsumableName { get; set; }
            public string ConsumableType { get; set; }
            public string ConsumableTypeName { get; set; }
            /// <summary>
            /// Holds the references of all suppliers, joined by ", " in the same order as
            /// SupplierName.
            /// </summary>
            public string ReferenceConsumable { get; set; }
            public string Mark { get; set; }
            public string Description { get; set; }
            /// <summary>
            /// Unit price holds text, not a number. It contains every supplier's price with two
            /// decimals, joined by ", ".
            /// </summary>
            public string UnitPrice { get; set; }
            public int UnitInStock { get; set; }
            /// <summary>
            /// UnitInOrders, Quantity and UnitWarningLevel together drive the green rule in
            /// FormatRow.
            /// </summary>
            public int UnitInOrders { get; set; }
            public int UnitWarningLevel { get; set; }
            /// <summary>
            /// This control only displays UnitAlarmLevel; the red colour comes from AlertAlarm
            /// instead.
            /// </summary>
            public int UnitAlarmLevel { get; set; }
            public string Comment { get; set; }
            /// <summary>
            /// The row keeps CategoryID, but no column shows it; the category column shows
            /// CategoryName.
            /// </summary>
            public int CategoryID { get; set; }
            public string CategoryName { get; set; }
            /// <summary>
            /// Holds the names of all suppliers joined by ", ", and is empty when the consumable
            /// has no supplier link.
            /// </summary>
            public string SupplierName { get; set; }
            public int Quantity { get; set; }
            /// <summary>
            /// FormatRow treats the value 1 as set for both alert fields.
            /// </summary>
            public int AlertWarning { get; set; }
            /// <summary>
            /// A value of 1 colours the row red unless the green rule in FormatRow also matches.
            /// </summary>
            public int AlertAlarm { get; set; }
        }
    }
}
