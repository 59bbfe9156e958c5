/*
 * A Windows Forms user control that shows every equipment type in an ObjectListView and lets the
 * user add, modify or delete them through a context menu or by double-clicking a row. Outside the
 * designer, loading the control calls LoadData, which copies each EquipmentType entity into a flat
 * ModelEquipmentType row, sorts the rows by name and then reapplies the saved list layout;
 * Translate then sets localized captions. Add and edit open FormEquipmentTypeDetail modally and
 * reload the whole list only when it returns OK. The list layout is written to a user parameter as
 * comma-separated byte values when focus leaves, and read back on every reload.
 */
using System;
using System.ComponentModel;

namespace LorroTro
{
    using System.Collections.Generic;
    using System.Linq;
    using System.Windows.Forms;
    using brideRia;
    using syreTix;

    public class CtlEquipmentTypeList : UserControl
    {
        /// <summary>
        /// Created in the constructor and emptied at the start of each LoadData; the list itself is
        /// filled through SetObjects.
        /// </summary>
        private BindingSource bindingSource;

        /// <summary>
        /// Key of the user parameter that holds the serialized list layout. It is already upper
        /// case, so the ToUpper in RestoreState leaves it unchanged.
        /// </summary>
        private const string CONTROL_PARAM_NAME = "CTLEQUIPMENTTYPELIST_STATE";
        private System.ComponentModel.IContainer components;
        private BrightIdeasSoftware.ObjectListView OlvEquipmentType;
        private BrightIdeasSoftware.OLVColumn OlvColNameF;
        private BrightIdeasSoftware.OLVColumn OlvColNameE;
        private BrightIdeasSoftware.OLVColumn OlvColNameD;
        private BrightIdeasSoftware.OLVColumn OlvColEquipmentTypeName;
        private BrightIdeasSoftware.OLVColumn OlvColDescription;
        private ContextMenuStrip CmsEquipmentType;
        private ToolStripMenuItem MnuEquipmentTypeAdd;
        private ToolStripMenuItem MnuEquipmentTypeModify;
        private ToolStripMenuItem MnuEquipmentTypeDelete;
        

        public CtlEquipmentTypeList()
        {
            this.InitializeComponent();
            this.bindingSource = new System.Windows.Forms.BindingSource();
        }

        // Leave the control
        private void CtlEquipmentTypeList_Leave(object sender, EventArgs e)
        {
            // InitializeComponent wires this handler to the Leave event of both the list and the
            // control, so one focus change can save the layout from each.
            this.SaveState();
        }


        private void CtlEquipmentTypeList_Load(object sender, EventArgs e)
        {
            // In the designer the control is only being drawn, so database access and translation
            // are skipped.
            if (!this.DesignMode)
            {
                this.LoadData();
                this.Translate();
            }
        }

        private void CmsEquipmentType_Opening(object sender, CancelEventArgs e)
        {
            try
            {
                // Add stays enabled in both branches; Modify and Delete depend on a selection
                // because both cast SelectedObject to ModelEquipmentType.
                if (this.OlvEquipmentType.SelectedObject != null)
                {
                    this.MnuEquipmentTypeAdd.Enabled = true;
                    this.MnuEquipmentTypeDelete.Enabled = true;
                    this.MnuEquipmentTypeModify.Enabled = true;
                }
                else
                {
                    this.MnuEquipmentTypeAdd.Enabled = true;
                    this.MnuEquipmentTypeDelete.Enabled = false;
                    this.MnuEquipmentTypeModify.Enabled = false;
                }
            }
            catch (Exception ex)
            {
                // The dialog caption is localized through Globals.Lang and the text carries the
                // exception message.
                MessageBox.Show(this, @"Error in CmsEquipmentType_Opening: " + ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void MnuEquipmentTypeAdd_Click(object sender, EventArgs e)
        {
            try
            {
                FormEquipmentTypeDetail fed = new FormEquipmentTypeDetail();

                // The list is reloaded only on OK, so a cancelled dialog leaves rows, sort and
                // selection unchanged.
                if (DialogResult.OK.Equals(fed.ShowDialog(this)))
                {
                    // refresh the list after adding a new equipment type
                    this.LoadData();
                }
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        private void MnuEquipmentTypeDelete_Click(object sender, EventArgs e)
        {
            try
            {
                if (this.OlvEquipmentType.SelectedObject != null)
                {
                    // The selected row is a projected copy, so the entity to delete is fetched
                    // again by ID. If no entity matches, FirstOrDefault returns null, reading
                    // EquipmentTypeName throws, and the catch shows it through ExceptionDialog.
                    int equipmentTypeId = ((ModelEquipmentType)this.OlvEquipmentType.SelectedObject).EquipmentTypeID;
                    EquipmentType actEquipmentType = Globals.MmsConnector.MmsEntities.EquipmentType.Where(item => item.EquipmentTypeID == equipmentTypeId).FirstOrDefault();
                    // Button2 (No) is the default, so pressing Enter does not delete.
                    DialogResult dr = MessageBox.Show(this, Globals.Lang.GetMsg("CtlEquipmentTypeListDeleteItem", actEquipmentType.EquipmentTypeName), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
                    // The && stops the delete from running unless the answer is Yes, and the list
                    // is reloaded only when DeleteObject returns true.
                    if (DialogResult.Yes.Equals(dr) && Globals.DbManager.DeleteObject(actEquipmentType))
                    {
                        this.LoadData();
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        private void MnuEquipmentTypeModify_Click(object sender, EventArgs e)
        {
            try
            {
                this.EditObject();
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        private void OlvEquipmentType_DoubleClick(object sender, EventArgs e)
        {
            try
            {
                this.EditObject();
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        /// <summary>
        /// Shared by the Modify menu item and the double-click handler, which both catch its
        /// exceptions. With no row selected it does nothing; otherwise it loads the entity by ID
        /// and hands it to the detail form through ActEquipmentType.
        /// </summary>
        private void EditObject()
        {
            if (this.OlvEquipmentType.SelectedObject != null)
            {
                int equipmentTypeId = ((ModelEquipmentType)this.OlvEquipmentType.SelectedObject).EquipmentTypeID;
                EquipmentType actEquipmentType = Globals.MmsConnector.MmsEntities.EquipmentType.Where(item => item.EquipmentTypeID == equipmentTypeId).FirstOrDefault();
                FormEquipmentTypeDetail fed = new FormEquipmentTypeDetail();
                fed.ActEquipmentType = actEquipmentType;
                if (DialogResult.OK.Equals(fed.ShowDialog(this)))
                {
                    // refresh the list after modifying an equipment type
                    this.LoadData();
                }
            }
        }

        /// <summary>
        /// Plain row type shown by the list. Its property names must match the AspectName of each
        /// column in InitializeComponent, or that column shows nothing.
        /// </summary>
        public class ModelEquipmentType
        {
            public int EquipmentTypeID { get; set; }
            public string EquipmentTypeName { get; set; }
            public string NameF { get; set; }
            public string NameD { get; set; }
            public string NameE { get; set; }
            public string Description { get; set; }
        }

        public void LoadData()
        {
            // Load the data for db and display them in the list
            this.bindingSource.DataSource = null;
            this.bindingSource.Clear();
            try
            {
                // ToList fills the rows at once, so the list holds detached copies rather than
                // tracked entities; edits made through the form only show up after the next
                // LoadData.
                var lst = Globals.MmsConnector.MmsEntities.EquipmentType.Select(
                    item => new ModelEquipmentType
                    {
                        EquipmentTypeID = item.EquipmentTypeID,
                        EquipmentTypeName = item.EquipmentTypeName,
                        NameF = item.NameF,
                        NameD = item.NameD,
                        NameE = item.NameE,
                        Description = item.Description
                    }).ToList();

                this.OlvEquipmentType.SetObjects(lst);

                // The default sort is by name; RestoreState runs next and may replace it with the
                // saved column and sort setup.
                this.OlvEquipmentType.Sort(this.OlvEquipmentType.GetColumn("EquipmentTypeName"), SortOrder.Ascending);
                // Restoring after SetObjects means every reload, including those after add, edit
                // and delete, puts back the saved layout.
                this.RestoreState();
            }
            catch (Exception ex)
            {
                // An inner exception message is preferred when present, because wrapping
                // exceptions often carry a generic outer message.
                MessageBox.Show(ex.InnerException != null ? ex.InnerException.Message : ex.Message);
            }
        }

        
        /// <summary>
        /// Called once from Load; the captions set by the designer are only fallbacks until it
        /// runs.
        /// </summary>
        public void Translate()
        {
            this.OlvColEquipmentTypeName.Text = Globals.Lang.GetMsg("CtlEquipmentTypeListOlvColEquipmentTypeName");
            this.OlvColNameF.Text = Globals.Lang.GetMsg("CtlEquipmentTypeListOlvColNameF");
            this.OlvColNameD.Text = Globals.Lang.GetMsg("CtlEquipmentTypeListOlvColNameD");
            this.OlvColNameE.Text = Globals.Lang.GetMsg("CtlEquipmentTypeListOlvColNameE");
            this.OlvColDescription.Text = Globals.Lang.GetMsg("CtlEquipmentTypeListOlvColDescription");

            this.MnuEquipmentTypeAdd.Text = Globals.Lang.GetMsg("CtlEquipmentTypeListMnuEquipmentTypeAdd");
            this.MnuEquipmentTypeDelete.Text = Globals.Lang.GetMsg("CtlEquipmentTypeListMnuEquipmentTypeDelete");
            this.MnuEquipmentTypeModify.Text = Globals.Lang.GetMsg("CtlEquipmentTypeListMnuEquipmentTypeModify");

            // Message communs de la listview
            BrightIdeasSoftware.FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
            // These FilterMenuBuilder labels are static fields, so they apply to every
            // ObjectListView in the process, not only this one.
            BrightIdeasSoftware.FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
            BrightIdeasSoftware.FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
            BrightIdeasSoftware.FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");
            this.OlvEquipmentType.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
        }
        private void SaveState()
        {
            // Save the state of the module in DB
            try
            {
                // ObjectListView returns its column and sort layout as an opaque byte array.
                byte[] state = this.OlvEquipmentType.SaveState();
                // transform the byte array into a string to  store it in the DB
                int arrayLength = state.Length;
                // Each byte is written as a decimal number and joined with commas; for example the
                // bytes 3, 0 and 255 become "3,0,255".
                string[] stringTab = new string[arrayLength];
                for (int i = 0; i < arrayLength; i++)
                {
                    stringTab[i] = Convert.ToString(state[i]);
                }

                string paramName = CONTROL_PARAM_NAME;
                Globals.PluginParams.SetUserParam(paramName, string.Join(",", stringTab));
            }
            catch (Exception ex)
            {
                string innerExMsg = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
                string message = "Error during save state of view module " + CONTROL_PARAM_NAME + " : " + innerExMsg;
                // A failed save is only logged, so the user keeps working and the previous stored
                // layout stays in place.
                Globals.LogSystem.WriteLog(message, true);
            }
        }

        private void RestoreState()
        {
            // Restore the state of the module from DB
            try
            {
                // recupere les donnees env base
                string paramName = CONTROL_PARAM_NAME.ToUpper();
                // Null means no layout has been stored yet, and the default columns and name sort
                // remain.
                string stateData = Globals.PluginParams.GetUserParam(paramName);

                if (stateData != null)
                {
                    // Restore the state
                    string[] stringTab = stateData.Split(',');
                    int arrayLength = stringTab.Length;
                    byte[] state = new byte[arrayLength];
                    for (int i = 0; i < arrayLength; i++)
                    {
                        // byte.Parse throws on anything that is not a number from 0 to 255,
                        // including the single empty element from splitting an empty string; the
                        // catch below logs it and the list keeps its current layout.
                        state[i] = byte.Parse(stringTab[i]);
                    }

                    this.OlvEquipmentType.RestoreState(state);
                    // Rebuilds the displayed columns so the visibility and order held in the
                    // restored state appear on screen.
                    this.OlvEquipmentType.RebuildColumns();
                }
            }
            catch (Exception ex)
            {
                string innerExMsg = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
                string message = "Error during restore state of view module " + CONTROL_PARAM_NAME + " : " + innerExMsg;
                Globals.LogSystem.WriteLog(message, true);
            }
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // components owns the context menu created with it in InitializeComponent, so
            // disposing it also releases the menu.
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Code généré par le Concepteur de composants

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.OlvEquipmentType = new BrightIdeasSoftware.ObjectListView();
            this.OlvColEquipmentTypeName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColNameF = new BrightIdeasSoftware.OLVColumn();
            this.OlvColNameD = new BrightIdeasSoftware.OLVColumn();
            this.OlvColNameE = new BrightIdeasSoftware.OLVColumn();
            this.OlvColDescription = new BrightIdeasSoftware.OLVColumn();
            this.CmsEquipmentType = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.MnuEquipmentTypeAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuEquipmentTypeModify = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuEquipmentTypeDelete = new System.Windows.Forms.ToolStripMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.OlvEquipmentType)).BeginInit();
            this.CmsEquipmentType.SuspendLayout();
            this.SuspendLayout();
            // 
            // OlvEquipmentType
            // 
            this.OlvEquipmentType.AllColumns.Add(this.OlvColEquipmentTypeName);
            this.OlvEquipmentType.AllColumns.Add(this.OlvColNameF);
            this.OlvEquipmentType.AllColumns.Add(this.OlvColNameD);
            this.OlvEquipmentType.AllColumns.Add(this.OlvColNameE);
            this.OlvEquipmentType.AllColumns.Add(this.OlvColDescription);
            this.OlvEquipmentType.CellEditUseWholeCell = false;
            this.OlvEquipmentType.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColEquipmentTypeName,
            this.OlvColNameF,
            this.OlvColNameD,
            this.OlvColNameE,
            this.OlvColDescription});
            this.OlvEquipmentType.ContextMenuStrip = this.CmsEquipmentType;
            this.OlvEquipmentType.Cursor = System.Windows.Forms.Cursors.Default;
            this.OlvEquipmentType.Dock = System.Windows.Forms.DockStyle.Fill;
            this.OlvEquipmentType.FullRowSelect = true;
            this.OlvEquipmentType.Location = new System.Drawing.Point(0, 0);
            this.OlvEquipmentType.Name = "OlvEquipmentType";
            this.OlvEquipmentType.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.ModelDialog;
            this.OlvEquipmentType.ShowGroups = false;
            this.OlvEquipmentType.Size = new System.Drawing.Size(860, 500);
            this.OlvEquipmentType.SortGroupItemsByPrimaryColumn = false;
            this.OlvEquipmentType.TabIndex = 0;
            this.OlvEquipmentType.UseCompatibleStateImageBehavior = false;
            this.OlvEquipmentType.UseFilterIndicator = true;
            this.OlvEquipmentType.UseFiltering = true;
            this.OlvEquipmentType.View = System.Windows.Forms.View.Details;
            this.OlvEquipmentType.DoubleClick += new System.EventHandler(this.OlvEquipmentType_DoubleClick);
            this.OlvEquipmentType.Leave += new System.EventHandler(this.CtlEquipmentTypeList_Leave);
            // 
            // OlvColEquipmentTypeName
            // 
            this.OlvColEquipmentTypeName.AspectName = "EquipmentTypeName";
            this.OlvColEquipmentTypeName.Groupable = false;
            this.OlvColEquipmentTypeName.Text = "EquipmentTypeName";
            this.OlvColEquipmentTypeName.Width = 120;
            // 
            // OlvColNameF
            // 
            this.OlvColNameF.AspectName = "NameF";
            this.OlvColNameF.Groupable = false;
            this.OlvColNameF.Text = "NameF";
            this.OlvColNameF.Width = 150;
            // 
            // OlvColNameD
            // 
            this.OlvColNameD.AspectName = "NameD";
            this.OlvColNameD.Groupable = false;
            this.OlvColNameD.Text = "NameD";
            this.OlvColNameD.Width = 150;
            // 
            // OlvColNameE
            // 
            this.OlvColNameE.AspectName = "NameE";
            this.OlvColNameE.Groupable = false;
            this.OlvColNameE.Text = "NameE";
            this.OlvColNameE.Width = 150;
            // 
            // OlvColDescription
            // 
            this.OlvColDescription.AspectName = "Description";
            this.OlvColDescription.FillsFreeSpace = true;
            this.OlvColDescription.Groupable = false;
            this.OlvColDescription.Text = "Description";
            this.OlvColDescription.Width = 150;
            // 
            // CmsEquipmentType
            // 
            this.CmsEquipmentType.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MnuEquipmentTypeAdd,
            this.MnuEquipmentTypeModify,
            this.MnuEquipmentTypeDelete});
            this.CmsEquipmentType.Name = "CmsUserUserRole";
            this.CmsEquipmentType.Size = new System.Drawing.Size(113, 70);
            this.CmsEquipmentType.Opening += new System.ComponentModel.CancelEventHandler(this.CmsEquipmentType_Opening);
            // 
            // MnuEquipmentTypeAdd
            // 
            this.MnuEquipmentTypeAdd.Name = "MnuEquipmentTypeAdd";
            this.MnuEquipmentTypeAdd.Size = new System.Drawing.Size(112, 22);
            this.MnuEquipmentTypeAdd.Text = "Add";
            this.MnuEquipmentTypeAdd.Click += new System.EventHandler(this.MnuEquipmentTypeAdd_Click);
            // 
            // MnuEquipmentTypeModify
            // 
            this.MnuEquipmentTypeModify.Name = "MnuEquipmentTypeModify";
            this.MnuEquipmentTypeModify.Size = new System.Drawing.Size(112, 22);
            this.MnuEquipmentTypeModify.Text = "Modify";
            this.MnuEquipmentTypeModify.Click += new System.EventHandler(this.MnuEquipmentTypeModify_Click);
            // 
            // MnuEquipmentTypeDelete
            // 
            this.MnuEquipmentTypeDelete.Name = "MnuEquipmentTypeDelete";
            this.MnuEquipmentTypeDelete.Size = new System.Drawing.Size(112, 22);
            this.MnuEquipmentTypeDelete.Text = "Delete";
            this.MnuEquipmentTypeDelete.Click += new System.EventHandler(this.MnuEquipmentTypeDelete_Click);
            // 
            // CtlEquipmentTypeList
            // 
            this.Controls.Add(this.OlvEquipmentType);
            this.Name = "CtlEquipmentTypeList";
            this.Size = new System.Drawing.Size(860, 500);
            this.Load += new System.EventHandler(this.CtlEquipmentTypeList_Load);
            this.Leave += new System.EventHandler(this.CtlEquipmentTypeList_Leave);
            ((System.ComponentModel.ISupportInitialize)(this.OlvEquipmentType)).EndInit();
            this.CmsEquipmentType.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
    }
}
