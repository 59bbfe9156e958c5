using System.Windows.Forms;

namespace LorroTro
{
    partial class CtlEquipmentTree
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private BrightIdeasSoftware.OLVColumn OlvColPicture;
        private System.Windows.Forms.ImageList ImlPicture;
        private ComboBox CmbSelectEquipmentGroup;
        private Label LblSelectEquipmentGroup;
        private BrightIdeasSoftware.TreeListView TlvEquipment;
        private BrightIdeasSoftware.OLVColumn OlvColName;
        private BrightIdeasSoftware.OLVColumn OlvColState;
        private BrightIdeasSoftware.OLVColumn OlvColEquipmentTypeName;
        private GroupBox GpbEquipmentTree;
        private BrightIdeasSoftware.OLVColumn OlvColDescription;
        private ContextMenuStrip CmsEquipmentTree;
        private ToolStripMenuItem MnuEquipmentAdd;
        private ToolStripMenuItem MnuEquipmentModify;
        private ToolStripMenuItem MnuEquipmentDelete;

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

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.ImlPicture = new System.Windows.Forms.ImageList(this.components);
            this.OlvColPicture = new BrightIdeasSoftware.OLVColumn();
            this.GpbEquipmentTree = new System.Windows.Forms.GroupBox();
            this.CmbSelectEquipmentGroup = new System.Windows.Forms.ComboBox();
            this.LblSelectEquipmentGroup = new System.Windows.Forms.Label();
            this.TlvEquipment = new BrightIdeasSoftware.TreeListView();
            this.OlvColName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColState = new BrightIdeasSoftware.OLVColumn();
            this.OlvColEquipmentTypeName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColDescription = new BrightIdeasSoftware.OLVColumn();
            this.CmsEquipmentTree = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.MnuEquipmentAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuEquipmentModify = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuEquipmentDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.GpbEquipmentTree.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.TlvEquipment)).BeginInit();
            this.CmsEquipmentTree.SuspendLayout();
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
            this.GpbEquipmentTree.Controls.Add(this.CmbSelectEquipmentGroup);
            this.GpbEquipmentTree.Controls.Add(this.LblSelectEquipmentGroup);
            this.GpbEquipmentTree.Controls.Add(this.TlvEquipment);
            this.GpbEquipmentTree.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GpbEquipmentTree.Location = new System.Drawing.Point(0, 0);
            this.GpbEquipmentTree.Name = "GpbEquipmentTree";
            this.GpbEquipmentTree.Size = new System.Drawing.Size(860, 500);
            this.GpbEquipmentTree.TabIndex = 0;
            this.GpbEquipmentTree.TabStop = false;
            this.GpbEquipmentTree.Text = "GpbEquipmentTree";
            // 
            // CmbSelectEquipmentGroup
            // 
            this.CmbSelectEquipmentGroup.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.CmbSelectEquipmentGroup.FormattingEnabled = true;
            this.CmbSelectEquipmentGroup.Location = new System.Drawing.Point(167, 473);
            this.CmbSelectEquipmentGroup.Name = "CmbSelectEquipmentGroup";
            this.CmbSelectEquipmentGroup.Size = new System.Drawing.Size(150, 21);
            this.CmbSelectEquipmentGroup.TabIndex = 8;
            this.CmbSelectEquipmentGroup.SelectedIndexChanged += new System.EventHandler(this.CmbSelectEquipmentGroup_SelectedIndexChanged);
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
            this.TlvEquipment.ContextMenuStrip = this.CmsEquipmentTree;
            this.TlvEquipment.Cursor = System.Windows.Forms.Cursors.Default;
            this.TlvEquipment.FullRowSelect = true;
            this.TlvEquipment.Location = new System.Drawing.Point(6, 19);
            this.TlvEquipment.Name = "TlvEquipment";
            this.TlvEquipment.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.Submenu;
            this.TlvEquipment.ShowGroups = false;
            this.TlvEquipment.Size = new System.Drawing.Size(848, 448);
            this.TlvEquipment.TabIndex = 0;
            this.TlvEquipment.UseCompatibleStateImageBehavior = false;
            this.TlvEquipment.View = System.Windows.Forms.View.Details;
            this.TlvEquipment.VirtualMode = true;
            this.TlvEquipment.SelectedIndexChanged += new System.EventHandler(this.TlvMaintenanceCategory_SelectedIndexChanged);
            this.TlvEquipment.DoubleClick += new System.EventHandler(this.TlvEquipment_DoubleClick);
            this.TlvEquipment.Leave += new System.EventHandler(this.CtlEquipmentTree_Leave);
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
            // CmsEquipmentTree
            // 
            this.CmsEquipmentTree.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MnuEquipmentAdd,
            this.MnuEquipmentModify,
            this.MnuEquipmentDelete});
            this.CmsEquipmentTree.Name = "CmsUserUserRole";
            this.CmsEquipmentTree.Size = new System.Drawing.Size(113, 70);
            this.CmsEquipmentTree.Opening += new System.ComponentModel.CancelEventHandler(this.CmsEquipmentTree_Opening);
            // 
            // MnuEquipmentAdd
            // 
            this.MnuEquipmentAdd.Name = "MnuEquipmentAdd";
            this.MnuEquipmentAdd.Size = new System.Drawing.Size(112, 22);
            this.MnuEquipmentAdd.Text = "Add";
            this.MnuEquipmentAdd.Click += new System.EventHandler(this.MnuEquipmentAdd_Click);
            // 
            // MnuEquipmentModify
            // 
            this.MnuEquipmentModify.Name = "MnuEquipmentModify";
            this.MnuEquipmentModify.Size = new System.Drawing.Size(112, 22);
            this.MnuEquipmentModify.Text = "Modify";
            this.MnuEquipmentModify.Click += new System.EventHandler(this.MnuEquipmentModify_Click);
            // 
            // MnuEquipmentDelete
            // 
            this.MnuEquipmentDelete.Name = "MnuEquipmentDelete";
            this.MnuEquipmentDelete.Size = new System.Drawing.Size(112, 22);
            this.MnuEquipmentDelete.Text = "Delete";
            this.MnuEquipmentDelete.Click += new System.EventHandler(this.MnuEquipmentDelete_Click);
            // 
            // CtlEquipmentTree
            // 
            this.Controls.Add(this.GpbEquipmentTree);
            this.Name = "CtlEquipmentTree";
            this.Size = new System.Drawing.Size(860, 500);
            this.Load += new System.EventHandler(this.CtlEquipmentTree_Load);
            this.Leave += new System.EventHandler(this.CtlEquipmentTree_Leave);
            this.GpbEquipmentTree.ResumeLayout(false);
            this.GpbEquipmentTree.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.TlvEquipment)).EndInit();
            this.CmsEquipmentTree.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion
    }
}
