namespace LorroTro
{
    partial class CtlEquipmentGroupTree
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Column of the olv control.
        /// </summary>
        private BrightIdeasSoftware.OLVColumn OlvColPicture;

        /// <summary>
        /// Tree list view control.
        /// </summary>
        private BrightIdeasSoftware.TreeListView TlvEquipmentGroupTree;

        /// <summary>
        /// Column of the olv control.
        /// </summary>
        private BrightIdeasSoftware.OLVColumn OlvColName;

        /// <summary>
        /// Column of the olv control.
        /// </summary>
        private BrightIdeasSoftware.OLVColumn OlvColIndex;

        /// <summary>
        /// Group box control.
        /// </summary>
        private System.Windows.Forms.GroupBox GpbEquipmentGroupTree;

        /// <summary>
        /// Column of the olv control.
        /// </summary>
        private BrightIdeasSoftware.OLVColumn OlvColDesignation;

        /// <summary>
        /// Context menu strip control.
        /// </summary>
        private System.Windows.Forms.ContextMenuStrip CmsEquipmentGroup;

        /// <summary>
        /// Menu strip item control.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem MnuEquipmentGroupCategoryAdd;

        /// <summary>
        /// Menu strip item control.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem MnuEquipmentGroupCategoryModify;

        /// <summary>
        /// Menu strip item control.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem MnuEquipmentGroupCategoryDelete;

        /// <summary>
        /// Menu strip item control.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem MnuEquipmentGroupCategoryClone;

        /// <summary>
        /// Column of the olv control. 
        /// </summary>
        private BrightIdeasSoftware.OLVColumn OlvColCause;

        /// <summary>
        /// Column of the olv control. 
        /// </summary>
        private BrightIdeasSoftware.OLVColumn OlvColColor;

        /// <summary>
        /// Column of the olv control. 
        /// </summary>
        private BrightIdeasSoftware.OLVColumn OlvColOperatorAccess;

        #region Vom Designer generierter Code

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">
        /// True if managed resources should be disposed; otherwise, false. 
        /// </param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// Initialize the component. 
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.OlvColPicture = new BrightIdeasSoftware.OLVColumn();
            this.GpbEquipmentGroupTree = new System.Windows.Forms.GroupBox();
            this.TlvEquipmentGroupTree = new BrightIdeasSoftware.TreeListView();
            this.OlvColDesignation = new BrightIdeasSoftware.OLVColumn();
            this.OlvColIndex = new BrightIdeasSoftware.OLVColumn();
            this.OlvColName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColCause = new BrightIdeasSoftware.OLVColumn();
            this.OlvColColor = new BrightIdeasSoftware.OLVColumn();
            this.OlvColOperatorAccess = new BrightIdeasSoftware.OLVColumn();
            this.CmsEquipmentGroup = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.MnuEquipmentGroupCategoryAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuEquipmentGroupCategoryModify = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuEquipmentGroupCategoryDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuEquipmentGroupCategoryClone = new System.Windows.Forms.ToolStripMenuItem();
            this.GpbEquipmentGroupTree.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.TlvEquipmentGroupTree)).BeginInit();
            this.CmsEquipmentGroup.SuspendLayout();
            this.SuspendLayout();
            // 
            // OlvColPicture
            // 
            this.OlvColPicture.AspectName = "Picture";
            this.OlvColPicture.DisplayIndex = 0;
            this.OlvColPicture.IsVisible = false;
            this.OlvColPicture.Text = "Picture";
            this.OlvColPicture.Width = 50;
            // 
            // GpbEquipmentGroupTree
            // 
            this.GpbEquipmentGroupTree.Controls.Add(this.TlvEquipmentGroupTree);
            this.GpbEquipmentGroupTree.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GpbEquipmentGroupTree.Location = new System.Drawing.Point(0, 0);
            this.GpbEquipmentGroupTree.Name = "GpbEquipmentGroupTree";
            this.GpbEquipmentGroupTree.Size = new System.Drawing.Size(860, 500);
            this.GpbEquipmentGroupTree.TabIndex = 0;
            this.GpbEquipmentGroupTree.TabStop = false;
            this.GpbEquipmentGroupTree.Text = "GpbEquipmentGroupTree";
            // 
            // TlvEquipmentGroupTree
            // 
            this.TlvEquipmentGroupTree.AllColumns.AddRange(new BrightIdeasSoftware.OLVColumn[] {
            this.OlvColDesignation,
            this.OlvColIndex,
            this.OlvColName,
            this.OlvColCause,
            this.OlvColColor,
            this.OlvColOperatorAccess});
            this.TlvEquipmentGroupTree.CellEditUseWholeCell = false;
            this.TlvEquipmentGroupTree.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColDesignation,
            this.OlvColIndex,
            this.OlvColName,
            this.OlvColCause,
            this.OlvColOperatorAccess});
            this.TlvEquipmentGroupTree.ContextMenuStrip = this.CmsEquipmentGroup;
            this.TlvEquipmentGroupTree.Cursor = System.Windows.Forms.Cursors.Default;
            this.TlvEquipmentGroupTree.Dock = System.Windows.Forms.DockStyle.Fill;
            this.TlvEquipmentGroupTree.FullRowSelect = true;
            this.TlvEquipmentGroupTree.Location = new System.Drawing.Point(3, 16);
            this.TlvEquipmentGroupTree.Name = "TlvEquipmentGroupTree";
            this.TlvEquipmentGroupTree.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.ModelDialog;
            this.TlvEquipmentGroupTree.ShowGroups = false;
            this.TlvEquipmentGroupTree.Size = new System.Drawing.Size(854, 481);
            this.TlvEquipmentGroupTree.TabIndex = 0;
            this.TlvEquipmentGroupTree.UseCellFormatEvents = true;
            this.TlvEquipmentGroupTree.UseCompatibleStateImageBehavior = false;
            this.TlvEquipmentGroupTree.View = System.Windows.Forms.View.Details;
            this.TlvEquipmentGroupTree.VirtualMode = true;
            this.TlvEquipmentGroupTree.FormatCell += new System.EventHandler<BrightIdeasSoftware.FormatCellEventArgs>(this.TlvEquipmentGroupTree_FormatCell);
            this.TlvEquipmentGroupTree.FormatRow += new System.EventHandler<BrightIdeasSoftware.FormatRowEventArgs>(this.TlvEquipmentGroupTree_FormatRow);
            this.TlvEquipmentGroupTree.SelectedIndexChanged += new System.EventHandler(this.TlvEquipmentGroupTree_SelectedIndexChanged);
            this.TlvEquipmentGroupTree.DoubleClick += new System.EventHandler(this.TlvEquipmentGroupTree_DoubleClick);
            this.TlvEquipmentGroupTree.Leave += new System.EventHandler(this.CtlEquipmentGroupTree_Leave);
            // 
            // OlvColDesignation
            // 
            this.OlvColDesignation.AspectName = "Designation";
            this.OlvColDesignation.Text = "Designation";
            this.OlvColDesignation.Width = 211;
            // 
            // OlvColIndex
            // 
            this.OlvColIndex.AspectName = "Index";
            this.OlvColIndex.Text = "Index";
            this.OlvColIndex.Width = 86;
            // 
            // OlvColName
            // 
            this.OlvColName.AspectName = "Name";
            this.OlvColName.Text = "Name";
            this.OlvColName.Width = 200;
            // 
            // OlvColCause
            // 
            this.OlvColCause.AspectName = "Cause";
            this.OlvColCause.Text = "Cause";
            // 
            // OlvColColor
            // 
            this.OlvColColor.AspectName = "Color";
            this.OlvColColor.DisplayIndex = 4;
            this.OlvColColor.IsVisible = false;
            this.OlvColColor.Text = "Color";
            // 
            // OlvColOperatorAccess
            // 
            this.OlvColOperatorAccess.AspectName = "OperatorAccess";
            this.OlvColOperatorAccess.CheckBoxes = true;
            this.OlvColOperatorAccess.IsEditable = false;
            this.OlvColOperatorAccess.Text = "OperatorAccess";
            this.OlvColOperatorAccess.TriStateCheckBoxes = true;
            // 
            // CmsEquipmentGroup
            // 
            this.CmsEquipmentGroup.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MnuEquipmentGroupCategoryAdd,
            this.MnuEquipmentGroupCategoryModify,
            this.MnuEquipmentGroupCategoryDelete,
            this.MnuEquipmentGroupCategoryClone});
            this.CmsEquipmentGroup.Name = "CmsUserUserRole";
            this.CmsEquipmentGroup.Size = new System.Drawing.Size(113, 92);
            this.CmsEquipmentGroup.Opening += new System.ComponentModel.CancelEventHandler(this.CmsEquipmentGroup_Opening);
            // 
            // MnuEquipmentGroupCategoryAdd
            // 
            this.MnuEquipmentGroupCategoryAdd.Name = "MnuEquipmentGroupCategoryAdd";
            this.MnuEquipmentGroupCategoryAdd.Size = new System.Drawing.Size(112, 22);
            this.MnuEquipmentGroupCategoryAdd.Text = "Add";
            this.MnuEquipmentGroupCategoryAdd.Click += new System.EventHandler(this.MnuEquipmentGroupCategoryAdd_Click);
            // 
            // MnuEquipmentGroupCategoryModify
            // 
            this.MnuEquipmentGroupCategoryModify.Name = "MnuEquipmentGroupCategoryModify";
            this.MnuEquipmentGroupCategoryModify.Size = new System.Drawing.Size(112, 22);
            this.MnuEquipmentGroupCategoryModify.Text = "Modify";
            this.MnuEquipmentGroupCategoryModify.Click += new System.EventHandler(this.MnuEquipmentGroupCategoryModify_Click);
            // 
            // MnuEquipmentGroupCategoryDelete
            // 
            this.MnuEquipmentGroupCategoryDelete.Name = "MnuEquipmentGroupCategoryDelete";
            this.MnuEquipmentGroupCategoryDelete.Size = new System.Drawing.Size(112, 22);
            this.MnuEquipmentGroupCategoryDelete.Text = "Delete";
            this.MnuEquipmentGroupCategoryDelete.Click += new System.EventHandler(this.MnuEquipmentGroupCategoryDelete_Click);
            // 
            // MnuEquipmentGroupCategoryClone
            // 
            this.MnuEquipmentGroupCategoryClone.Name = "MnuEquipmentGroupCategoryClone";
            this.MnuEquipmentGroupCategoryClone.Size = new System.Drawing.Size(112, 22);
            this.MnuEquipmentGroupCategoryClone.Text = "Clone";
            this.MnuEquipmentGroupCategoryClone.Click += new System.EventHandler(this.MnuEquipmentGroupCategoryClone_Click);
            // 
            // CtlEquipmentGroupTree
            // 
            this.Controls.Add(this.GpbEquipmentGroupTree);
            this.Name = "CtlEquipmentGroupTree";
            this.Size = new System.Drawing.Size(860, 500);
            this.Load += new System.EventHandler(this.CtlEquipmentGroupCategoryTree_Load);
            this.Leave += new System.EventHandler(this.CtlEquipmentGroupTree_Leave);
            this.GpbEquipmentGroupTree.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.TlvEquipmentGroupTree)).EndInit();
            this.CmsEquipmentGroup.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
    }
}
