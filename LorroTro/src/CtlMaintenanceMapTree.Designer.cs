namespace LorroTro
{
    partial class CtlMaintenanceMapTree
    {
        private System.ComponentModel.IContainer components = null;
        private BrightIdeasSoftware.OLVColumn OlvColPicture;
        private System.Windows.Forms.ImageList ImlPicture;
        private BrightIdeasSoftware.TreeListView TlvMaintenanceMap;
        private BrightIdeasSoftware.OLVColumn OlvColName;
        private BrightIdeasSoftware.OLVColumn OlvColInterval;
        private BrightIdeasSoftware.OLVColumn OlvColIntervalUnit;
        private System.Windows.Forms.GroupBox GpbMaintenanceMapTree;
        private BrightIdeasSoftware.OLVColumn OlvColDuration;
        private BrightIdeasSoftware.OLVColumn OlvColDescription;
        private BrightIdeasSoftware.OLVColumn OlvColPosition;
        private System.Windows.Forms.ContextMenuStrip CmsMaintenanceMapTree;
        private System.Windows.Forms.ToolStripMenuItem MnuItemAdd;
        private System.Windows.Forms.ToolStripMenuItem MnuItemModify;
        private System.Windows.Forms.ToolStripMenuItem MnuItemDelete;
        private System.Windows.Forms.ToolStripSeparator MnuSeparator1;
        private System.Windows.Forms.ToolStripMenuItem MnuMaintenanceMapGenerate;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.ImlPicture = new System.Windows.Forms.ImageList(this.components);
            this.OlvColPicture = new BrightIdeasSoftware.OLVColumn();
            this.GpbMaintenanceMapTree = new System.Windows.Forms.GroupBox();
            this.TlvMaintenanceMap = new BrightIdeasSoftware.TreeListView();
            this.OlvColName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColInterval = new BrightIdeasSoftware.OLVColumn();
            this.OlvColIntervalUnit = new BrightIdeasSoftware.OLVColumn();
            this.OlvColDuration = new BrightIdeasSoftware.OLVColumn();
            this.OlvColPosition = new BrightIdeasSoftware.OLVColumn();
            this.OlvColDescription = new BrightIdeasSoftware.OLVColumn();
            this.CmsMaintenanceMapTree = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.MnuItemAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuItemModify = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuItemDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.MnuMaintenanceMapGenerate = new System.Windows.Forms.ToolStripMenuItem();
            this.GpbMaintenanceMapTree.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.TlvMaintenanceMap)).BeginInit();
            this.CmsMaintenanceMapTree.SuspendLayout();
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
            // GpbMaintenanceMapTree
            // 
            this.GpbMaintenanceMapTree.Controls.Add(this.TlvMaintenanceMap);
            this.GpbMaintenanceMapTree.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GpbMaintenanceMapTree.Location = new System.Drawing.Point(0, 0);
            this.GpbMaintenanceMapTree.Name = "GpbMaintenanceMapTree";
            this.GpbMaintenanceMapTree.Size = new System.Drawing.Size(860, 500);
            this.GpbMaintenanceMapTree.TabIndex = 0;
            this.GpbMaintenanceMapTree.TabStop = false;
            this.GpbMaintenanceMapTree.Text = "GpbMaintenanceMapTree";
            // 
            // TlvMaintenanceMap
            // 
            this.TlvMaintenanceMap.AllColumns.Add(this.OlvColName);
            this.TlvMaintenanceMap.AllColumns.Add(this.OlvColInterval);
            this.TlvMaintenanceMap.AllColumns.Add(this.OlvColIntervalUnit);
            this.TlvMaintenanceMap.AllColumns.Add(this.OlvColDuration);
            this.TlvMaintenanceMap.AllColumns.Add(this.OlvColPosition);
            this.TlvMaintenanceMap.AllColumns.Add(this.OlvColDescription);
            this.TlvMaintenanceMap.CellEditUseWholeCell = false;
            this.TlvMaintenanceMap.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColName,
            this.OlvColInterval,
            this.OlvColIntervalUnit,
            this.OlvColDuration,
            this.OlvColPosition,
            this.OlvColDescription});
            this.TlvMaintenanceMap.ContextMenuStrip = this.CmsMaintenanceMapTree;
            this.TlvMaintenanceMap.Cursor = System.Windows.Forms.Cursors.Default;
            this.TlvMaintenanceMap.Dock = System.Windows.Forms.DockStyle.Fill;
            this.TlvMaintenanceMap.FullRowSelect = true;
            this.TlvMaintenanceMap.Location = new System.Drawing.Point(3, 16);
            this.TlvMaintenanceMap.Name = "TlvMaintenanceMap";
            this.TlvMaintenanceMap.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.ModelDialog;
            this.TlvMaintenanceMap.ShowGroups = false;
            this.TlvMaintenanceMap.Size = new System.Drawing.Size(854, 481);
            this.TlvMaintenanceMap.SmallImageList = this.ImlPicture;
            this.TlvMaintenanceMap.TabIndex = 0;
            this.TlvMaintenanceMap.UseCompatibleStateImageBehavior = false;
            this.TlvMaintenanceMap.View = System.Windows.Forms.View.Details;
            this.TlvMaintenanceMap.VirtualMode = true;
            this.TlvMaintenanceMap.DoubleClick += new System.EventHandler(this.TlvMaintenanceProcedure_DoubleClick);
            this.TlvMaintenanceMap.Leave += new System.EventHandler(this.CtlMaintenanceMapTree_Leave);
            // 
            // OlvColName
            // 
            this.OlvColName.AspectName = "Name";
            this.OlvColName.Text = "Name";
            this.OlvColName.Width = 200;
            // 
            // OlvColInterval
            // 
            this.OlvColInterval.AspectName = "Interval";
            this.OlvColInterval.Text = "Interval";
            this.OlvColInterval.Width = 80;
            // 
            // OlvColIntervalUnit
            // 
            this.OlvColIntervalUnit.AspectName = "EnumIntervalUnit";
            this.OlvColIntervalUnit.Text = "IntervalUnit";
            this.OlvColIntervalUnit.Width = 80;
            // 
            // OlvColDuration
            // 
            this.OlvColDuration.AspectName = "Duration";
            this.OlvColDuration.Text = "Duration";
            this.OlvColDuration.Width = 80;
            // 
            // OlvColPosition
            // 
            this.OlvColPosition.AspectName = "Position";
            this.OlvColPosition.Text = "Position";
            this.OlvColPosition.Width = 80;
            // 
            // OlvColDescription
            // 
            this.OlvColDescription.AspectName = "Description";
            this.OlvColDescription.FillsFreeSpace = true;
            this.OlvColDescription.Text = "Description";
            this.OlvColDescription.Width = 200;
            // 
            // CmsMaintenanceMapTree
            // 
            this.CmsMaintenanceMapTree.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MnuItemAdd,
            this.MnuItemModify,
            this.MnuItemDelete,
            this.MnuSeparator1,
            this.MnuMaintenanceMapGenerate});
            this.CmsMaintenanceMapTree.Name = "CmsUserUserRole";
            this.CmsMaintenanceMapTree.Size = new System.Drawing.Size(122, 98);
            this.CmsMaintenanceMapTree.Opening += new System.ComponentModel.CancelEventHandler(this.CmsMaintenanceMapTree_Opening);
            // 
            // MnuItemAdd
            // 
            this.MnuItemAdd.Name = "MnuItemAdd";
            this.MnuItemAdd.Size = new System.Drawing.Size(121, 22);
            this.MnuItemAdd.Text = "Add";
            this.MnuItemAdd.Click += new System.EventHandler(this.MnuItemAdd_Click);
            // 
            // MnuItemModify
            // 
            this.MnuItemModify.Name = "MnuItemModify";
            this.MnuItemModify.Size = new System.Drawing.Size(121, 22);
            this.MnuItemModify.Text = "Modify";
            this.MnuItemModify.Click += new System.EventHandler(this.MnuItemModify_Click);
            // 
            // MnuItemDelete
            // 
            this.MnuItemDelete.Name = "MnuItemDelete";
            this.MnuItemDelete.Size = new System.Drawing.Size(121, 22);
            this.MnuItemDelete.Text = "Delete";
            this.MnuItemDelete.Click += new System.EventHandler(this.MnuItemDelete_Click);
            // 
            // MnuSeparator1
            // 
            this.MnuSeparator1.Name = "MnuSeparator1";
            this.MnuSeparator1.Size = new System.Drawing.Size(118, 6);
            // 
            // MnuMaintenanceMapGenerate
            // 
            this.MnuMaintenanceMapGenerate.Name = "MnuMaintenanceMapGenerate";
            this.MnuMaintenanceMapGenerate.Size = new System.Drawing.Size(121, 22);
            this.MnuMaintenanceMapGenerate.Text = "Generate";
            this.MnuMaintenanceMapGenerate.Click += new System.EventHandler(this.MnuMaintenanceMapGenerate_Click);
            // 
            // CtlMaintenanceMapTree
            // 
            this.Controls.Add(this.GpbMaintenanceMapTree);
            this.Name = "CtlMaintenanceMapTree";
            this.Size = new System.Drawing.Size(860, 500);
            this.Load += new System.EventHandler(this.CtlMaintenanceProcedureTree_Load);
            this.Leave += new System.EventHandler(this.CtlMaintenanceMapTree_Leave);
            this.GpbMaintenanceMapTree.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.TlvMaintenanceMap)).EndInit();
            this.CmsMaintenanceMapTree.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
    }
}
