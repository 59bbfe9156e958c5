/*
 * Shows every store in a sortable, filterable ObjectListView and offers a context menu to add,
 * clone, modify or delete a store, or add a locker to one. LoadData turns the entities returned by
 * Globals.EntityManagerInterface into flat ModelStore rows, and each editing action calls it again
 * after its dialog or operation. The selection is read in two ways: delete, edit and add-locker
 * use the list's SelectedObject, while clone uses SelectedStoreID, which the SelectedIndexChanged
 * handler keeps in step. The column layout is kept as a per-user parameter: SaveState writes it
 * when focus leaves, and RestoreState applies it again at the end of each LoadData. Load runs
 * LoadData and then Translate, but not in the designer.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using BrightIdeasSoftware;
using syreTix;


namespace LorroTro
{
    /// <summary>
    /// Holds one ObjectListView docked to fill the control; InitializeComponent at the end of the
    /// class attaches the context menu and wires every handler.
    /// </summary>
    public class CtlStoreList : UserControl
    {
        /// <summary>
        /// Set to a new FormLockerDetail in MnuStoreAddLocker_Click when a row is selected, and
        /// then shown as a modal dialog there.
        /// </summary>
        FormLockerDetail formLockerDetail;
        /// <summary>
        /// Key under which SaveState stores the list layout and RestoreState reads it back.
        /// </summary>
        const string CONTROL_PARAM_NAME = "CTLSTORELIST_STATE";
        private System.ComponentModel.IContainer components;
        private ObjectListView OlvStore;
        private OLVColumn OlvColStoreName;
        private OLVColumn OlvColDescription;
        private ContextMenuStrip CmsStore;
        private ToolStripMenuItem MnuStoreAdd;
        private ToolStripMenuItem MnuStoreModify;
        private ToolStripMenuItem MnuStoreDelete;
        private OLVColumn OlvColLocationName;
        private OLVColumn OlvColComment;
        private ToolStripMenuItem MnuStoreAddLocker;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripMenuItem MnuStoreClone;
        /// <summary>
        /// Holds the selected row's StoreID, or 0. Only OlvStore_SelectedIndexChanged sets it, and
        /// MnuStoreClone_Click reads it.
        /// </summary>
        public int SelectedStoreID { get; set; }
        /// <summary>
        /// Flat row model for the list. Column AspectName values bind to these property names by
        /// string, so renaming a property blanks its column.
        /// </summary>
        public class ModelStore
        {
            public int StoreID { get; set; }
            public string StoreName { get; set; }
            public string Description { get; set; }
            public string LocationName { get; set; }
            public string Comment { get; set; }
        }
        
        public CtlStoreList()
        {
            // Builds the list, columns and menu and wires the handlers; no data is loaded until
            // the Load event fires.
            InitializeComponent();
        }

        /// <summary>
        /// Wired to Leave on both this control and the list, so the layout may be written twice in
        /// a row with the same value.
        /// </summary>
        private void CtlStoreList_Leave(object sender, EventArgs e)
        {
            // SaveState logs its errors instead of showing them, so leaving the control never
            // brings up a message box.
            SaveState();
        }

        /// <summary>
        /// LoadData runs before Translate, so the localised header texts are set after RestoreState
        /// has applied the saved layout.
        /// </summary>
        private void CtlStoreList_Load(object sender, EventArgs e)
        {
            // Skipped in the designer, where Globals and the entity manager are not available.
            if (!DesignMode)
            {
                LoadData();
                Translate();
            }
        }

        private void CmsStore_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            try
            {
                // The menu items keep their Enabled and Visible state from the last time the menu
                // opened, so every item is set again on each opening.
                if (OlvStore.SelectedObject != null)
                {
                    MnuStoreAdd.Enabled = true;
                    MnuStoreDelete.Enabled = true;
                    MnuStoreModify.Enabled = true;
                    MnuStoreClone.Enabled = true;
                    // Re-enabled and shown here because opening the menu with no selection hides
                    // them.
                    MnuStoreAddLocker.Enabled = true;
                    MnuStoreAddLocker.Visible = true;
                    toolStripSeparator1.Visible = true;
                }
                else
                {
                    // Add stays available with no selection. The other items need a selected
                    // store.
                    MnuStoreAdd.Enabled = true;
                    MnuStoreDelete.Enabled = false;
                    MnuStoreModify.Enabled = false;
                    MnuStoreClone.Enabled = false;
                    MnuStoreAddLocker.Visible = false;
                    toolStripSeparator1.Visible = false;
                }

            }
            catch (Exception excep)
            {
                // Errors here appear in a plain message box with a localised title instead of
                // going through ExceptionDialog as in the other handlers.
                MessageBox.Show(this, "Error in CmsStore_Opening: " + excep.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void MnuStoreAdd_Click(object sender, EventArgs e)
        {
            try
            {
                // No ActStore is assigned here, unlike EditObject, which passes the store loaded
                // for editing.
                FormStoreDetail formStoreDetail = new FormStoreDetail();
                formStoreDetail.ShowDialog(this);

                // Reloads whatever the dialog returns, including Cancel.
                LoadData();
            }
            catch (Exception excep)
            {
                ExceptionDialog.Show(this, excep);
            }
        }

        private void MnuStoreAddLocker_Click(object sender, EventArgs e)
        {
            try
            {
                // Lancement de formLockerDetail avec stockage du résultat
                if (OlvStore.SelectedObject != null)
                {
                    // The row object is the ModelStore built in LoadData, so this cast matches
                    // what SetObjects received.
                    ModelStore modelStore = (ModelStore)OlvStore.SelectedObject;

                    // The locker form receives the flat row model, not a Store entity.
                    formLockerDetail = new FormLockerDetail(modelStore);
                }
                // The list is reloaded only when the locker form returns OK.
                if (DialogResult.OK.Equals(formLockerDetail.ShowDialog(this)))
                {
                    // Recharge la liste des stores
                    LoadData();
                }
            }
            catch (Exception excep)
            {
                ExceptionDialog.Show(this, excep);
            }

        }

        private void MnuStoreClone_Click(object sender, EventArgs e)
        {
            try
            {
                string ErrorMsg;
                Store Store;
                // Uses SelectedStoreID rather than the selected row; it is 0 when nothing is selected.
                if (!Globals.EntityManagerInterface.StoreGet(SelectedStoreID, out Store, out ErrorMsg)
                    || !Globals.EntityManagerInterface.StoreClone(Store, out ErrorMsg))
                {
                    // Because || stops at the first true operand, a failed StoreGet means
                    // StoreClone is never called and ErrorMsg holds StoreGet's message. Otherwise
                    // ErrorMsg holds StoreClone's message, and the handler returns without
                    // reloading.
                    MessageBox.Show(this, ErrorMsg, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }

                // The clone's ID is only known after it is fetched back by the source store's name.
                // From here on, Store refers to the clone, while SelectedStoreID still holds the
                // source.
                // Lockers are copied from the source store to the clone, so this has to run after the
                // clone has been fetched back.
                if (!Globals.EntityManagerInterface.StoreGetClone(Store.StoreName, out Store, out ErrorMsg)
                    || !Globals.EntityManagerInterface.LockersClone(SelectedStoreID, Store.StoreID, out ErrorMsg))
                {
                    // No return follows this message, since StoreClone has already succeeded by
                    // this point, so the list is still reloaded below.
                    MessageBox.Show(this, ErrorMsg, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                LoadData();
            }
            catch (Exception excep)
            {
                ExceptionDialog.Show(this, excep);
            }
        }

        private void MnuStoreDelete_Click(object sender, EventArgs e)
        {
            try
            {
                // Si un objet est sélectionné
                if (OlvStore.SelectedObject != null)
                {
                    string ErrorMsg;
                    // The ID is read once and used for the fetch, the delete and the locker count,
                    // so all three refer to the same store.
                    int StoreID = ((ModelStore)OlvStore.SelectedObject).StoreID;
                    Store Store;
                    // The store is fetched so that its name can appear in the confirmation and
                    // error messages.
                    Globals.EntityManagerInterface.StoreGet(StoreID, out Store, out ErrorMsg);

                    // Boite de confirmation
                    if (DialogResult.Yes.Equals(MessageBox.Show(this, Globals.Lang.GetMsg("CtlStoreListDeleteItem", Store.StoreName), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)))
                    {
                        // Appel EntityManager
                        if (Globals.EntityManagerInterface.StoreDelete(StoreID, out ErrorMsg))
                        {

                            // The list is reloaded only when the delete succeeds, so a failed
                            // delete leaves the rows as they were.
                            LoadData();
                        }
                        else
                        {
                            // When deletion fails, the message reports how many lockers the store
                            // holds.
                            List<Locker> LockerList;
                            // The locker count is fetched only in this failure branch, after
                            // StoreDelete has returned false.
                            Globals.EntityManagerInterface.LockerGetList(StoreID, out LockerList, out ErrorMsg);
                            int NbLocker = LockerList.Count;
                            string PluralLocker = "";
                            // The singular label is used only for exactly one locker. Zero and two
                            // or more take the plural.
                            if (NbLocker == 1)
                            {
                                PluralLocker = Globals.Lang.GetMsg("CtlStoreListLockerSingular");
                            }
                            else
                            {
                                PluralLocker = Globals.Lang.GetMsg("CtlStoreListLockerPlural");
                            }
                            // The message template receives the store name, the count as text and
                            // the label. For example, a store with 3 lockers passes "3" and the
                            // plural label.
                            MessageBox.Show(this, Globals.Lang.GetMsg("CtlStoreListErrorDeleteItem", Store.StoreName, NbLocker.ToString(), PluralLocker), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }

                    }
                }
            }
            catch (Exception excep)
            {
                ExceptionDialog.Show(this, excep);
            }
        }

        private void MnuStoreModify_Click(object sender, EventArgs e)
        {
            try
            {
                // Modify shares EditObject with double-click. With no row selected, EditObject
                // throws on the null cast, and the exception is shown through ExceptionDialog.
                EditObject();
            }
            catch (Exception excep)
            {
                ExceptionDialog.Show(this, excep);
            }
        }

        private void OlvStore_DoubleClick(object sender, EventArgs e)
        {
            try
            {
                // A double-click with no row under the cursor reaches EditObject with no
                // selection, and its exception is caught here.
                EditObject();
            }
            catch (Exception excep)
            {
                ExceptionDialog.Show(this, excep);
            }
        }

        private void OlvStore_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (OlvStore.SelectedObject != null)
            {
                // Every row object is a ModelStore built in LoadData, so this cast holds.
                SelectedStoreID = ((ModelStore)OlvStore.SelectedObject).StoreID;
            }
            else
            {
                // Zero stands for no selection.
                SelectedStoreID = 0;
            }
        }

        /// <summary>
        /// Needs a selected row; the callers catch whatever this throws.
        /// </summary>
        private void EditObject()
        {
            // The ID comes from the list row, and the full Store is then fetched again, so the
            // form edits the entity instead of the flat row model.
            int StoreID = ((ModelStore)OlvStore.SelectedObject).StoreID;

            Store store = new Store();
            // The out argument replaces this initial value, so only store's new Store can serve as
            // the fallback.
            Store tmpStore = new Store();
            string ErrorMsg;
            // If StoreGet fails, the form receives a new, empty Store instead.
            if (Globals.EntityManagerInterface.StoreGet(StoreID, out tmpStore, out ErrorMsg))
            {
                store = tmpStore;
            }

            FormStoreDetail formStoreDetail = new FormStoreDetail();
            formStoreDetail.ActStore = store;
            formStoreDetail.ShowDialog(this);
            
            // Reloads after the dialog closes, whatever its result, so edits show in the list.
            LoadData();
        }

        /// <summary>
        /// Load store data in OLV
        /// </summary>
        public void LoadData()
        {
            string errorMsg = string.Empty;
            // Both locals are overwritten by the out arguments of StoreGetList.
            List<Store> storeList = new List<Store>();

            try
            {
                // When the call fails, the list keeps its previous rows, errorMsg is not
                // displayed, and execution moves on to RestoreState.
                if (Globals.EntityManagerInterface.StoreGetList("", out storeList, out errorMsg))
                {
                    List<ModelStore> olvList = new List<ModelStore>();

                    foreach (Store store in storeList)
                    {
                        // Only these display fields are copied; the row keeps no reference to the
                        // Store entity, and the other handlers fetch the entity again by StoreID.
                        ModelStore modelUser = new ModelStore()
                        {
                            StoreID = store.StoreID,
                            StoreName = store.StoreName,
                            Description = store.Description,
                            Comment = store.Comment
                        };

                        // A store without a tree node gets an empty location rather than null, so
                        // the column and its filter see a string.
                        if(store.TreeNodeItem == null)
                        {
                            modelUser.LocationName = "";
                        }
                        else
                        {
                            modelUser.LocationName = store.TreeNodeItem.TreeNodeItemName;
                        }

                        olvList.Add(modelUser);
                    }

                    // Premier tri sur le nom des stores
                    OlvStore.SetObjects(olvList);
                    // Sorting ascending right after SetObjects puts the rows in name order on
                    // every reload, before RestoreState runs.
                    OlvStore.Sort(OlvStore.GetColumn("StoreName"), System.Windows.Forms.SortOrder.Ascending);
                }
                // Runs after every reload, even when fetching the list fails, so the saved column
                // layout is applied again each time the list is rebuilt.
                RestoreState();
            }
            catch (Exception e)
            {
                // Entity Framework errors often carry the useful text in the inner exception, so
                // that message is shown when present.
                MessageBox.Show(e.InnerException != null ? e.InnerException.Message : e.Message);
            }
        }

        /// <summary>
        /// Runs once from Load after LoadData, so the texts set here replace the designer's default
        /// captions such as "Add" or "StoreName".
        /// </summary>
        public void Translate()
        {
            OlvColStoreName.Text = Globals.Lang.GetMsg("CtlStoreListOlvColStoreName");
            OlvColDescription.Text = Globals.Lang.GetMsg("CtlStoreListOlvColDescription");
            OlvColLocationName.Text = Globals.Lang.GetMsg("CtlStoreListOlvColLocationName");
            OlvColComment.Text = Globals.Lang.GetMsg("CtlStoreListOlvColComment");
            MnuStoreAdd.Text = Globals.Lang.GetMsg("CtlStoreListMnuStoreAdd");
            MnuStoreAddLocker.Text = Globals.Lang.GetMsg("CtlStoreListMnuStoreAddLocker");
            MnuStoreClone.Text = Globals.Lang.GetMsg("CtlStoreListMnuStoreClone");
            MnuStoreDelete.Text = Globals.Lang.GetMsg("CtlStoreListMnuStoreDelete");
            MnuStoreModify.Text = Globals.Lang.GetMsg("CtlStoreListMnuStoreModify");

            // These labels are static, so they change the filter menus of every ObjectListView in
            // the process, not just this one.
            FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
            FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
            FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
            FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");
            // This is the caption of the column chooser, which opens on a header right-click
            // because SelectColumnsOnRightClickBehaviour is ModelDialog.
            OlvStore.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
        }

        /// <summary>
        /// Turns the list's layout bytes into text and stores it as a user parameter. Any failure
        /// is only logged, and the earlier stored value stays.
        /// </summary>
        private void SaveState()
        {
            try
            {
                // Sauvegarde de l'état des listes 
                byte[] ListAttributsOLV_byte;
                ListAttributsOLV_byte = OlvStore.SaveState();
                // The layout is stored as comma-separated decimal bytes, e.g. bytes 3, 0, 255
                // become "3,0,255". RestoreState parses this format back.
                int n = ListAttributsOLV_byte.Length;
                string[] ListAttributsOLV_string = new string[n];
                for (int i = 0; i < n; i++)
                {
                    ListAttributsOLV_string[i] = ListAttributsOLV_byte[i].ToString();
                }
                string paramName = CONTROL_PARAM_NAME;
                // Overwrites any earlier layout stored under the same key.
                Globals.PluginParams.SetUserParam(paramName, string.Join(",", ListAttributsOLV_string));
            }
            catch (Exception ex)
            {
                // As in LoadData, the inner exception's message is preferred when there is one,
                // because it usually carries the specific cause.
                String exMessage = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
                String errorMessage = "Error during save state of view module " + CONTROL_PARAM_NAME + " : " + exMessage;
                Globals.LogSystem.WriteLog(errorMessage, true);
            }
        }

        /// <summary>
        /// Reads the text written by SaveState, converts it back to bytes and applies it to the
        /// list. If no value is stored, the current layout is left as it is.
        /// </summary>
        private void RestoreState()
        {
            try
            {
                // On récupère les attributs de la liste (largeur des colonnes ...)
                string paramName = CONTROL_PARAM_NAME;
                // CONTROL_PARAM_NAME is already upper case, so this reads the same key SaveState
                // writes.
                string paramNameUpper = paramName.ToUpper();
                string ctlStockListState = Globals.PluginParams.GetUserParam(paramNameUpper);

                // A null result means no layout is stored for this key, so nothing is applied and
                // the current columns stay.
                if (ctlStockListState != null)
                {
                    string[] ListAttributsOLV_string = ctlStockListState.Split(',');
                    int n = ListAttributsOLV_string.Length;
                    byte[] byteArray = new byte[n];
                    for (int i = 0; i < n; i++)
                    {
                        // byte.Parse throws on an empty or non-numeric entry or one outside 0 to
                        // 255. The catch then logs it and the list keeps its designer layout.
                        byteArray[i] = byte.Parse(ListAttributsOLV_string[i]);
                    }

                    // RebuildColumns follows RestoreState so that the restored column set and
                    // order take effect in the view.
                    OlvStore.RestoreState(byteArray);
                    OlvStore.RebuildColumns();
                }
            }
            catch (Exception ex)
            {
                String exMessage = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
                String errorMessage = "Error during restore state of view module " + CONTROL_PARAM_NAME + " : " + exMessage;
                Globals.LogSystem.WriteLog(errorMessage, true);
            }
        }

        /// <summary>
        /// The components container holds CmsStore, which was created with it in
        /// InitializeComponent. OlvStore is a child control and is disposed by the base call.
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
        /// Creates the list with four columns whose AspectName strings bind to ModelStore
        /// properties. It attaches CmsStore as the list's context menu and hooks Leave on both the
        /// control and the list. Filtering is turned on, so the filter labels set in Translate
        /// appear in the header menus.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.OlvStore = new BrightIdeasSoftware.ObjectListView();
            this.OlvColStoreName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColDescription = new BrightIdeasSoftware.OLVColumn();
            this.OlvColLocationName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColComment = new BrightIdeasSoftware.OLVColumn();
            this.CmsStore = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.MnuStoreAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuStoreClone = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuStoreModify = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuStoreDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.MnuStoreAddLocker = new System.Windows.Forms.ToolStripMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.OlvStore)).BeginInit();
            this.CmsStore.SuspendLayout();
            this.SuspendLayout();
            // 
            // OlvStore
            // 
            this.OlvStore.AllColumns.Add(this.OlvColStoreName);
            this.OlvStore.AllColumns.Add(this.OlvColDescription);
            this.OlvStore.AllColumns.Add(this.OlvColLocationName);
            this.OlvStore.AllColumns.Add(this.OlvColComment);
            this.OlvStore.CellEditUseWholeCell = false;
            this.OlvStore.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColStoreName,
            this.OlvColDescription,
            this.OlvColLocationName,
            this.OlvColComment});
            this.OlvStore.ContextMenuStrip = this.CmsStore;
            this.OlvStore.Cursor = System.Windows.Forms.Cursors.Default;
            this.OlvStore.Dock = System.Windows.Forms.DockStyle.Fill;
            this.OlvStore.FullRowSelect = true;
            this.OlvStore.Location = new System.Drawing.Point(0, 0);
            this.OlvStore.Name = "OlvStore";
            this.OlvStore.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.ModelDialog;
            this.OlvStore.ShowGroups = false;
            this.OlvStore.Size = new System.Drawing.Size(860, 500);
            this.OlvStore.SortGroupItemsByPrimaryColumn = false;
            this.OlvStore.TabIndex = 0;
            this.OlvStore.UseCompatibleStateImageBehavior = false;
            this.OlvStore.UseFilterIndicator = true;
            this.OlvStore.UseFiltering = true;
            this.OlvStore.UseTranslucentSelection = true;
            this.OlvStore.View = System.Windows.Forms.View.Details;
            this.OlvStore.SelectedIndexChanged += new System.EventHandler(this.OlvStore_SelectedIndexChanged);
            this.OlvStore.DoubleClick += new System.EventHandler(this.OlvStore_DoubleClick);
            this.OlvStore.Leave += new System.EventHandler(this.CtlStoreList_Leave);
            // 
            // OlvColStoreName
            // 
            this.OlvColStoreName.AspectName = "StoreName";
            this.OlvColStoreName.Groupable = false;
            this.OlvColStoreName.Text = "StoreName";
            this.OlvColStoreName.Width = 218;
            // 
            // OlvColDescription
            // 
            this.OlvColDescription.AspectName = "Description";
            this.OlvColDescription.FillsFreeSpace = true;
            this.OlvColDescription.Groupable = false;
            this.OlvColDescription.Text = "Description";
            this.OlvColDescription.Width = 150;
            // 
            // OlvColLocationName
            // 
            this.OlvColLocationName.AspectName = "LocationName";
            this.OlvColLocationName.Text = "LocationName";
            this.OlvColLocationName.Width = 230;
            // 
            // OlvColComment
            // 
            this.OlvColComment.AspectName = "Comment";
            this.OlvColComment.Text = "Comment";
            this.OlvColComment.Width = 327;
            // 
            // CmsStore
            // 
            this.CmsStore.ImageScalingSize = new System.Drawing.Size(40, 40);
            this.CmsStore.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MnuStoreAdd,
            this.MnuStoreClone,
            this.MnuStoreModify,
            this.MnuStoreDelete,
            this.toolStripSeparator1,
            this.MnuStoreAddLocker});
            this.CmsStore.Name = "CmsUserUserRole";
            this.CmsStore.Size = new System.Drawing.Size(135, 120);
            this.CmsStore.Opening += new System.ComponentModel.CancelEventHandler(this.CmsStore_Opening);
            // 
            // MnuStoreAdd
            // 
            this.MnuStoreAdd.Name = "MnuStoreAdd";
            this.MnuStoreAdd.Size = new System.Drawing.Size(134, 22);
            this.MnuStoreAdd.Text = "Add";
            this.MnuStoreAdd.Click += new System.EventHandler(this.MnuStoreAdd_Click);
            // 
            // MnuStoreClone
            // 
            this.MnuStoreClone.Name = "MnuStoreClone";
            this.MnuStoreClone.Size = new System.Drawing.Size(134, 22);
            this.MnuStoreClone.Text = "Clone";
            this.MnuStoreClone.Click += new System.EventHandler(this.MnuStoreClone_Click);
            // 
            // MnuStoreModify
            // 
            this.MnuStoreModify.Name = "MnuStoreModify";
            this.MnuStoreModify.Size = new System.Drawing.Size(134, 22);
            this.MnuStoreModify.Text = "Modify";
            this.MnuStoreModify.Click += new System.EventHandler(this.MnuStoreModify_Click);
            // 
            // MnuStoreDelete
            // 
            this.MnuStoreDelete.Name = "MnuStoreDelete";
            this.MnuStoreDelete.Size = new System.Drawing.Size(134, 22);
            this.MnuStoreDelete.Text = "Delete";
            this.MnuStoreDelete.Click += new System.EventHandler(this.MnuStoreDelete_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(131, 6);
            // 
            // MnuStoreAddLocker
            // 
            this.MnuStoreAddLocker.Name = "MnuStoreAddLocker";
            this.MnuStoreAddLocker.Size = new System.Drawing.Size(134, 22);
            this.MnuStoreAddLocker.Text = "Add Locker";
            this.MnuStoreAddLocker.Click += new System.EventHandler(this.MnuStoreAddLocker_Click);
            // 
            // CtlStoreList
            // 
            this.Controls.Add(this.OlvStore);
            this.Name = "CtlStoreList";
            this.Size = new System.Drawing.Size(860, 500);
            this.Load += new System.EventHandler(this.CtlStoreList_Load);
            this.Leave += new System.EventHandler(this.CtlStoreList_Leave);
            ((System.ComponentModel.ISupportInitialize)(this.OlvStore)).EndInit();
            this.CmsStore.ResumeLayout(false);
            this.ResumeLayout(false);
        }

    }
}
