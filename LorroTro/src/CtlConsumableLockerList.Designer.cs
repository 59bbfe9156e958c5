namespace LorroTro
{
    public partial class CtlConsumableLockerList : System.Windows.Forms.UserControl
    {
        /// <summary>
        /// Componenti
        /// </summary>
        private System.ComponentModel.IContainer components;
        
        #region Dispose

        /// <summary>
        /// Distruttore classe
        /// </summary>
        /// <param name="disposing">Dispose eseguito</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        #region Codice generato da Progettazione componenti

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.OlvConsumableLocker = new BrightIdeasSoftware.ObjectListView();
            this.OlvColLockerName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColDeep = new BrightIdeasSoftware.OLVColumn();
            this.OlvColWidth = new BrightIdeasSoftware.OLVColumn();
            this.OlvColQuantity = new BrightIdeasSoftware.OLVColumn();
            this.CmsConsumableLocker = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.MnuConsumableLockerAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuConsumableLockerModify = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuConsumableLockerDelete = new System.Windows.Forms.ToolStripMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.OlvConsumableLocker)).BeginInit();
            this.CmsConsumableLocker.SuspendLayout();
            this.SuspendLayout();
            // 
            // OlvConsumableLocker
            // 
            this.OlvConsumableLocker.AllColumns.Add(this.OlvColLockerName);
            this.OlvConsumableLocker.AllColumns.Add(this.OlvColDeep);
            this.OlvConsumableLocker.AllColumns.Add(this.OlvColWidth);
            this.OlvConsumableLocker.AllColumns.Add(this.OlvColQuantity);
            this.OlvConsumableLocker.CellEditUseWholeCell = false;
            this.OlvConsumableLocker.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                this.OlvColLockerName,
                this.OlvColDeep,
                this.OlvColWidth,
                this.OlvColQuantity});
            this.OlvConsumableLocker.ContextMenuStrip = this.CmsConsumableLocker;
            this.OlvConsumableLocker.CopySelectionOnControlCUsesDragSource = false;
            this.OlvConsumableLocker.Cursor = System.Windows.Forms.Cursors.Default;
            this.OlvConsumableLocker.Dock = System.Windows.Forms.DockStyle.Fill;
            this.OlvConsumableLocker.FullRowSelect = true;
            this.OlvConsumableLocker.Location = new System.Drawing.Point(0, 0);
            this.OlvConsumableLocker.Name = "OlvConsumableLocker";
            this.OlvConsumableLocker.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.ModelDialog;
            this.OlvConsumableLocker.ShowGroups = false;
            this.OlvConsumableLocker.Size = new System.Drawing.Size(501, 240);
            this.OlvConsumableLocker.SortGroupItemsByPrimaryColumn = false;
            this.OlvConsumableLocker.TabIndex = 0;
            this.OlvConsumableLocker.UseCompatibleStateImageBehavior = false;
            this.OlvConsumableLocker.UseFilterIndicator = true;
            this.OlvConsumableLocker.UseFiltering = true;
            this.OlvConsumableLocker.UseTranslucentSelection = true;
            this.OlvConsumableLocker.View = System.Windows.Forms.View.Details;
            this.OlvConsumableLocker.SelectedIndexChanged += new System.EventHandler(this.OlvConsumableLocker_SelectedIndexChanged);
            this.OlvConsumableLocker.DoubleClick += new System.EventHandler(this.OlvConsumableLocker_DoubleClick);
            this.OlvConsumableLocker.Leave += new System.EventHandler(this.CtlConsumableLockerList_Leave);
            // 
            // OlvColLockerName
            // 
            this.OlvColLockerName.AspectName = "LockerName";
            this.OlvColLockerName.Groupable = false;
            this.OlvColLockerName.Text = "LockerName";
            this.OlvColLockerName.Width = 147;
            // 
            // OlvColDeep
            // 
            this.OlvColDeep.AspectName = "DeepPos";
            this.OlvColDeep.CellEditUseWholeCell = false;
            this.OlvColDeep.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColDeep.Text = "Deep";
            this.OlvColDeep.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColDeep.Width = 82;
            // 
            // OlvColWidth
            // 
            this.OlvColWidth.AspectName = "WidthPos";
            this.OlvColWidth.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColWidth.Text = "Width";
            this.OlvColWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColWidth.Width = 72;
            // 
            // OlvColQuantity
            // 
            this.OlvColQuantity.AspectName = "QuantityPerUnit";
            this.OlvColQuantity.FillsFreeSpace = true;
            this.OlvColQuantity.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColQuantity.Text = "QuantityPerUnit";
            this.OlvColQuantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.OlvColQuantity.Width = 100;
            // 
            // CmsConsumableLocker
            // 
            this.CmsConsumableLocker.ImageScalingSize = new System.Drawing.Size(40, 40);
            this.CmsConsumableLocker.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MnuConsumableLockerAdd,
            this.MnuConsumableLockerModify,
            this.MnuConsumableLockerDelete});
            this.CmsConsumableLocker.Name = "CmsUserUserRole";
            this.CmsConsumableLocker.Size = new System.Drawing.Size(113, 70);
            this.CmsConsumableLocker.Opening += new System.ComponentModel.CancelEventHandler(this.CmsConsumableLocker_Opening);
            // 
            // MnuConsumableLockerAdd
            // 
            this.MnuConsumableLockerAdd.Name = "MnuConsumableLockerAdd";
            this.MnuConsumableLockerAdd.Size = new System.Drawing.Size(112, 22);
            this.MnuConsumableLockerAdd.Text = "Add";
            this.MnuConsumableLockerAdd.Click += new System.EventHandler(this.MnuConsumableLockerAdd_Click);
            // 
            // MnuConsumableLockerModify
            // 
            this.MnuConsumableLockerModify.Name = "MnuConsumableLockerModify";
            this.MnuConsumableLockerModify.Size = new System.Drawing.Size(112, 22);
            this.MnuConsumableLockerModify.Text = "Modify";
            this.MnuConsumableLockerModify.Click += new System.EventHandler(this.MnuConsumableLockerModify_Click);
            // 
            // MnuConsumableLockerDelete
            // 
            this.MnuConsumableLockerDelete.Name = "MnuConsumableLockerDelete";
            this.MnuConsumableLockerDelete.Size = new System.Drawing.Size(112, 22);
            this.MnuConsumableLockerDelete.Text = "Delete";
            this.MnuConsumableLockerDelete.Click += new System.EventHandler(this.MnuConsumableLockerDelete_Click);
            // 
            // CtlConsumableLockerList
            // 
            this.Controls.Add(this.OlvConsumableLocker);
            this.Name = "CtlConsumableLockerList";
            this.Size = new System.Drawing.Size(501, 240);
            this.Load += new System.EventHandler(this.CtlConsumableLockerList_Load);
            this.Leave += new System.EventHandler(this.CtlConsumableLockerList_Leave);
            ((System.ComponentModel.ISupportInitialize)(this.OlvConsumableLocker)).EndInit();
            this.CmsConsumableLocker.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private BrightIdeasSoftware.ObjectListView OlvConsumableLocker;
        private BrightIdeasSoftware.OLVColumn OlvColLockerName;
        private BrightIdeasSoftware.OLVColumn OlvColDeep;
        private BrightIdeasSoftware.OLVColumn OlvColWidth;
        private BrightIdeasSoftware.OLVColumn OlvColQuantity;
        private System.Windows.Forms.ContextMenuStrip CmsConsumableLocker;
        private System.Windows.Forms.ToolStripMenuItem MnuConsumableLockerAdd;
        private System.Windows.Forms.ToolStripMenuItem MnuConsumableLockerModify;
        private System.Windows.Forms.ToolStripMenuItem MnuConsumableLockerDelete;
    }
}
