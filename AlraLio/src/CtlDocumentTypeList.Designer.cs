using System.Windows.Forms;

namespace AlraLio
{
    partial class CtlDocumentTypeList
    {
        #region Designer
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private BindingSource bindingSource;
        private BindingNavigator bNavAffMachines;
        private ToolStripButton bindingNavigatorAddNewItem;
        private ToolStripLabel bindingNavigatorCountItem;
        private ToolStripButton bindingNavigatorDeleteItem;
        private System.Windows.Forms.ToolStripButton bindingNavigatorModifyItem;
        private global::System.Windows.Forms.ToolStripSeparator bindingNavigatorSeparator1;
        private global::System.Windows.Forms.ToolStripButton bindingNavigatorMoveFirstItem;
        private global::System.Windows.Forms.ToolStripButton bindingNavigatorMovePreviousItem;
        private global::System.Windows.Forms.ToolStripTextBox bindingNavigatorPositionItem;
        private global::System.Windows.Forms.ToolStripSeparator bindingNavigatorSeparator2;
        private global::System.Windows.Forms.ToolStripButton bindingNavigatorMoveNextItem;
        private global::System.Windows.Forms.ToolStripButton bindingNavigatorMoveLastItem;
        private global::System.Windows.Forms.ToolStripSeparator bindingNavigatorSeparator3;
        #endregion
        private System.Windows.Forms.SplitContainer splitContainer1;

        #region Component Designer generated code
        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CtlDocumentTypeList));
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.bNavAffMachines = new System.Windows.Forms.BindingNavigator(this.components);
            this.bindingNavigatorCountItem = new System.Windows.Forms.ToolStripLabel();
            this.bindingNavigatorAddNewItem = new System.Windows.Forms.ToolStripButton();
            this.bindingNavigatorModifyItem = new System.Windows.Forms.ToolStripButton();
            this.bindingNavigatorDeleteItem = new System.Windows.Forms.ToolStripButton();
            this.bindingNavigatorSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.bindingNavigatorMoveFirstItem = new System.Windows.Forms.ToolStripButton();
            this.bindingNavigatorMovePreviousItem = new System.Windows.Forms.ToolStripButton();
            this.bindingNavigatorPositionItem = new System.Windows.Forms.ToolStripTextBox();
            this.bindingNavigatorSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.bindingNavigatorMoveNextItem = new System.Windows.Forms.ToolStripButton();
            this.bindingNavigatorMoveLastItem = new System.Windows.Forms.ToolStripButton();
            this.bindingNavigatorSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.OlvDocumentType = new BrightIdeasSoftware.ObjectListView();
            this.OlvColName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColFilter = new BrightIdeasSoftware.OLVColumn();
            this.CmsDocumentType = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.MnuDocumentTypeAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuDocumentTypeModify = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuDocumentTypeDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.bNavAffMachines)).BeginInit();
            this.bNavAffMachines.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.OlvDocumentType)).BeginInit();
            this.CmsDocumentType.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainer1
            // 
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainer1.IsSplitterFixed = true;
            this.splitContainer1.Location = new System.Drawing.Point(0, 0);
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.bNavAffMachines);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.OlvDocumentType);
            this.splitContainer1.Size = new System.Drawing.Size(860, 500);
            this.splitContainer1.SplitterDistance = 25;
            this.splitContainer1.TabIndex = 3;
            // 
            // bNavAffMachines
            // 
            this.bNavAffMachines.AddNewItem = null;
            this.bNavAffMachines.CountItem = this.bindingNavigatorCountItem;
            this.bNavAffMachines.DeleteItem = null;
            this.bNavAffMachines.Dock = System.Windows.Forms.DockStyle.Fill;
            this.bNavAffMachines.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.bNavAffMachines.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.bNavAffMachines.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.bindingNavigatorAddNewItem,
            this.bindingNavigatorModifyItem,
            this.bindingNavigatorDeleteItem,
            this.bindingNavigatorSeparator1,
            this.bindingNavigatorMoveFirstItem,
            this.bindingNavigatorMovePreviousItem,
            this.bindingNavigatorPositionItem,
            this.bindingNavigatorCountItem,
            this.bindingNavigatorSeparator2,
            this.bindingNavigatorMoveNextItem,
            this.bindingNavigatorMoveLastItem,
            this.bindingNavigatorSeparator3});
            this.bNavAffMachines.Location = new System.Drawing.Point(0, 0);
            this.bNavAffMachines.MoveFirstItem = this.bindingNavigatorMoveFirstItem;
            this.bNavAffMachines.MoveLastItem = this.bindingNavigatorMoveLastItem;
            this.bNavAffMachines.MoveNextItem = this.bindingNavigatorMoveNextItem;
            this.bNavAffMachines.MovePreviousItem = this.bindingNavigatorMovePreviousItem;
            this.bNavAffMachines.Name = "bNavAffMachines";
            this.bNavAffMachines.PositionItem = this.bindingNavigatorPositionItem;
            this.bNavAffMachines.Size = new System.Drawing.Size(860, 25);
            this.bNavAffMachines.TabIndex = 1;
            this.bNavAffMachines.Text = "Navigateur";
            // 
            // bindingNavigatorCountItem
            // 
            this.bindingNavigatorCountItem.Name = "bindingNavigatorCountItem";
            this.bindingNavigatorCountItem.Size = new System.Drawing.Size(37, 22);
            this.bindingNavigatorCountItem.Text = "de {0}";
            this.bindingNavigatorCountItem.ToolTipText = "Nombre total d\'éléments";
            // 
            // bindingNavigatorAddNewItem
            // 
            this.bindingNavigatorAddNewItem.Image = ((System.Drawing.Image)(resources.GetObject("bindingNavigatorAddNewItem.Image")));
            this.bindingNavigatorAddNewItem.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.bindingNavigatorAddNewItem.Name = "bindingNavigatorAddNewItem";
            this.bindingNavigatorAddNewItem.Size = new System.Drawing.Size(66, 22);
            this.bindingNavigatorAddNewItem.Text = "Ajouter";
            this.bindingNavigatorAddNewItem.Click += new System.EventHandler(this.bindingNavigatorAddNewItem_Click);
            // 
            // bindingNavigatorModifyItem
            // 
            this.bindingNavigatorModifyItem.Image = ((System.Drawing.Image)(resources.GetObject("bindingNavigatorModifyItem.Image")));
            this.bindingNavigatorModifyItem.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.bindingNavigatorModifyItem.Name = "bindingNavigatorModifyItem";
            this.bindingNavigatorModifyItem.Size = new System.Drawing.Size(72, 22);
            this.bindingNavigatorModifyItem.Text = "Modifier";
            this.bindingNavigatorModifyItem.ToolTipText = "Modifier un constructeur";
            this.bindingNavigatorModifyItem.Click += new System.EventHandler(this.bindingNavigatorModify_Click);
            // 
            // bindingNavigatorDeleteItem
            // 
            this.bindingNavigatorDeleteItem.Image = ((System.Drawing.Image)(resources.GetObject("bindingNavigatorDeleteItem.Image")));
            this.bindingNavigatorDeleteItem.Name = "bindingNavigatorDeleteItem";
            this.bindingNavigatorDeleteItem.RightToLeftAutoMirrorImage = true;
            this.bindingNavigatorDeleteItem.Size = new System.Drawing.Size(82, 22);
            this.bindingNavigatorDeleteItem.Text = "Supprimer";
            this.bindingNavigatorDeleteItem.ToolTipText = "Supprimer un constructeur";
            this.bindingNavigatorDeleteItem.Click += new System.EventHandler(this.bindingNavigatorDeleteItem_Click);
            // 
            // bindingNavigatorSeparator1
            // 
            this.bindingNavigatorSeparator1.Name = "bindingNavigatorSeparator1";
            this.bindingNavigatorSeparator1.Size = new System.Drawing.Size(6, 25);
            // 
            // bindingNavigatorMoveFirstItem
            // 
            this.bindingNavigatorMoveFirstItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.bindingNavigatorMoveFirstItem.Image = ((System.Drawing.Image)(resources.GetObject("bindingNavigatorMoveFirstItem.Image")));
            this.bindingNavigatorMoveFirstItem.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.bindingNavigatorMoveFirstItem.Name = "bindingNavigatorMoveFirstItem";
            this.bindingNavigatorMoveFirstItem.Size = new System.Drawing.Size(23, 22);
            this.bindingNavigatorMoveFirstItem.Text = "toolStripButton1";
            // 
            // bindingNavigatorMovePreviousItem
            // 
            this.bindingNavigatorMovePreviousItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.bindingNavigatorMovePreviousItem.Image = ((System.Drawing.Image)(resources.GetObject("bindingNavigatorMovePreviousItem.Image")));
            this.bindingNavigatorMovePreviousItem.Name = "bindingNavigatorMovePreviousItem";
            this.bindingNavigatorMovePreviousItem.Size = new System.Drawing.Size(23, 22);
            this.bindingNavigatorMovePreviousItem.Text = "toolStripButton2";
            // 
            // bindingNavigatorPositionItem
            // 
            this.bindingNavigatorPositionItem.Name = "bindingNavigatorPositionItem";
            this.bindingNavigatorPositionItem.Size = new System.Drawing.Size(50, 25);
            this.bindingNavigatorPositionItem.Text = "0";
            // 
            // bindingNavigatorSeparator2
            // 
            this.bindingNavigatorSeparator2.Name = "bindingNavigatorSeparator2";
            this.bindingNavigatorSeparator2.Size = new System.Drawing.Size(6, 25);
            // 
            // bindingNavigatorMoveNextItem
            // 
            this.bindingNavigatorMoveNextItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.bindingNavigatorMoveNextItem.Image = ((System.Drawing.Image)(resources.GetObject("bindingNavigatorMoveNextItem.Image")));
            this.bindingNavigatorMoveNextItem.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.bindingNavigatorMoveNextItem.Name = "bindingNavigatorMoveNextItem";
            this.bindingNavigatorMoveNextItem.Size = new System.Drawing.Size(23, 22);
            this.bindingNavigatorMoveNextItem.Text = "toolStripButton1";
            // 
            // bindingNavigatorMoveLastItem
            // 
            this.bindingNavigatorMoveLastItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.bindingNavigatorMoveLastItem.Image = ((System.Drawing.Image)(resources.GetObject("bindingNavigatorMoveLastItem.Image")));
            this.bindingNavigatorMoveLastItem.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.bindingNavigatorMoveLastItem.Name = "bindingNavigatorMoveLastItem";
            this.bindingNavigatorMoveLastItem.Size = new System.Drawing.Size(23, 22);
            this.bindingNavigatorMoveLastItem.Text = "toolStripButton2";
            // 
            // bindingNavigatorSeparator3
            // 
            this.bindingNavigatorSeparator3.Name = "bindingNavigatorSeparator3";
            this.bindingNavigatorSeparator3.Size = new System.Drawing.Size(6, 25);
            // 
            // OlvDocumentType
            // 
            this.OlvDocumentType.AllColumns.Add(this.OlvColName);
            this.OlvDocumentType.AllColumns.Add(this.OlvColFilter);
            this.OlvDocumentType.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColName,
            this.OlvColFilter});
            this.OlvDocumentType.ContextMenuStrip = this.CmsDocumentType;
            this.OlvDocumentType.Dock = System.Windows.Forms.DockStyle.Fill;
            this.OlvDocumentType.FullRowSelect = true;
            this.OlvDocumentType.HeaderUsesThemes = false;
            this.OlvDocumentType.Location = new System.Drawing.Point(0, 0);
            this.OlvDocumentType.Name = "OlvDocumentType";
            this.OlvDocumentType.ShowGroups = false;
            this.OlvDocumentType.ShowImagesOnSubItems = true;
            this.OlvDocumentType.Size = new System.Drawing.Size(860, 471);
            this.OlvDocumentType.TabIndex = 0;
            this.OlvDocumentType.UseCompatibleStateImageBehavior = false;
            this.OlvDocumentType.View = System.Windows.Forms.View.Details;
            this.OlvDocumentType.SelectedIndexChanged += new System.EventHandler(this.OlvDocumentType_SelectedIndexChanged);
            this.OlvDocumentType.DoubleClick += new System.EventHandler(this.OlvDocumentType_DoubleClick);
            // 
            // OlvColName
            // 
            this.OlvColName.AspectName = "Name";
            this.OlvColName.CellPadding = null;
            this.OlvColName.Text = "Name";
            this.OlvColName.UseInitialLetterForGroup = true;
            this.OlvColName.Width = 200;
            // 
            // OlvColFilter
            // 
            this.OlvColFilter.AspectName = "Filter";
            this.OlvColFilter.CellPadding = null;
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
            this.CmsDocumentType.Size = new System.Drawing.Size(153, 92);
            this.CmsDocumentType.Opening += new System.ComponentModel.CancelEventHandler(this.CmsDocumentType_Opening);
            // 
            // MnuDocumentTypeAdd
            // 
            this.MnuDocumentTypeAdd.Name = "MnuDocumentTypeAdd";
            this.MnuDocumentTypeAdd.Size = new System.Drawing.Size(152, 22);
            this.MnuDocumentTypeAdd.Text = "Add";
            this.MnuDocumentTypeAdd.Click += new System.EventHandler(this.MnuDocumentTypeAdd_Click);
            // 
            // MnuDocumentTypeModify
            // 
            this.MnuDocumentTypeModify.Name = "MnuDocumentTypeModify";
            this.MnuDocumentTypeModify.Size = new System.Drawing.Size(152, 22);
            this.MnuDocumentTypeModify.Text = "Modify";
            this.MnuDocumentTypeModify.Click += new System.EventHandler(this.MnuDocumentTypeModify_Click);
            // 
            // MnuDocumentTypeDelete
            // 
            this.MnuDocumentTypeDelete.Name = "MnuDocumentTypeDelete";
            this.MnuDocumentTypeDelete.Size = new System.Drawing.Size(152, 22);
            this.MnuDocumentTypeDelete.Text = "Delete";
            this.MnuDocumentTypeDelete.Click += new System.EventHandler(this.MnuDocumentTypeDelete_Click);
            // 
            // CtlDocumentTypeList
            // 
            this.Controls.Add(this.splitContainer1);
            this.Name = "CtlDocumentTypeList";
            this.Size = new System.Drawing.Size(860, 500);
            this.Load += new System.EventHandler(this.CtlDocumentTypeList_Load);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel1.PerformLayout();
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.bNavAffMachines)).EndInit();
            this.bNavAffMachines.ResumeLayout(false);
            this.bNavAffMachines.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.OlvDocumentType)).EndInit();
            this.CmsDocumentType.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion
        private BrightIdeasSoftware.ObjectListView OlvDocumentType;
        private BrightIdeasSoftware.OLVColumn OlvColName;
        private ContextMenuStrip CmsDocumentType;
        private ToolStripMenuItem MnuDocumentTypeAdd;
        private ToolStripMenuItem MnuDocumentTypeModify;
        private ToolStripMenuItem MnuDocumentTypeDelete;
        private BrightIdeasSoftware.OLVColumn OlvColFilter;
    }
}
