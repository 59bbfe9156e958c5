namespace LorroTro
{
    partial class CtlTreeNodeTypeList
    {
        private System.ComponentModel.IContainer components;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.OlvTreeNodeType = new BrightIdeasSoftware.ObjectListView();
            this.OlvColTreeNodeType = new BrightIdeasSoftware.OLVColumn();
            this.OlvColTreeLevel = new BrightIdeasSoftware.OLVColumn();
            this.OlvColName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColDescription = new BrightIdeasSoftware.OLVColumn();
            this.OlvColComment = new BrightIdeasSoftware.OLVColumn();
            this.CmsTreeNodeType = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.MnuTreeNodeTypeAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuTreeNodeTypeModify = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuTreeNodeTypeDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.ImlPicture = new System.Windows.Forms.ImageList(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.OlvTreeNodeType)).BeginInit();
            this.CmsTreeNodeType.SuspendLayout();
            this.SuspendLayout();
            // 
            // OlvTreeNodeType
            // 
            this.OlvTreeNodeType.AllColumns.Add(this.OlvColTreeNodeType);
            this.OlvTreeNodeType.AllColumns.Add(this.OlvColTreeLevel);
            this.OlvTreeNodeType.AllColumns.Add(this.OlvColName);
            this.OlvTreeNodeType.AllColumns.Add(this.OlvColDescription);
            this.OlvTreeNodeType.AllColumns.Add(this.OlvColComment);
            this.OlvTreeNodeType.CellEditUseWholeCell = false;
            this.OlvTreeNodeType.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColTreeNodeType,
            this.OlvColTreeLevel,
            this.OlvColName,
            this.OlvColDescription,
            this.OlvColComment});
            this.OlvTreeNodeType.ContextMenuStrip = this.CmsTreeNodeType;
            this.OlvTreeNodeType.Cursor = System.Windows.Forms.Cursors.Default;
            this.OlvTreeNodeType.Dock = System.Windows.Forms.DockStyle.Fill;
            this.OlvTreeNodeType.FullRowSelect = true;
            this.OlvTreeNodeType.Location = new System.Drawing.Point(0, 0);
            this.OlvTreeNodeType.Name = "OlvTreeNodeType";
            this.OlvTreeNodeType.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.ModelDialog;
            this.OlvTreeNodeType.ShowImagesOnSubItems = true;
            this.OlvTreeNodeType.Size = new System.Drawing.Size(860, 500);
            this.OlvTreeNodeType.SmallImageList = this.ImlPicture;
            this.OlvTreeNodeType.TabIndex = 0;
            this.OlvTreeNodeType.UseCompatibleStateImageBehavior = false;
            this.OlvTreeNodeType.View = System.Windows.Forms.View.Details;
            this.OlvTreeNodeType.BeforeSorting += new System.EventHandler<BrightIdeasSoftware.BeforeSortingEventArgs>(this.OlvTreeNodeType_BeforeSorting);
            this.OlvTreeNodeType.Leave += new System.EventHandler(this.CtlTreeNodeTypeList_Leave);
            this.OlvTreeNodeType.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.OlvTreeNodeType_MouseDoubleClick);
            // 
            // OlvColTreeNodeType
            // 
            this.OlvColTreeNodeType.AspectName = "TreeNodeType";
            this.OlvColTreeNodeType.Text = "Type";
            this.OlvColTreeNodeType.Width = 120;
            // 
            // OlvColTreeLevel
            // 
            this.OlvColTreeLevel.AspectName = "TreeLevel";
            this.OlvColTreeLevel.Groupable = false;
            this.OlvColTreeLevel.Text = "TreeLevel";
            // 
            // OlvColName
            // 
            this.OlvColName.AspectName = "Name";
            this.OlvColName.Groupable = false;
            this.OlvColName.Text = "Name";
            this.OlvColName.Width = 150;
            // 
            // OlvColDescription
            // 
            this.OlvColDescription.AspectName = "Description";
            this.OlvColDescription.Groupable = false;
            this.OlvColDescription.Text = "Description";
            this.OlvColDescription.Width = 200;
            // 
            // OlvColComment
            // 
            this.OlvColComment.AspectName = "Comment";
            this.OlvColComment.Groupable = false;
            this.OlvColComment.Text = "Comment";
            this.OlvColComment.Width = 200;
            // 
            // CmsTreeNodeType
            // 
            this.CmsTreeNodeType.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MnuTreeNodeTypeAdd,
            this.MnuTreeNodeTypeModify,
            this.MnuTreeNodeTypeDelete});
            this.CmsTreeNodeType.Name = "CmsUserUserRole";
            this.CmsTreeNodeType.Size = new System.Drawing.Size(113, 70);
            this.CmsTreeNodeType.Opening += new System.ComponentModel.CancelEventHandler(this.CmsTreeNodeType_Opening);
            // 
            // MnuTreeNodeTypeAdd
            // 
            this.MnuTreeNodeTypeAdd.Name = "MnuTreeNodeTypeAdd";
            this.MnuTreeNodeTypeAdd.Size = new System.Drawing.Size(112, 22);
            this.MnuTreeNodeTypeAdd.Text = "Add";
            this.MnuTreeNodeTypeAdd.Click += new System.EventHandler(this.MnuTreeNodeTypeAdd_Click);
            // 
            // MnuTreeNodeTypeModify
            // 
            this.MnuTreeNodeTypeModify.Name = "MnuTreeNodeTypeModify";
            this.MnuTreeNodeTypeModify.Size = new System.Drawing.Size(112, 22);
            this.MnuTreeNodeTypeModify.Text = "Modify";
            this.MnuTreeNodeTypeModify.Click += new System.EventHandler(this.MnuTreeNodeTypeModify_Click);
            // 
            // MnuTreeNodeTypeDelete
            // 
            this.MnuTreeNodeTypeDelete.Name = "MnuTreeNodeTypeDelete";
            this.MnuTreeNodeTypeDelete.Size = new System.Drawing.Size(112, 22);
            this.MnuTreeNodeTypeDelete.Text = "Delete";
            this.MnuTreeNodeTypeDelete.Click += new System.EventHandler(this.MnuTreeNodeTypeDelete_Click);
            // 
            // ImlPicture
            // 
            this.ImlPicture.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.ImlPicture.ImageSize = new System.Drawing.Size(16, 16);
            this.ImlPicture.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // CtlTreeNodeTypeList
            // 
            this.Controls.Add(this.OlvTreeNodeType);
            this.Name = "CtlTreeNodeTypeList";
            this.Size = new System.Drawing.Size(860, 500);
            this.Load += new System.EventHandler(this.CtlTreeNodeTypeList_Load);
            this.Leave += new System.EventHandler(this.CtlTreeNodeTypeList_Leave);
            ((System.ComponentModel.ISupportInitialize)(this.OlvTreeNodeType)).EndInit();
            this.CmsTreeNodeType.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private BrightIdeasSoftware.ObjectListView OlvTreeNodeType;
        private BrightIdeasSoftware.OLVColumn OlvColName;
        private BrightIdeasSoftware.OLVColumn OlvColDescription;
        private BrightIdeasSoftware.OLVColumn OlvColComment;
        private BrightIdeasSoftware.OLVColumn OlvColTreeLevel;
        private System.Windows.Forms.ImageList ImlPicture;
        private BrightIdeasSoftware.OLVColumn OlvColTreeNodeType;
        private System.Windows.Forms.ContextMenuStrip CmsTreeNodeType;
        private System.Windows.Forms.ToolStripMenuItem MnuTreeNodeTypeAdd;
        private System.Windows.Forms.ToolStripMenuItem MnuTreeNodeTypeModify;
        private System.Windows.Forms.ToolStripMenuItem MnuTreeNodeTypeDelete;
    }
}
