/*
 * Shows the lockers of one store in an ObjectListView and lets the user add, modify and delete
 * them through a context menu or by double-clicking a row. On Load, LoadData fetches the lockers
 * for ParentStoreID through Globals.EntityManagerInterface, maps each one to a ModelLocker row,
 * sorts the rows by name and then applies the user's saved column layout; Translate then sets the
 * captions. Every dialog that ends with OK, and every successful delete, calls LoadData again, so
 * the rows are always re-read rather than patched in place. SaveState runs when focus leaves the
 * control or the list and writes the layout to a user parameter, which RestoreState reads back on
 * the next load. ParentStoreID is shared state: the add handler may set it after a store is
 * created, and LoadData overwrites it from the loaded lockers.
 */
namespace LorroTro
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Collections.Generic;
    using System.Linq;
    using System.Windows.Forms;
    using BrightIdeasSoftware;
    using syreTix;

    /// <summary>
    /// Holds no locker data beyond the rows in OlvLocker; ParentStoreID picks which store LoadData
    /// queries, so it should be set before the control raises Load.
    /// </summary>
    public class CtlLockerList : UserControl
    {
        /// <summary>
        /// User parameter key for the saved layout; renaming it drops every user's stored layout.
        /// </summary>
        private const string CONTROL_PARAM_NAME = "CTLCONSUMABLELOCKERLIST_STATE";

        /// <summary>
        /// A value of 0 is treated as "no store yet" by MnuLockerAdd_Click; LoadData may replace it
        /// with the store ID of the loaded lockers.
        /// </summary>
        public int ParentStoreID { get; set; }

        public string ParentStoreName { get; internal set; }

        /// <summary>
        /// Flat row model; property names must match the AspectName strings of the columns.
        /// </summary>
        public class ModelLocker
        {
            public int LockerID { get; set; }
            public string LockerName { get; set; }
            public int Layer { get; set; }
            public int Deep { get; set; }
            public int Width { get; set; }
            public string StoreName { get; set; }
            /// <summary>
            /// Filled by LoadData but bound to no column, so it is only reachable through the row
            /// object.
            /// </summary>
            public int StoreID { get; set; }
        }

        public CtlLockerList()
        {
            // Builds the list, its five columns and the context menu and wires every event handler
            // below, so none of them can run before this call.
            InitializeComponent();
        }

        /// <summary>
        /// Wired to Leave of both this control and the list, so one focus change may save twice;
        /// each save overwrites the same key.
        /// </summary>
        private void CtlLockerList_Leave(object sender, EventArgs e)
        {
            SaveState();
        }

        private void CtlLockerList_Load(object sender, EventArgs e)
        {
            // Skips data access and translation while the designer hosts the control.
            if (!this.DesignMode)
            {
                LoadData();
                // Replaces the designer's English header and menu texts with the translated ones.
                Translate();
            }
        }

        /// <summary>
        /// Add is always available; Modify and Delete need a selected row.
        /// </summary>
        private void CmsLocker_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            try
            {
                // The enabled states are recomputed each time the menu opens, so they follow the
                // current selection rather than the one at the last opening.
                if (OlvLocker.SelectedObject != null)
                {
                    this.MnuLockerAdd.Enabled = true;
                    this.MnuLockerDelete.Enabled = true;
                    this.MnuLockerModify.Enabled = true;
                }
                else
                {
                    this.MnuLockerAdd.Enabled = true;
                    this.MnuLockerDelete.Enabled = false;
                    this.MnuLockerModify.Enabled = false;
                }
            }
            catch (Exception ex)
            {
                // The caption is translated, but the text is a fixed English prefix followed by
                // the exception message.
                MessageBox.Show(this, "Error in CmsLocker_Opening: " + ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void MnuLockerAdd_Click(object sender, EventArgs e)
        {
            try
            {
                // An ID of 0 means there is no parent store yet; on Yes the store form adds its
                // store and the locker is created under the new ID.
                if (ParentStoreID == 0)
                {
                    DialogResult dialogResult = MessageBox.Show(this, Globals.Lang.GetMsg("msg_66"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                    if (DialogResult.Yes.Equals(dialogResult))
                    {
                        // Requires this control to sit on a FormStoreDetail; otherwise the cast
                        // fails and the handler below shows the error.
                        FormStoreDetail formStore = (FormStoreDetail)this.FindForm();
                        formStore.ObjectAdd();
                        // Takes whatever StoreID ActStore holds after ObjectAdd returns; no check
                        // follows, and the locker form below is opened with that ID.
                        this.ParentStoreID = formStore.ActStore.StoreID;
                    }
                    else
                    {
                        return;
                    }
                }

                // Unlike EditObject, no ActLocker is assigned here before the dialog is shown.
                FormLockerDetail formLocker = new FormLockerDetail(this.ParentStoreID);
                DialogResult result = formLocker.ShowDialog(this);
                // Only OK reloads; any other result leaves the rows as they are.
                if (DialogResult.OK.Equals(result))
                    LoadData();
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        private void MnuLockerDelete_Click(object sender, EventArgs e)
        {
            try
            {
                if (OlvLocker.SelectedObject != null)
                {
                    string userError;
                    // The cast holds because LoadData fills the list only with ModelLocker rows.
                    int lockerID = ((ModelLocker)OlvLocker.SelectedObject).LockerID;
                    Locker locker;
                    Globals.EntityManagerInterface.LockerGet(lockerID, out locker, out userError);
                    // Button2 makes No the default, so pressing Enter does not delete.
                    DialogResult dialogResult = MessageBox.Show(this, Globals.Lang.GetMsg("CtlLockerListDeleteItem",locker.LockerName), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
                    // Any answer other than Yes leaves the locker in place and the list unchanged.
                    if (DialogResult.Yes.Equals(dialogResult))
                    {
                        // The list reloads only when the delete succeeds.
                        if (Globals.EntityManagerInterface.LockerDelete(lockerID, out userError))
                            LoadData();
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        private void MnuLockerModify_Click(object sender, EventArgs e)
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
        /// Shared by the Modify menu item and double-click; both callers wrap it in try/catch,
        /// which is where a missing selection ends up.
        /// </summary>
        private void EditObject()
        {
            // Needs a selected row; with none, the null model throws and the caller's handler
            // shows it.
            int lockerID = ((ModelLocker)OlvLocker.SelectedObject).LockerID;
            Locker actLocker = new Locker();
            Locker l = new Locker();
            string error;
            // If the lookup fails, the detail form gets a new, empty Locker.
            if (Globals.EntityManagerInterface.LockerGet(lockerID, out l, out error))
                actLocker = l;
            // The form receives the current ParentStoreID together with the loaded locker, as in
            // the add path.
            FormLockerDetail formLocker = new FormLockerDetail(this.ParentStoreID);
            formLocker.ActLocker = actLocker;
            DialogResult result = formLocker.ShowDialog(this);
            if (DialogResult.OK.Equals(result))
                this.LoadData();
        }

        /// <summary>
        /// Called on Load and after each successful add, edit or delete. If LockerGetList returns
        /// false, the rows, the sort and ParentStoreID all stay as they were and the returned
        /// message is not shown. For example, two lockers named "B" and "A" in store 7 become two
        /// rows listed A then B, and ParentStoreID becomes 7.
        /// </summary>
        public void LoadData()
        {
            string message = string.Empty;
            List<Locker> mLockers = new List<Locker>();
            try
            {
                if (Globals.EntityManagerInterface.LockerGetList(ParentStoreID, out mLockers, out message))
                {
                    List<CtlLockerList.ModelLocker> mLkModels = new List<ModelLocker>();
                    foreach (Locker mLk in mLockers)
                    {
                        // Layer is read through .Value, so a locker without a layer throws here;
                        // the catch below then reports it and the list is not refreshed.
                        ModelLocker mLkModel = new ModelLocker()
                        {
                            LockerID = mLk.LockerID,
                            LockerName = mLk.LockerName,
                            StoreName = mLk.Store.StoreName,
                            StoreID = mLk.Store.StoreID,
                            Layer = mLk.Layer.Value,
                            Deep = mLk.Deep,
                            Width = mLk.Width
                        };

                        mLkModels.Add(mLkModel);
                        // After the loop this holds the store of the last locker read; on an empty
                        // list it keeps its earlier value.
                        this.ParentStoreID = mLk.Store.StoreID;
                    }
                    // Replaces all current rows with the new list.
                    OlvLocker.SetObjects(mLkModels);
                    OlvLocker.Sort(OlvLocker.GetColumn("LockerName"), SortOrder.Ascending);
                    // Runs after the default sort, so a saved user layout is applied last and can
                    // replace it.
                    RestoreState();
                }
            }
            catch (Exception ex)
            {
                // Shows the inner exception's message when there is one.
                MessageBox.Show(ex.InnerException != null ? ex.InnerException.Message : ex.Message);
            }
        }

        /// <summary>
        /// Reloads by running LoadData's own query for ParentStoreID.
        /// </summary>
        internal void SetObjects(List<ModelLocker> mLockers)
        {
            LoadData();
        }

        private void OlvLocker_DoubleClick(object sender, EventArgs e)
        {
            try
            {
                // Same path as the Modify menu item, so a double-click on a row opens the same
                // edit dialog.
                EditObject();
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }
        /// <summary>
        /// Reads each text from Globals.Lang by key and can be called again to switch the captions
        /// at run time.
        /// </summary>
        public void Translate()
        {
            OlvColLockerName.Text = Globals.Lang.GetMsg("CtlLockerListOlvColLockerName");
            OlvColLayer.Text = Globals.Lang.GetMsg("CtlLockerListOlvColLayer");
            OlvColDeep.Text = Globals.Lang.GetMsg("CtlLockerListOlvColDeep");
            OlvColWidth.Text = Globals.Lang.GetMsg("CtlLockerListOlvColWidth");
            OlvColStoreName.Text = Globals.Lang.GetMsg("CtlLockerListOlvColStoreName");
            MnuLockerAdd.Text = Globals.Lang.GetMsg("CtlLockerListMnuLockerAdd");
            MnuLockerDelete.Text = Globals.Lang.GetMsg("CtlLockerListMnuLockerDelete");
            MnuLockerModify.Text = Globals.Lang.GetMsg("CtlLockerListMnuLockerModify");
            // These labels are static, so they change the filter menus of every list in the
            // process.
            FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
            FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
            FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
            FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");
            // Caption of the column-choosing submenu that
            // SelectColumnsOnRightClickBehaviour.Submenu adds to the header menu.
            this.OlvLocker.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
        }
        /// <summary>
        /// Failures here are only written to the log and never shown to the user, so leaving the
        /// control cannot raise an error dialog.
        /// </summary>
        private void SaveState()
        {
            try
            {
                // The layout bytes are stored as comma-separated decimals, e.g. bytes 1, 255, 0
                // become "1,255,0"; RestoreState reverses this.
                byte[] stream = this.OlvLocker.SaveState();
                // One string is made per byte, so the stored text grows with the size of the
                // layout blob.
                int streamSize = stream.Length;
                string[] streamToSave = new string[streamSize];
                for (int i = 0; i < streamSize; i++)
                {
                    streamToSave[i] = System.Convert.ToString(stream[i]);
                }
                string userParamName = CONTROL_PARAM_NAME;
                // Overwrites any earlier layout for the current user under the same key.
                Globals.PluginParams.SetUserParam(userParamName, String.Join(",", streamToSave));
            }
            catch (Exception ex)
            {
                var exMessage = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
                var message = "Error during save state of view module " + CONTROL_PARAM_NAME + " : " + exMessage;
                Globals.LogSystem.WriteLog(message, true);
            }
        }
        /// <summary>
        /// Called from LoadData after the rows are set; like SaveState, it logs failures instead of
        /// showing them.
        /// </summary>
        private void RestoreState()
        {
            try
            {
                // The constant is already upper case, so this is the same key SaveState writes.
                var searchMaxUserLevel = CONTROL_PARAM_NAME.ToUpper();
                var streamToLoadString = Globals.PluginParams.GetUserParam(searchMaxUserLevel);
                // Null means this user has no saved layout yet.
                if (streamToLoadString != null)
                {
                    // An empty stored string splits into one empty element, which byte.Parse
                    // rejects, so it ends in the catch and the current layout stays.
                    string[] streamToLoadStringSplit = streamToLoadString.Split(',');
                    int streamSize = streamToLoadStringSplit.Length;
                    byte[] streamToLoad = new byte[streamSize];
                    for (int i = 0; i < streamSize; i++)
                    {
                        // Any element that is not a number from 0 to 255 throws; the catch logs it
                        // and the current layout stays.
                        streamToLoad[i] = byte.Parse(streamToLoadStringSplit[i]);
                    }
                    // The bytes must come from OlvLocker.SaveState, because RestoreState reads
                    // them in that format.
                    this.OlvLocker.RestoreState(streamToLoad);
                    // Rebuilds the columns so the restored order and visibility show.
                    this.OlvLocker.RebuildColumns();
                }
            }
            catch (Exception ex)
            {
                var exMessage = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
                var message = "Error during restore state of view module " + CONTROL_PARAM_NAME + " : " + exMessage;
                Globals.LogSystem.WriteLog(message, true);
            }
        }
        #region VISUAL STUDIO GENERATED CODE
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // Disposes the designer container, which owns the context menu; the child controls are
            // disposed by the base call.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.OlvLocker = new BrightIdeasSoftware.ObjectListView();
            this.OlvColLockerName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColLayer = new BrightIdeasSoftware.OLVColumn();
            this.OlvColDeep = new BrightIdeasSoftware.OLVColumn();
            this.OlvColWidth = new BrightIdeasSoftware.OLVColumn();
            this.OlvColStoreName = new BrightIdeasSoftware.OLVColumn();
            this.CmsLocker = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.MnuLockerAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuLockerModify = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuLockerDelete = new System.Windows.Forms.ToolStripMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.OlvLocker)).BeginInit();
            this.CmsLocker.SuspendLayout();
            this.SuspendLayout();
            // 
            // OlvLocker
            // 
            this.OlvLocker.AllColumns.Add(this.OlvColLockerName);
            this.OlvLocker.AllColumns.Add(this.OlvColLayer);
            this.OlvLocker.AllColumns.Add(this.OlvColDeep);
            this.OlvLocker.AllColumns.Add(this.OlvColWidth);
            this.OlvLocker.AllColumns.Add(this.OlvColStoreName);
            this.OlvLocker.CellEditUseWholeCell = false;
            this.OlvLocker.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColLockerName,
            this.OlvColLayer,
            this.OlvColDeep,
            this.OlvColWidth,
            this.OlvColStoreName});
            this.OlvLocker.ContextMenuStrip = this.CmsLocker;
            this.OlvLocker.Cursor = System.Windows.Forms.Cursors.Default;
            this.OlvLocker.Dock = System.Windows.Forms.DockStyle.Fill;
            this.OlvLocker.FullRowSelect = true;
            this.OlvLocker.Location = new System.Drawing.Point(0, 0);
            this.OlvLocker.Name = "OlvLocker";
            this.OlvLocker.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.Submenu;
            this.OlvLocker.ShowGroups = false;
            this.OlvLocker.Size = new System.Drawing.Size(860, 500);
            this.OlvLocker.SortGroupItemsByPrimaryColumn = false;
            this.OlvLocker.TabIndex = 0;
            this.OlvLocker.UseCompatibleStateImageBehavior = false;
            this.OlvLocker.UseFilterIndicator = true;
            this.OlvLocker.UseFiltering = true;
            this.OlvLocker.UseTranslucentSelection = true;
            this.OlvLocker.View = System.Windows.Forms.View.Details;
            this.OlvLocker.DoubleClick += new System.EventHandler(this.OlvLocker_DoubleClick);
            this.OlvLocker.Leave += new System.EventHandler(this.CtlLockerList_Leave);
            // 
            // OlvColLockerName
            // 
            this.OlvColLockerName.AspectName = "LockerName";
            this.OlvColLockerName.Groupable = false;
            this.OlvColLockerName.Text = "LockerName";
            this.OlvColLockerName.Width = 120;
            // 
            // OlvColLayer
            // 
            this.OlvColLayer.AspectName = "Layer";
            this.OlvColLayer.Groupable = false;
            this.OlvColLayer.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColLayer.Text = "Layer";
            this.OlvColLayer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColLayer.Width = 50;
            // 
            // OlvColDeep
            // 
            this.OlvColDeep.AspectName = "Deep";
            this.OlvColDeep.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColDeep.Text = "Deep";
            this.OlvColDeep.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // OlvColWidth
            // 
            this.OlvColWidth.AspectName = "Width";
            this.OlvColWidth.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColWidth.Text = "Width";
            this.OlvColWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // OlvColStoreName
            // 
            this.OlvColStoreName.AspectName = "StoreName";
            this.OlvColStoreName.FillsFreeSpace = true;
            this.OlvColStoreName.Text = "StoreName";
            this.OlvColStoreName.Width = 100;
            // 
            // CmsLocker
            // 
            this.CmsLocker.ImageScalingSize = new System.Drawing.Size(40, 40);
            this.CmsLocker.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MnuLockerAdd,
            this.MnuLockerModify,
            this.MnuLockerDelete});
            this.CmsLocker.Name = "CmsUserUserRole";
            this.CmsLocker.Size = new System.Drawing.Size(113, 70);
            this.CmsLocker.Opening += new System.ComponentModel.CancelEventHandler(this.CmsLocker_Opening);
            // 
            // MnuLockerAdd
            // 
            this.MnuLockerAdd.Name = "MnuLockerAdd";
            this.MnuLockerAdd.Size = new System.Drawing.Size(112, 22);
            this.MnuLockerAdd.Text = "Add";
            this.MnuLockerAdd.Click += new System.EventHandler(this.MnuLockerAdd_Click);
            // 
            // MnuLockerModify
            // 
            this.MnuLockerModify.Name = "MnuLockerModify";
            this.MnuLockerModify.Size = new System.Drawing.Size(112, 22);
            this.MnuLockerModify.Text = "Modify";
            this.MnuLockerModify.Click += new System.EventHandler(this.MnuLockerModify_Click);
            // 
            // MnuLockerDelete
            // 
            this.MnuLockerDelete.Name = "MnuLockerDelete";
            this.MnuLockerDelete.Size = new System.Drawing.Size(112, 22);
            this.MnuLockerDelete.Text = "Delete";
            this.MnuLockerDelete.Click += new System.EventHandler(this.MnuLockerDelete_Click);
            // 
            // CtlLockerList
            // 
            this.Controls.Add(this.OlvLocker);
            this.Name = "CtlLockerList";
            this.Size = new System.Drawing.Size(860, 500);
            this.Load += new System.EventHandler(this.CtlLockerList_Load);
            this.Leave += new System.EventHandler(this.CtlLockerList_Leave);
            ((System.ComponentModel.ISupportInitialize)(this.OlvLocker)).EndInit();
            this.CmsLocker.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        /// <summary>
        /// Designer fields created in InitializeComponent; OlvLocker is the only child control and
        /// is docked to fill the whole control.
        /// </summary>
        private ObjectListView OlvLocker;
        private OLVColumn OlvColLockerName;
        private OLVColumn OlvColLayer;
        private OLVColumn OlvColDeep;
        private OLVColumn OlvColWidth;
        private OLVColumn OlvColStoreName;
        private ContextMenuStrip CmsLocker;
        private ToolStripMenuItem MnuLockerAdd;
        private ToolStripMenuItem MnuLockerModify;
        private ToolStripMenuItem MnuLockerDelete;
        #endregion
    }
}
