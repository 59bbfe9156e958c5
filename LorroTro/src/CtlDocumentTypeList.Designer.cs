namespace LorroTro
{
    partial class CtlDocumentTypeList
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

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
            this.OlvDocumentType = new BrightIdeasSoftware.ObjectListView();
            this.OlvColName = ((BrightIdeasSoftware.OLVColumn)(new BrightIdeasSoftware.OLVColumn()));
            this.OlvColFilter = new BrightIdeasSoftware.OLVColumn();
            this.CmsDocumentType = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.MnuDocumentTypeAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuDocumentTypeModify = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuDocumentTypeDelete = new System.Windows.Forms.ToolStripMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.OlvDocumentType)).BeginInit();
            this.CmsDocumentType.SuspendLayout();
            this.SuspendLayout();
            // 
            // OlvDocumentType
            // 
            this.OlvDocumentType.AllColumns.Add(this.OlvColName);
            this.OlvDocumentType.AllColumns.Add(this.OlvColFilter);
            this.OlvDocumentType.CellEditUseWholeCell = false;
            this.OlvDocumentType.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColName,
            this.OlvColFilter});
            this.OlvDocumentType.ContextMenuStrip = this.CmsDocumentType;
            this.OlvDocumentType.Cursor = System.Windows.Forms.Cursors.Default;
            this.OlvDocumentType.Dock = System.Windows.Forms.DockStyle.Fill;
            this.OlvDocumentType.FullRowSelect = true;
            this.OlvDocumentType.Location = new System.Drawing.Point(0, 0);
            this.OlvDocumentType.Name = "OlvDocumentType";
            this.OlvDocumentType.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.ModelDialog;
            this.OlvDocumentType.ShowGroups = false;
            this.OlvDocumentType.ShowImagesOnSubItems = true;
            this.OlvDocumentType.Size = new System.Drawing.Size(860, 500);
            this.OlvDocumentType.TabIndex = 0;
            this.OlvDocumentType.UseCompatibleStateImageBehavior = false;
            this.OlvDocumentType.View = System.Windows.Forms.View.Details;
            this.OlvDocumentType.DoubleClick += new System.EventHandler(this.OlvDocumentType_DoubleClick);
            this.OlvDocumentType.Leave += new System.EventHandler(this.CtlDocumentTypeList_Leave);
            // 
            // OlvColName
            // 
            this.OlvColName.AspectName = "Name";
            this.OlvColName.Text = "Name";
            this.OlvColName.UseInitialLetterForGroup = true;
            this.OlvColName.Width = 200;
            // 
            // OlvColFilter
            // 
            this.OlvColFilter.AspectName = "Filter";
            this.OlvColFilter.Text = "Filter";
            this.OlvColFilter.UseInitialLetterForGroup = true;
            this.OlvColFilter.Width = 200;
            // 
            // CmsDocumentType
            // 
            this.CmsDocumentType.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MnuDocumentTypeAdd,
            this.MnuDocumentTypeModify,
            this.MnuDocumentTypeDelete});
            this.CmsDocumentType.Name = "CmsUserUserRole";
            this.CmsDocumentType.Size = new System.Drawing.Size(113, 70);
            this.CmsDocumentType.Opening += new System.ComponentModel.CancelEventHandler(this.CmsDocumentType_Opening);
            // 
            // MnuDocumentTypeAdd
            // 
            this.MnuDocumentTypeAdd.Name = "MnuDocumentTypeAdd";
            this.MnuDocumentTypeAdd.Size = new System.Drawing.Size(112, 22);
            this.MnuDocumentTypeAdd.Text = "Add";
            this.MnuDocumentTypeAdd.Click += new System.EventHandler(this.MnuDocumentTypeAdd_Click);
            // 
            // MnuDocumentTypeModify
            // 
            this.MnuDocumentTypeModify.Name = "MnuDocumentTypeModify";
            this.MnuDocumentTypeModify.Size = new System.Drawing.Size(112, 22);
            this.MnuDocumentTypeModify.Text = "Modify";
            this.MnuDocumentTypeModify.Click += new System.EventHandler(this.MnuDocumentTypeModify_Click);
            // 
            // MnuDocumentTypeDelete
            // 
            this.MnuDocumentTypeDelete.Name = "MnuDocumentTypeDelete";
            this.MnuDocumentTypeDelete.Size = new System.Drawing.Size(112, 22);
            this.MnuDocumentTypeDelete.Text = "Delete";
            this.MnuDocumentTypeDelete.Click += new System.EventHandler(this.MnuDocumentTypeDelete_Click);
            // 
            // CtlDocumentTypeList
            // 
            this.Controls.Add(this.OlvDocumentType);
            this.Name = "CtlDocumentTypeList";
            this.Size = new System.Drawing.Size(860, 500);
            this.Load += new System.EventHandler(this.CtlDocumentTypeList_Load);
            this.Leave += new System.EventHandler(this.CtlDocumentTypeList_Leave);
            ((System.ComponentModel.ISupportInitialize)(this.OlvDocumentType)).EndInit();
            this.CmsDocumentType.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private BrightIdeasSoftware.ObjectListView OlvDocumentType;
        private BrightIdeasSoftware.OLVColumn OlvColName;
        private BrightIdeasSoftware.OLVColumn OlvColFilter;
        private System.Windows.Forms.ContextMenuStrip CmsDocumentType;
        private System.Windows.Forms.ToolStripMenuItem MnuDocumentTypeAdd;
        private System.Windows.Forms.ToolStripMenuItem MnuDocumentTypeModify;
        private System.Windows.Forms.ToolStripMenuItem MnuDocumentTypeDelete;
    }
}
