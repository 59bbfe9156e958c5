namespace LorroTro
{
	partial class CtlSupplierList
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

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.OlvSupplier = new BrightIdeasSoftware.ObjectListView();
			this.OlvColShortName = new BrightIdeasSoftware.OLVColumn();
			this.OlvColName = new BrightIdeasSoftware.OLVColumn();
			this.OlvColEmail = new BrightIdeasSoftware.OLVColumn();
			this.OlvColHomePage = new BrightIdeasSoftware.OLVColumn();
			this.CmsSupplier = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.MnuSupplierAdd = new System.Windows.Forms.ToolStripMenuItem();
			this.MnuSupplierModify = new System.Windows.Forms.ToolStripMenuItem();
			this.MnuSupplierDelete = new System.Windows.Forms.ToolStripMenuItem();
			this.ImlPicture = new System.Windows.Forms.ImageList(this.components);
			((System.ComponentModel.ISupportInitialize)(this.OlvSupplier)).BeginInit();
			this.CmsSupplier.SuspendLayout();
			this.SuspendLayout();
			// 
			// OlvSupplier
			// 
			this.OlvSupplier.AllColumns.Add(this.OlvColShortName);
			this.OlvSupplier.AllColumns.Add(this.OlvColName);
			this.OlvSupplier.AllColumns.Add(this.OlvColEmail);
			this.OlvSupplier.AllColumns.Add(this.OlvColHomePage);
			this.OlvSupplier.CellEditUseWholeCell = false;
			this.OlvSupplier.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
			this.OlvColShortName,
			this.OlvColName,
			this.OlvColEmail,
			this.OlvColHomePage});
			this.OlvSupplier.ContextMenuStrip = this.CmsSupplier;
			this.OlvSupplier.Cursor = System.Windows.Forms.Cursors.Default;
			this.OlvSupplier.Dock = System.Windows.Forms.DockStyle.Fill;
			this.OlvSupplier.FullRowSelect = true;
			this.OlvSupplier.Location = new System.Drawing.Point(0, 0);
			this.OlvSupplier.Name = "OlvSupplier";
			this.OlvSupplier.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.ModelDialog;
			this.OlvSupplier.ShowImagesOnSubItems = true;
			this.OlvSupplier.Size = new System.Drawing.Size(860, 500);
			this.OlvSupplier.SmallImageList = this.ImlPicture;
			this.OlvSupplier.TabIndex = 0;
			this.OlvSupplier.UseCompatibleStateImageBehavior = false;
			this.OlvSupplier.View = System.Windows.Forms.View.Details;
			this.OlvSupplier.BeforeSorting += new System.EventHandler<BrightIdeasSoftware.BeforeSortingEventArgs>(this.OlvSupplier_BeforeSorting);
			this.OlvSupplier.Leave += new System.EventHandler(this.CtlSupplierList_Leave);
			this.OlvSupplier.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.OlvTreeNodeType_MouseDoubleClick);
			// 
			// OlvColShortName
			// 
			this.OlvColShortName.AspectName = "ShortName";
			this.OlvColShortName.Text = "ShortName";
			this.OlvColShortName.Width = 120;
			// 
			// OlvColName
			// 
			this.OlvColName.AspectName = "Name";
			this.OlvColName.Groupable = false;
			this.OlvColName.Text = "Name";
			this.OlvColName.Width = 150;
			// 
			// OlvColEmail
			// 
			this.OlvColEmail.AspectName = "Email";
			this.OlvColEmail.Groupable = false;
			this.OlvColEmail.Text = "Email";
			this.OlvColEmail.Width = 200;
			// 
			// OlvColHomePage
			// 
			this.OlvColHomePage.AspectName = "HomePage";
			this.OlvColHomePage.Groupable = false;
			this.OlvColHomePage.Text = "HomePage";
			this.OlvColHomePage.Width = 200;
			// 
			// CmsSupplier
			// 
			this.CmsSupplier.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.MnuSupplierAdd,
			this.MnuSupplierModify,
			this.MnuSupplierDelete});
			this.CmsSupplier.Name = "CmsUserUserRole";
			this.CmsSupplier.Size = new System.Drawing.Size(113, 70);
			this.CmsSupplier.Opening += new System.ComponentModel.CancelEventHandler(this.CmsSupplier_Opening);
			// 
			// MnuSupplierAdd
			// 
			this.MnuSupplierAdd.Name = "MnuSupplierAdd";
			this.MnuSupplierAdd.Size = new System.Drawing.Size(112, 22);
			this.MnuSupplierAdd.Text = "Add";
			this.MnuSupplierAdd.Click += new System.EventHandler(this.MnuSupplierAdd_Click);
			// 
			// MnuSupplierModify
			// 
			this.MnuSupplierModify.Name = "MnuSupplierModify";
			this.MnuSupplierModify.Size = new System.Drawing.Size(112, 22);
			this.MnuSupplierModify.Text = "Modify";
			this.MnuSupplierModify.Click += new System.EventHandler(this.MnuSupplierModify_Click);
			// 
			// MnuSupplierDelete
			// 
			this.MnuSupplierDelete.Name = "MnuSupplierDelete";
			this.MnuSupplierDelete.Size = new System.Drawing.Size(112, 22);
			this.MnuSupplierDelete.Text = "Delete";
			this.MnuSupplierDelete.Click += new System.EventHandler(this.MnuSupplierDelete_Click);
			// 
			// ImlPicture
			// 
			this.ImlPicture.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
			this.ImlPicture.ImageSize = new System.Drawing.Size(16, 16);
			this.ImlPicture.TransparentColor = System.Drawing.Color.Transparent;
			// 
			// CtlSupplierList
			// 
			this.Controls.Add(this.OlvSupplier);
			this.Name = "CtlSupplierList";
			this.Size = new System.Drawing.Size(860, 500);
			this.Load += new System.EventHandler(this.CtlSupplierList_Load);
			this.Leave += new System.EventHandler(this.CtlSupplierList_Leave);
			((System.ComponentModel.ISupportInitialize)(this.OlvSupplier)).EndInit();
			this.CmsSupplier.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		private BrightIdeasSoftware.ObjectListView OlvSupplier;
		private BrightIdeasSoftware.OLVColumn OlvColName;
		private BrightIdeasSoftware.OLVColumn OlvColEmail;
		private BrightIdeasSoftware.OLVColumn OlvColHomePage;
		private System.Windows.Forms.ImageList ImlPicture;
		private BrightIdeasSoftware.OLVColumn OlvColShortName;
		private System.Windows.Forms.ContextMenuStrip CmsSupplier;
		private System.Windows.Forms.ToolStripMenuItem MnuSupplierAdd;
		private System.Windows.Forms.ToolStripMenuItem MnuSupplierModify;
		private System.Windows.Forms.ToolStripMenuItem MnuSupplierDelete;
	}
}
