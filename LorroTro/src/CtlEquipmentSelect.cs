/*
 * Shows an equipment hierarchy in a TreeListView and lets the user pick nodes, while keeping
 * equipment whose ID is in ExcludedEquipmentIDs out of the selection. On Load, outside design
 * mode, it installs the tree getters, loads the roots from the entity context, then translates the
 * labels. Which roots are loaded depends on ActEquipment, so the caller sets it and
 * ExcludedEquipmentIDs before the control loads or before calling LoadData again. LoadData ends by
 * restoring the saved view state from a user parameter, and leaving the control writes that state
 * back under the same key. Every selection change publishes the remaining selected models in
 * SelectedNodes.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using brideRia;
using System.Linq;
using System.Collections.Generic;

namespace LorroTro
{
    public class CtlEquipmentSelect : UserControl
    {
        /// <summary>
        /// Key of the user parameter that holds the serialized tree view state. SaveState and
        /// RestoreState both read it, so renaming it makes earlier saved layouts unreachable.
        /// </summary>
        private const string CONTROL_PARAM_NAME = "CTLEQUIPMENTSELECT_STATE";
        private IContainer components;
        private BrightIdeasSoftware.OLVColumn OlvColPicture;
        private ImageList ImlPicture;
        private ComboBox CmbSelectEquipmentGroup;
        private Label LblSelectEquipmentGroup;
        private BrightIdeasSoftware.TreeListView TlvEquipment;
        private BrightIdeasSoftware.OLVColumn OlvColName;
        private BrightIdeasSoftware.OLVColumn OlvColState;
        private BrightIdeasSoftware.OLVColumn OlvColEquipmentTypeName;
        private GroupBox GpbEquipmentTree;
        private BrightIdeasSoftware.OLVColumn OlvColDescription;
        /// <summary>
        /// When set, LoadData shows only this equipment as a root. When null, it shows every
        /// equipment whose Equipment2 is null.
        /// </summary>
        public Equipment ActEquipment { get; set; }
        /// <summary>
        /// When null, both the selection filter and the Excluded flag in LoadData are skipped.
        /// </summary>
        public List<int> ExcludedEquipmentIDs { get; set; }
        /// <summary>
        /// Rebuilt on each selection change. It stays null until the first one.
        /// </summary>
        public List<HierarchicalEquipment> SelectedNodes { get; set; }
        public CtlEquipmentSelect()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Both the control's Leave and the tree's Leave are wired here, so one focus change can
        /// save the state twice.
        /// </summary>
        private void CtlEquipmentSelect_Leave(object sender, EventArgs e)
        {
            this.SaveState();
        }


        private void CtlEquipmentSelect_Load(object sender, EventArgs e)
        {
            // Replaces the designer's 8-bit 16x16 image settings with 32-bit 32x32 before any data
            // is loaded.
            this.ImlPicture.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit;
            this.ImlPicture.ImageSize = new System.Drawing.Size(32, 32);

            // Keeps the designer from running the data queries and translation lookups.
            if (!this.DesignMode)
            {
                this.InitTlvEquipment();
                this.LoadData();
                this.Translate();
            }
        }

        private void CmbSelectEquipmentGroup_SelectedIndexChanged(object sender, EventArgs e)
        {
            // SelectedIndex is -1 when the combo is cleared; only a real choice triggers a reload.
            if (CmbSelectEquipmentGroup.SelectedIndex >= 0)
            {
                this.LoadData();
            }
        }

        /// <summary>
        /// Unselects rows whose model ID is excluded, then copies what is still selected into
        /// SelectedNodes.
        /// </summary>
        private void TlvEquipment_SelectionChanged(object sender, EventArgs e)
        {
            // Ne pas autoriser l'utilisateur à selectionner un équipement exclu
            if (TlvEquipment.SelectedIndices.Count > 0 && ExcludedEquipmentIDs != null)
            {
                // Walks backwards because unselecting a row removes it from SelectedIndices. With
                // indices [2,5] and row 5 excluded, i=1 unselects 5 and i=0 still reads 2; walking
                // forwards would shift the positions after a removal.
                for (int i = TlvEquipment.SelectedIndices.Count - 1; i >= 0; i--)
                {
                    var item = TlvEquipment.Items[TlvEquipment.SelectedIndices[i]];
                    HierarchicalEquipment hEquipment = (HierarchicalEquipment)((BrightIdeasSoftware.OLVListItem)item).RowObject;
                    if( ExcludedEquipmentIDs.Where(id => (id == hEquipment.ID)).Count() > 0)
                        TlvEquipment.Items[TlvEquipment.SelectedIndices[i]].Selected = false;
                }
            }
            // Read after the loop, so excluded rows never reach SelectedNodes.
            this.SelectedNodes = TlvEquipment.SelectedObjects.Cast<HierarchicalEquipment>().ToList();
        }

        /// <summary>
        /// Fills ImlPicture with one image for each TreeNodeType that has a picture, keyed by the
        /// type ID as a string. Types with a null Picture get no entry. Any failure, including a
        /// picture that cannot be converted, is shown in a message box.
        /// </summary>
        private void GetImageList()
        {
            try
            {
                List<brideRia.TreeNodeType> nodesList = Globals.MmsConnector.MmsEntities.TreeNodeType.Select(item => item).ToList<brideRia.TreeNodeType>();
                ImlPicture.Images.Clear();
                System.Drawing.ImageConverter aConverter = new System.Drawing.ImageConverter();
                foreach (brideRia.TreeNodeType aNode in nodesList)
                {
                    if (aNode.Picture != null)
                    {
                        System.Drawing.Image img = (System.Drawing.Image)aConverter.ConvertFrom(aNode.Picture);
                        ImlPicture.Images.Add(aNode.TreeNodeTypeID.ToString(), img);
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, "Error in  GetImageList", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        
        /// <summary>
        /// The tree calls these getters when it expands a node. Both cast to HierarchicalEquipment,
        /// so every model must be of that type and have a non-null Children list.
        /// </summary>
        private void InitTlvEquipment()
        {
            this.TlvEquipment.CanExpandGetter = delegate(object x)
            {
                return (x as HierarchicalEquipment).Children.Count > 0;
            };

            this.TlvEquipment.ChildrenGetter = delegate(object x)
            {
                return (x as HierarchicalEquipment).Children;
            };
        }

        /// <summary>
        /// Projects equipment rows into HierarchicalEquipment roots, sets their display state and
        /// Excluded flag, replaces the tree content, expands it and reapplies the saved view state.
        /// Any error is shown to the user instead of being thrown.
        /// </summary>
        public void LoadData()
        {
            try
            {
                List<HierarchicalEquipment> rootEquipments = new List<HierarchicalEquipment>();
                if (ActEquipment != null)
                {
                    rootEquipments = Globals.MmsConnector.MmsEntities.Equipment.Where(item => item.EquipmentID == ActEquipment.EquipmentID)
                        .Select(item => new HierarchicalEquipment()
                    {
                        ID = item.EquipmentID,
                        Name = item.EquipmentName,
                        StateInt = item.EquipmentState,
                        EquipmentTypeID = item.EquipmentType.EquipmentTypeID,
                        EquipmentTypeName = item.EquipmentType.EquipmentTypeName,
            		    Description = item.Description
                    }).ToList();
                }
                else
                {
                    rootEquipments = Globals.MmsConnector.MmsEntities.Equipment.Where(item => item.Equipment2 == null)
                        .Select(item => new HierarchicalEquipment()
                    {
                        ID = item.EquipmentID,
                        Name = item.EquipmentName,
                        StateInt = item.EquipmentState,
                        EquipmentTypeID = item.EquipmentType.EquipmentTypeID,
                        EquipmentTypeName = item.EquipmentType.EquipmentTypeName,
            		    Description = item.Description
                    }).ToList();
                }

                foreach (HierarchicalEquipment node in rootEquipments)
                {
                    // The message key is "EquipmentState" followed by the enum member name, so a
                    // StateInt whose member is named X looks up "EquipmentStateX".
                    node.State = Globals.Lang.GetMsg(string.Format("EquipmentState{0}", Enum.GetName(typeof(LorroTro.Enumerations.EquipmentState), node.StateInt)));
                    // This loop sets State and Excluded only on the root nodes.
                    if (ExcludedEquipmentIDs != null)
                    {
                        node.Excluded = ExcludedEquipmentIDs.Where(id => (id == node.ID)).Count() > 0;
                    }
                }
                this.TlvEquipment.Roots = rootEquipments;
                // ExpandAll goes through ChildrenGetter, so every level is opened before the saved
                // state is applied.
                this.TlvEquipment.ExpandAll();

                // Runs after the roots are set, so the restored layout applies to the freshly
                // loaded rows.
                RestoreState();
            }
            catch (Exception ex)
            {
                // Shows the inner exception's message when there is one, otherwise the outer
                // message.
                MessageBox.Show(ex.InnerException != null ? ex.InnerException.Message : ex.Message);
            }
        }

        /// <summary>
        /// Besides this control's captions, it sets the static FilterMenuBuilder labels, which are
        /// shared by every list view in the process.
        /// </summary>
        private void Translate()
        {
            this.GpbEquipmentTree.Text = Globals.Lang.GetMsg("CtlEquipmentSelectGpbEquipmentTree");
            this.LblSelectEquipmentGroup.Text = Globals.Lang.GetMsg("CtlEquipmentSelectLblSelectEquipmentGroup");

            this.OlvColName.Text = Globals.Lang.GetMsg("CtlEquipmentSelectOlvColName");
            this.OlvColState.Text = Globals.Lang.GetMsg("CtlEquipmentSelectOlvColState");
            this.OlvColEquipmentTypeName.Text = Globals.Lang.GetMsg("CtlEquipmentSelectOlvColEquipmentTypeName");
            this.OlvColDescription.Text = Globals.Lang.GetMsg("CtlEquipmentSelectOlvColDescription");

            BrightIdeasSoftware.FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
            BrightIdeasSoftware.FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
            BrightIdeasSoftware.FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
            BrightIdeasSoftware.FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");
            this.TlvEquipment.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");

        }

        /// <summary>
        /// Stores the tree's state bytes as comma-separated decimal text; the bytes {1,20,255}
        /// become "1,20,255". Errors are logged, not shown.
        /// </summary>
        private void SaveState()
        {
            try
            {
                byte[] states = this.TlvEquipment.SaveState();
                int iLen = states.Length;
                string[] valueList = new string[iLen];
                for (int i = 0; i < iLen; i++)
                {
                    valueList[i] = Convert.ToString(states[i]);
                }
                string paramName = CtlEquipmentSelect.CONTROL_PARAM_NAME;
                Globals.PluginParams.SetUserParam(paramName, string.Join(",", valueList));
            }
            catch (Exception ex)
            {
                string errorMsg = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
                string msg = "Error during save state of view module CTLEQUIPMENTSELECT_STATE : " + errorMsg;
                Globals.LogSystem.WriteLog(msg, true);
            }
        }

        private void RestoreState()
        {
            try
            {
                // ToUpper leaves the all-uppercase key unchanged, so it matches the key that
                // SaveState writes.
                string paramName = CtlEquipmentSelect.CONTROL_PARAM_NAME.ToUpper();
                string paramValue = Globals.PluginParams.GetUserParam(paramName);
                if (paramValue != null)
                {

                    // Reverses SaveState. Byte.Parse throws on an entry that is not a number from
                    // 0 to 255, and the catch below logs that.
                    string[] valueList = paramValue.Split(',');
                    int iLen = valueList.Count();
                    byte[] states = new byte[iLen];
                    for (int i = 0; i < iLen; i++)
                    {
                        states[i] = Byte.Parse(valueList[i]);
                    }
                    this.TlvEquipment.RestoreState(states);
                    // Rebuilt after RestoreState so the restored column settings show in the
                    // header.
                    this.TlvEquipment.RebuildColumns();
                }
            }
            catch (Exception ex)
            {
                string errorMsg = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
                string msg = "Error during restore state of view module CTLEQUIPMENTSELECT_STATE : " + errorMsg;
                Globals.LogSystem.WriteLog(msg, true);
            }
        }

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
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
            this.ImlPicture = new System.Windows.Forms.ImageList(this.components);
            this.OlvColPicture = new BrightIdeasSoftware.OLVColumn();
            this.GpbEquipmentTree = new System.Windows.Forms.GroupBox();
            this.LblSelectEquipmentGroup = new System.Windows.Forms.Label();
            this.CmbSelectEquipmentGroup = new System.Windows.Forms.ComboBox();
            this.TlvEquipment = new BrightIdeasSoftware.TreeListView();
            this.OlvColName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColState = new BrightIdeasSoftware.OLVColumn();
            this.OlvColEquipmentTypeName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColDescription = new BrightIdeasSoftware.OLVColumn();
            this.GpbEquipmentTree.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.TlvEquipment)).BeginInit();
            this.SuspendLayout();
            // 
            // ImlPicture
            // 
            this.ImlPicture.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.ImlPicture.ImageSize = new System.Drawing.Size(16, 16);
            this.ImlPicture.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // OlvColPicture
            // 
            this.OlvColPicture.AspectName = "Picture";
            this.OlvColPicture.DisplayIndex = 0;
            this.OlvColPicture.IsVisible = false;
            this.OlvColPicture.Text = "Picture";
            this.OlvColPicture.Width = 50;
            // 
            // GpbEquipmentTree
            // 
            this.GpbEquipmentTree.Controls.Add(this.LblSelectEquipmentGroup);
            this.GpbEquipmentTree.Controls.Add(this.CmbSelectEquipmentGroup);
            this.GpbEquipmentTree.Controls.Add(this.TlvEquipment);
            this.GpbEquipmentTree.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GpbEquipmentTree.Location = new System.Drawing.Point(0, 0);
            this.GpbEquipmentTree.Name = "GpbEquipmentTree";
            this.GpbEquipmentTree.Size = new System.Drawing.Size(640, 500);
            this.GpbEquipmentTree.TabIndex = 0;
            this.GpbEquipmentTree.TabStop = false;
            this.GpbEquipmentTree.Text = "GpbEquipmentTree";
            // 
            // LblSelectEquipmentGroup
            // 
            this.LblSelectEquipmentGroup.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.LblSelectEquipmentGroup.AutoSize = true;
            this.LblSelectEquipmentGroup.Location = new System.Drawing.Point(6, 476);
            this.LblSelectEquipmentGroup.Name = "LblSelectEquipmentGroup";
            this.LblSelectEquipmentGroup.Size = new System.Drawing.Size(130, 13);
            this.LblSelectEquipmentGroup.TabIndex = 1;
            this.LblSelectEquipmentGroup.Text = "LblSelectEquipmentGroup";
            this.LblSelectEquipmentGroup.Visible = false;
            // 
            // CmbSelectEquipmentGroup
            // 
            this.CmbSelectEquipmentGroup.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.CmbSelectEquipmentGroup.FormattingEnabled = true;
            this.CmbSelectEquipmentGroup.Location = new System.Drawing.Point(180, 473);
            this.CmbSelectEquipmentGroup.Name = "CmbSelectEquipmentGroup";
            this.CmbSelectEquipmentGroup.Size = new System.Drawing.Size(150, 21);
            this.CmbSelectEquipmentGroup.TabIndex = 8;
            this.CmbSelectEquipmentGroup.Visible = false;
            this.CmbSelectEquipmentGroup.SelectedIndexChanged += new System.EventHandler(this.CmbSelectEquipmentGroup_SelectedIndexChanged);
            // 
            // TlvEquipment
            // 
            this.TlvEquipment.AllColumns.Add(this.OlvColName);
            this.TlvEquipment.AllColumns.Add(this.OlvColState);
            this.TlvEquipment.AllColumns.Add(this.OlvColEquipmentTypeName);
            this.TlvEquipment.AllColumns.Add(this.OlvColDescription);
            this.TlvEquipment.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TlvEquipment.CellEditUseWholeCell = false;
            this.TlvEquipment.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColName,
            this.OlvColState,
            this.OlvColEquipmentTypeName,
            this.OlvColDescription});
            this.TlvEquipment.FullRowSelect = true;            
            this.TlvEquipment.Location = new System.Drawing.Point(6, 19);
            this.TlvEquipment.Name = "TlvEquipment";
            this.TlvEquipment.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.ModelDialog;
            this.TlvEquipment.ShowGroups = false;
            this.TlvEquipment.Size = new System.Drawing.Size(628, 448);
            this.TlvEquipment.TabIndex = 0;
            this.TlvEquipment.UseCompatibleStateImageBehavior = false;
            this.TlvEquipment.View = System.Windows.Forms.View.Details;
            this.TlvEquipment.VirtualMode = true;
            this.TlvEquipment.SelectionChanged += new System.EventHandler(this.TlvEquipment_SelectionChanged);
            this.TlvEquipment.Leave += new System.EventHandler(this.CtlEquipmentSelect_Leave);
            // 
            // OlvColName
            // 
            this.OlvColName.AspectName = "Name";
            this.OlvColName.Text = "Name";
            this.OlvColName.Width = 150;
            // 
            // OlvColState
            // 
            this.OlvColState.AspectName = "State";
            this.OlvColState.Text = "State";
            this.OlvColState.Width = 100;
            // 
            // OlvColEquipmentTypeName
            // 
            this.OlvColEquipmentTypeName.AspectName = "EquipmentTypeName";
            this.OlvColEquipmentTypeName.Text = "EquipmentTypeName";
            this.OlvColEquipmentTypeName.Width = 150;
            // 
            // OlvColDescription
            // 
            this.OlvColDescription.AspectName = "Description";
            this.OlvColDescription.Text = "Description";
            this.OlvColDescription.Width = 200;
            // 
            // CtlEquipmentSelect
            // 
            this.Controls.Add(this.GpbEquipmentTree);
            this.Name = "CtlEquipmentSelect";
            this.Size = new System.Drawing.Size(640, 500);
            this.Load += new System.EventHandler(this.CtlEquipmentSelect_Load);
            this.Leave += new System.EventHandler(this.CtlEquipmentSelect_Leave);
            this.GpbEquipmentTree.ResumeLayout(false);
            this.GpbEquipmentTree.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.TlvEquipment)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

    }
}
