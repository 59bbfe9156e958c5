namespace LorroTro
{
    partial class CtlDepartmentList
    {
        private System.ComponentModel.IContainer components = null;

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
            this.OlvDepartment = new BrightIdeasSoftware.ObjectListView();
            this.OlvColDepartmentName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColDescription = new BrightIdeasSoftware.OLVColumn();
            this.CmsDepartment = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.MnuDepartmentAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuDepartmentModify = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuDepartmentDelete = new System.Windows.Forms.ToolStripMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.OlvDepartment)).BeginInit();
            this.CmsDepartment.SuspendLayout();
            this.SuspendLayout();
            // 
            // OlvDepartment
            // 
            this.OlvDepartment.AllColumns.Add(this.OlvColDepartmentName);
            this.OlvDepartment.AllColumns.Add(this.OlvColDescription);
            this.OlvDepartment.CellEditUseWholeCell = false;
            this.OlvDepartment.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColDepartmentName,
            this.OlvColDescription});
            this.OlvDepartment.ContextMenuStrip = this.CmsDepartment;
            this.OlvDepartment.Cursor = System.Windows.Forms.Cursors.Default;
            this.OlvDepartment.Dock = System.Windows.Forms.DockStyle.Fill;
            this.OlvDepartment.FullRowSelect = true;
            this.OlvDepartment.Location = new System.Drawing.Point(0, 0);
            this.OlvDepartment.Name = "OlvDepartment";
            this.OlvDepartment.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.ModelDialog;
            this.OlvDepartment.ShowGroups = false;
            this.OlvDepartment.Size = new System.Drawing.Size(860, 500);
            this.OlvDepartment.SortGroupItemsByPrimaryColumn = false;
            this.OlvDepartment.TabIndex = 0;
            this.OlvDepartment.UseCompatibleStateImageBehavior = false;
            this.OlvDepartment.UseFilterIndicator = true;
            this.OlvDepartment.UseFiltering = true;
            this.OlvDepartment.View = System.Windows.Forms.View.Details;
            this.OlvDepartment.DoubleClick += new System.EventHandler(this.OlvDepartment_DoubleClick);
            this.OlvDepartment.Leave += new System.EventHandler(this.CtlDepartmentList_Leave);
            // 
            // OlvColDepartmentName
            // 
            this.OlvColDepartmentName.AspectName = "DepartmentName";
            this.OlvColDepartmentName.Groupable = false;
            this.OlvColDepartmentName.Text = "DepartmentName";
            this.OlvColDepartmentName.Width = 120;
            // 
            // OlvColDescription
            // 
            this.OlvColDescription.AspectName = "Description";
            this.OlvColDescription.FillsFreeSpace = true;
            this.OlvColDescription.Groupable = false;
            this.OlvColDescription.Text = "Description";
            this.OlvColDescription.Width = 150;
            // 
            // CmsDepartment
            // 
            this.CmsDepartment.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MnuDepartmentAdd,
            this.MnuDepartmentModify,
            this.MnuDepartmentDelete});
            this.CmsDepartment.Name = "CmsUserUserRole";
            this.CmsDepartment.Size = new System.Drawing.Size(113, 70);
            this.CmsDepartment.Opening += new System.ComponentModel.CancelEventHandler(this.CmsDepartment_Opening);
            // 
            // MnuDepartmentAdd
            // 
            this.MnuDepartmentAdd.Name = "MnuDepartmentAdd";
            this.MnuDepartmentAdd.Size = new System.Drawing.Size(112, 22);
            this.MnuDepartmentAdd.Text = "Add";
            this.MnuDepartmentAdd.Click += new System.EventHandler(this.MnuDepartmentAdd_Click);
            // 
            // MnuDepartmentModify
            // 
            this.MnuDepartmentModify.Name = "MnuDepartmentModify";
            this.MnuDepartmentModify.Size = new System.Drawing.Size(112, 22);
            this.MnuDepartmentModify.Text = "Modify";
            this.MnuDepartmentModify.Click += new System.EventHandler(this.MnuDepartmentModify_Click);
            // 
            // MnuDepartmentDelete
            // 
            this.MnuDepartmentDelete.Name = "MnuDepartmentDelete";
            this.MnuDepartmentDelete.Size = new System.Drawing.Size(112, 22);
            this.MnuDepartmentDelete.Text = "Delete";
            this.MnuDepartmentDelete.Click += new System.EventHandler(this.MnuDepartmentDelete_Click);
            // 
            // CtlDepartmentList
            // 
            this.Controls.Add(this.OlvDepartment);
            this.Name = "CtlDepartmentList";
            this.Size = new System.Drawing.Size(860, 500);
            this.Load += new System.EventHandler(this.CtlDepartmentList_Load);
            this.Leave += new System.EventHandler(this.CtlDepartmentList_Leave);
            ((System.ComponentModel.ISupportInitialize)(this.OlvDepartment)).EndInit();
            this.CmsDepartment.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion

        private BrightIdeasSoftware.ObjectListView OlvDepartment;
        private BrightIdeasSoftware.OLVColumn OlvColDepartmentName;
        private BrightIdeasSoftware.OLVColumn OlvColDescription;
        private System.Windows.Forms.ContextMenuStrip CmsDepartment;
        private System.Windows.Forms.ToolStripMenuItem MnuDepartmentAdd;
        private System.Windows.Forms.ToolStripMenuItem MnuDepartmentModify;
        private System.Windows.Forms.ToolStripMenuItem MnuDepartmentDelete;
    }
}
