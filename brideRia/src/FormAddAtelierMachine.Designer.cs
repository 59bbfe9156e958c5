namespace brideRia
{
	partial class FormAddAtelierMachine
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

		#region Windows Form Designer generated code

		/// <summary>
		/// Required method for Designer support.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormAddAtelierMachine));
			this.TlvAtelierMachine = new BrightIdeasSoftware.TreeListView();
			this.OlvColName = new BrightIdeasSoftware.OLVColumn();
			this.OlvColDetail = new BrightIdeasSoftware.OLVColumn();
			this.CmsRemove = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.removeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.ilImagesTreeView = new System.Windows.Forms.ImageList(this.components);
			this.BtnOk = new System.Windows.Forms.Button();
			this.BtnReset = new System.Windows.Forms.Button();
			this.BtnCancel = new System.Windows.Forms.Button();
			this.LblAvailableMachine = new System.Windows.Forms.Label();
			this.TlvAvailableMachine = new BrightIdeasSoftware.TreeListView();
			this.olvColumn1 = new BrightIdeasSoftware.OLVColumn();
			this.olvColumn2 = new BrightIdeasSoftware.OLVColumn();
			((System.ComponentModel.ISupportInitialize)(this.TlvAtelierMachine)).BeginInit();
			this.CmsRemove.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.TlvAvailableMachine)).BeginInit();
			this.SuspendLayout();
			// 
			// TlvAtelierMachine
			// 
			this.TlvAtelierMachine.AllColumns.Add(this.OlvColName);
			this.TlvAtelierMachine.AllColumns.Add(this.OlvColDetail);
			this.TlvAtelierMachine.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
			| System.Windows.Forms.AnchorStyles.Left)
			| System.Windows.Forms.AnchorStyles.Right)));
			this.TlvAtelierMachine.CellEditUseWholeCell = false;
			this.TlvAtelierMachine.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
			this.OlvColName,
			this.OlvColDetail});
			this.TlvAtelierMachine.ContextMenuStrip = this.CmsRemove;
			this.TlvAtelierMachine.FullRowSelect = true;
			this.TlvAtelierMachine.IsSimpleDragSource = true;
			this.TlvAtelierMachine.IsSimpleDropSink = true;
			this.TlvAtelierMachine.Location = new System.Drawing.Point(12, 12);
			this.TlvAtelierMachine.Name = "TlvAtelierMachine";
			this.TlvAtelierMachine.ShowGroups = false;
			this.TlvAtelierMachine.Size = new System.Drawing.Size(555, 384);
			this.TlvAtelierMachine.SmallImageList = this.ilImagesTreeView;
			this.TlvAtelierMachine.TabIndex = 0;
			this.TlvAtelierMachine.UseCompatibleStateImageBehavior = false;
			this.TlvAtelierMachine.View = System.Windows.Forms.View.Details;
			this.TlvAtelierMachine.VirtualMode = true;
			this.TlvAtelierMachine.ModelCanDrop += new System.EventHandler<BrightIdeasSoftware.ModelDropEventArgs>(this.HandleModelCanDrop);
			this.TlvAtelierMachine.ModelDropped += new System.EventHandler<BrightIdeasSoftware.ModelDropEventArgs>(this.HandleModelDropped);
			// 
			// OlvColName
			// 
			this.OlvColName.AspectName = "Name";
			this.OlvColName.Text = "Name";
			this.OlvColName.Width = 250;
			// 
			// OlvColDetail
			// 
			this.OlvColDetail.AspectName = "Detail";
			this.OlvColDetail.FillsFreeSpace = true;
			this.OlvColDetail.Text = "Detail";
			this.OlvColDetail.Width = 300;
			// 
			// CmsRemove
			// 
			this.CmsRemove.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.removeToolStripMenuItem});
			this.CmsRemove.Name = "contextMenuStrip1";
			this.CmsRemove.Size = new System.Drawing.Size(118, 26);
			// 
			// removeToolStripMenuItem
			// 
			this.removeToolStripMenuItem.Name = "removeToolStripMenuItem";
			this.removeToolStripMenuItem.Size = new System.Drawing.Size(117, 22);
			this.removeToolStripMenuItem.Text = "Remove";
			this.removeToolStripMenuItem.Click += new System.EventHandler(this.MnuRemove_Click);
			// 
			// ilImagesTreeView
			// 
			this.ilImagesTreeView.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ilImagesTreeView.ImageStream")));
			this.ilImagesTreeView.TransparentColor = System.Drawing.Color.Transparent;
			this.ilImagesTreeView.Images.SetKeyName(0, "usine.png");
			this.ilImagesTreeView.Images.SetKeyName(1, "serveur.jpeg");
			this.ilImagesTreeView.Images.SetKeyName(2, "atelier.png");
			this.ilImagesTreeView.Images.SetKeyName(3, "machine.bmp");
			this.ilImagesTreeView.Images.SetKeyName(4, "machine_not_petit.bmp");
			this.ilImagesTreeView.Images.SetKeyName(5, "groupevent.png");
			this.ilImagesTreeView.Images.SetKeyName(6, "ark.png");
			this.ilImagesTreeView.Images.SetKeyName(7, "home.png");
			this.ilImagesTreeView.Images.SetKeyName(8, "personal.png");
			this.ilImagesTreeView.Images.SetKeyName(9, "5days.png");
			this.ilImagesTreeView.Images.SetKeyName(10, "101.ico");
			this.ilImagesTreeView.Images.SetKeyName(11, "102.ico");
			this.ilImagesTreeView.Images.SetKeyName(12, "103.ico");
			this.ilImagesTreeView.Images.SetKeyName(13, "104.ico");
			// 
			// BtnOk
			// 
			this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.BtnOk.Location = new System.Drawing.Point(12, 568);
			this.BtnOk.Name = "BtnOk";
			this.BtnOk.Size = new System.Drawing.Size(75, 23);
			this.BtnOk.TabIndex = 1;
			this.BtnOk.Text = "Ok";
			this.BtnOk.UseVisualStyleBackColor = true;
			this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
			// 
			// BtnReset
			// 
			this.BtnReset.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
			this.BtnReset.Location = new System.Drawing.Point(249, 568);
			this.BtnReset.Name = "BtnReset";
			this.BtnReset.Size = new System.Drawing.Size(79, 23);
			this.BtnReset.TabIndex = 2;
			this.BtnReset.Text = "Reset";
			this.BtnReset.UseVisualStyleBackColor = true;
			this.BtnReset.Click += new System.EventHandler(this.BtnReset_Click);
			// 
			// BtnCancel
			// 
			this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.BtnCancel.Location = new System.Drawing.Point(492, 568);
			this.BtnCancel.Name = "BtnCancel";
			this.BtnCancel.Size = new System.Drawing.Size(75, 23);
			this.BtnCancel.TabIndex = 3;
			this.BtnCancel.Text = "Cancel";
			this.BtnCancel.UseVisualStyleBackColor = true;
			// 
			// LblAvailableMachine
			// 
			this.LblAvailableMachine.AutoSize = true;
			this.LblAvailableMachine.Location = new System.Drawing.Point(12, 399);
			this.LblAvailableMachine.Name = "LblAvailableMachine";
			this.LblAvailableMachine.Size = new System.Drawing.Size(108, 13);
			this.LblAvailableMachine.TabIndex = 4;
			this.LblAvailableMachine.Text = "Machines disponibles";
			// 
			// TlvAvailableMachine
			// 
			this.TlvAvailableMachine.AllColumns.Add(this.olvColumn1);
			this.TlvAvailableMachine.AllColumns.Add(this.olvColumn2);
			this.TlvAvailableMachine.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)
			| System.Windows.Forms.AnchorStyles.Right)));
			this.TlvAvailableMachine.CellEditUseWholeCell = false;
			this.TlvAvailableMachine.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
			this.olvColumn1,
			this.olvColumn2});
			this.TlvAvailableMachine.FullRowSelect = true;
			this.TlvAvailableMachine.IsSimpleDragSource = true;
			this.TlvAvailableMachine.Location = new System.Drawing.Point(12, 415);
			this.TlvAvailableMachine.Name = "TlvAvailableMachine";
			this.TlvAvailableMachine.ShowGroups = false;
			this.TlvAvailableMachine.Size = new System.Drawing.Size(555, 147);
			this.TlvAvailableMachine.SmallImageList = this.ilImagesTreeView;
			this.TlvAvailableMachine.TabIndex = 5;
			this.TlvAvailableMachine.UseCompatibleStateImageBehavior = false;
			this.TlvAvailableMachine.View = System.Windows.Forms.View.Details;
			this.TlvAvailableMachine.VirtualMode = true;
			// 
			// olvColumn1
			// 
			this.olvColumn1.AspectName = "Name";
			this.olvColumn1.Text = "Name";
			this.olvColumn1.Width = 250;
			// 
			// olvColumn2
			// 
			this.olvColumn2.AspectName = "Detail";
			this.olvColumn2.FillsFreeSpace = true;
			this.olvColumn2.Text = "Detail";
			this.olvColumn2.Width = 300;
			// 
			// FormAddAtelierMachine
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(579, 603);
			this.Controls.Add(this.TlvAvailableMachine);
			this.Controls.Add(this.LblAvailableMachine);
			this.Controls.Add(this.BtnCancel);
			this.Controls.Add(this.BtnReset);
			this.Controls.Add(this.BtnOk);
			this.Controls.Add(this.TlvAtelierMachine);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximumSize = new System.Drawing.Size(595, 641);
			this.Name = "FormAddAtelierMachine";
			this.Text = "FormAddAtelierMachine";
			this.TopMost = true;
			this.Load += new System.EventHandler(this.FormAddAtelierMachine_Load);
			((System.ComponentModel.ISupportInitialize)(this.TlvAtelierMachine)).EndInit();
			this.CmsRemove.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.TlvAvailableMachine)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion

		private BrightIdeasSoftware.TreeListView TlvAtelierMachine;
		private System.Windows.Forms.Button BtnOk;
		private BrightIdeasSoftware.OLVColumn OlvColName;
		private BrightIdeasSoftware.OLVColumn OlvColDetail;
		private System.Windows.Forms.Button BtnReset;
		private System.Windows.Forms.ContextMenuStrip CmsRemove;
		private System.Windows.Forms.ToolStripMenuItem removeToolStripMenuItem;
		private System.Windows.Forms.Button BtnCancel;
		private System.Windows.Forms.ImageList ilImagesTreeView;
		private System.Windows.Forms.Label LblAvailableMachine;
		private BrightIdeasSoftware.TreeListView TlvAvailableMachine;
		private BrightIdeasSoftware.OLVColumn olvColumn1;
		private BrightIdeasSoftware.OLVColumn olvColumn2;
	}
}
