namespace LorroTro
{
    partial class CtlEquipmentList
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
            this.OlvEquipment = new BrightIdeasSoftware.ObjectListView();
            this.OlvColName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColIdentifier = new BrightIdeasSoftware.OLVColumn();
            this.OlvColDescription = new BrightIdeasSoftware.OLVColumn();
            this.OlvColSerialNumber = new BrightIdeasSoftware.OLVColumn();
            this.OlvColModel = new BrightIdeasSoftware.OLVColumn();
            this.OlvColSupplierName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColEquipmentGroupName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColDepartment = new BrightIdeasSoftware.OLVColumn();
            this.OlvColOrganisationTreeName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColIsLinked = new BrightIdeasSoftware.OLVColumn();
            this.OlvColState = new BrightIdeasSoftware.OLVColumn();
            this.OlvColMark = new BrightIdeasSoftware.OLVColumn();
            this.OlvColType = new BrightIdeasSoftware.OLVColumn();
            this.OlvColManufactureDate = new BrightIdeasSoftware.OLVColumn();
            this.OlvColPurchaseDate = new BrightIdeasSoftware.OLVColumn();
            this.OlvColWarrantyDate = new BrightIdeasSoftware.OLVColumn();
            this.OlvColInstallationDate = new BrightIdeasSoftware.OLVColumn();
            this.OlvColRevocationDate = new BrightIdeasSoftware.OLVColumn();
            this.CmsEquipment = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.MnuEquipmentAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuEquipmentModify = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuEquipmentDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuEquipmentLink = new System.Windows.Forms.ToolStripMenuItem();
            this.ImlPicture = new System.Windows.Forms.ImageList(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.OlvEquipment)).BeginInit();
            this.CmsEquipment.SuspendLayout();
            this.SuspendLayout();
            // 
            // OlvEquipment
            // 
            this.OlvEquipment.AllColumns.Add(this.OlvColName);
            this.OlvEquipment.AllColumns.Add(this.OlvColIdentifier);
            this.OlvEquipment.AllColumns.Add(this.OlvColDescription);
            this.OlvEquipment.AllColumns.Add(this.OlvColSerialNumber);
            this.OlvEquipment.AllColumns.Add(this.OlvColModel);
            this.OlvEquipment.AllColumns.Add(this.OlvColSupplierName);
            this.OlvEquipment.AllColumns.Add(this.OlvColEquipmentGroupName);
            this.OlvEquipment.AllColumns.Add(this.OlvColDepartment);
            this.OlvEquipment.AllColumns.Add(this.OlvColOrganisationTreeName);
            this.OlvEquipment.AllColumns.Add(this.OlvColIsLinked);
            this.OlvEquipment.AllColumns.Add(this.OlvColState);
            this.OlvEquipment.AllColumns.Add(this.OlvColMark);
            this.OlvEquipment.AllColumns.Add(this.OlvColType);
            this.OlvEquipment.AllColumns.Add(this.OlvColManufactureDate);
            this.OlvEquipment.AllColumns.Add(this.OlvColPurchaseDate);
            this.OlvEquipment.AllColumns.Add(this.OlvColWarrantyDate);
            this.OlvEquipment.AllColumns.Add(this.OlvColInstallationDate);
            this.OlvEquipment.AllColumns.Add(this.OlvColRevocationDate);
            this.OlvEquipment.CellEditUseWholeCell = false;
            this.OlvEquipment.CheckedAspectName = "IsLinked";
            this.OlvEquipment.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColName,
            this.OlvColIdentifier,
            this.OlvColDescription,
            this.OlvColSerialNumber,
            this.OlvColModel,
            this.OlvColSupplierName,
            this.OlvColEquipmentGroupName,
            this.OlvColDepartment,
            this.OlvColOrganisationTreeName,
            this.OlvColIsLinked,
            this.OlvColState,
            this.OlvColMark,
            this.OlvColType,
            this.OlvColManufactureDate,
            this.OlvColPurchaseDate,
            this.OlvColWarrantyDate,
            this.OlvColInstallationDate,
            this.OlvColRevocationDate});
            this.OlvEquipment.ContextMenuStrip = this.CmsEquipment;
            this.OlvEquipment.Cursor = System.Windows.Forms.Cursors.Default;
            this.OlvEquipment.Dock = System.Windows.Forms.DockStyle.Fill;
            this.OlvEquipment.FullRowSelect = true;
            this.OlvEquipment.Location = new System.Drawing.Point(0, 0);
            this.OlvEquipment.Name = "OlvEquipment";
            this.OlvEquipment.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.ModelDialog;
            this.OlvEquipment.ShowCommandMenuOnRightClick = true;
            this.OlvEquipment.ShowImagesOnSubItems = true;
            this.OlvEquipment.Size = new System.Drawing.Size(860, 500);
            this.OlvEquipment.SmallImageList = this.ImlPicture;
            this.OlvEquipment.TabIndex = 0;
            this.OlvEquipment.UseCompatibleStateImageBehavior = false;
            this.OlvEquipment.UseFilterIndicator = true;
            this.OlvEquipment.UseFiltering = true;
            this.OlvEquipment.UseSubItemCheckBoxes = true;
            this.OlvEquipment.View = System.Windows.Forms.View.Details;
            this.OlvEquipment.KeyDown += new System.Windows.Forms.KeyEventHandler(this.OlvEquipment_KeyDown);
            this.OlvEquipment.Leave += new System.EventHandler(this.CtlEquipmentList_Leave);
            this.OlvEquipment.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.OlvTreeNodeType_MouseDoubleClick);
            // 
            // OlvColName
            // 
            this.OlvColName.AspectName = "Name";
            this.OlvColName.Text = "Name";
            this.OlvColName.Width = 100;
            // 
            // OlvColIdentifier
            // 
            this.OlvColIdentifier.AspectName = "Identifier";
            this.OlvColIdentifier.Text = "Identifier";
            this.OlvColIdentifier.Width = 85;
            // 
            // OlvColDescription
            // 
            this.OlvColDescription.AspectName = "Description";
            this.OlvColDescription.Groupable = false;
            this.OlvColDescription.Text = "Description";
            this.OlvColDescription.Width = 102;
            // 
            // OlvColSerialNumber
            // 
            this.OlvColSerialNumber.AspectName = "SerialNumber";
            this.OlvColSerialNumber.Text = "SerialNumber";
            // 
            // OlvColModel
            // 
            this.OlvColModel.AspectName = "Model";
            this.OlvColModel.Groupable = false;
            this.OlvColModel.Text = "Model";
            this.OlvColModel.Width = 120;
            // 
            // OlvColSupplierName
            // 
            this.OlvColSupplierName.AspectName = "SupplierName";
            this.OlvColSupplierName.Text = "SupplierName";
            this.OlvColSupplierName.Width = 80;
            // 
            // OlvColEquipmentGroupName
            // 
            this.OlvColEquipmentGroupName.AspectName = "EquipmentGroupName";
            this.OlvColEquipmentGroupName.Text = "EquipmentGroupName";
            this.OlvColEquipmentGroupName.Width = 80;
            // 
            // OlvColDepartment
            // 
            this.OlvColDepartment.AspectName = "Department";
            this.OlvColDepartment.Text = "Department";
            // 
            // OlvColOrganisationTreeName
            // 
            this.OlvColOrganisationTreeName.AspectName = "OrganisationTreeName";
            this.OlvColOrganisationTreeName.Text = "OrganisationTreeName";
            this.OlvColOrganisationTreeName.Width = 80;
            // 
            // OlvColIsLinked
            // 
            this.OlvColIsLinked.AspectName = "IsLinked";
            this.OlvColIsLinked.CheckBoxes = true;
            this.OlvColIsLinked.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColIsLinked.IsEditable = false;
            this.OlvColIsLinked.Text = "IsLinked";
            this.OlvColIsLinked.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // OlvColState
            // 
            this.OlvColState.AspectName = "State";
            this.OlvColState.Text = "State";
            this.OlvColState.Width = 80;
            // 
            // OlvColMark
            // 
            this.OlvColMark.AspectName = "Mark";
            this.OlvColMark.Text = "Mark";
            // 
            // OlvColType
            // 
            this.OlvColType.AspectName = "Type";
            this.OlvColType.Text = "Type";
            // 
            // OlvColManufactureDate
            // 
            this.OlvColManufactureDate.AspectName = "ManufactureDate";
            this.OlvColManufactureDate.AspectToStringFormat = "{0:d}";
            this.OlvColManufactureDate.Text = "ManufactureDate";
            this.OlvColManufactureDate.Width = 80;
            // 
            // OlvColPurchaseDate
            // 
            this.OlvColPurchaseDate.AspectName = "PurchaseDate";
            this.OlvColPurchaseDate.AspectToStringFormat = "{0:d}";
            this.OlvColPurchaseDate.Groupable = false;
            this.OlvColPurchaseDate.Text = "PurchaseDate";
            this.OlvColPurchaseDate.Width = 87;
            // 
            // OlvColWarrantyDate
            // 
            this.OlvColWarrantyDate.AspectName = "WarrantyDate";
            this.OlvColWarrantyDate.Text = "WarrantyDate";
            // 
            // OlvColInstallationDate
            // 
            this.OlvColInstallationDate.AspectName = "InstallationDate";
            this.OlvColInstallationDate.Text = "InstallationDate";
            // 
            // OlvColRevocationDate
            // 
            this.OlvColRevocationDate.AspectName = "RevocationDate";
            this.OlvColRevocationDate.Text = "RevocationDate";
            // 
            // CmsEquipment
            // 
            this.CmsEquipment.ImageScalingSize = new System.Drawing.Size(20, 20);
            this.CmsEquipment.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MnuEquipmentAdd,
            this.MnuEquipmentModify,
            this.MnuEquipmentDelete,
            this.MnuEquipmentLink});
            this.CmsEquipment.Name = "CmsUserUserRole";
            this.CmsEquipment.Size = new System.Drawing.Size(113, 92);
            this.CmsEquipment.Opening += new System.ComponentModel.CancelEventHandler(this.CmsEquipment_Opening);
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
            // MnuEquipmentLink
            // 
            this.MnuEquipmentLink.Name = "MnuEquipmentLink";
            this.MnuEquipmentLink.Size = new System.Drawing.Size(112, 22);
            this.MnuEquipmentLink.Text = "Link";
            this.MnuEquipmentLink.Click += new System.EventHandler(this.MnuEquipmentLink_Click);
            // 
            // ImlPicture
            // 
            this.ImlPicture.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.ImlPicture.ImageSize = new System.Drawing.Size(16, 16);
            this.ImlPicture.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // CtlEquipmentList
            // 
            this.Controls.Add(this.OlvEquipment);
            this.Name = "CtlEquipmentList";
            this.Size = new System.Drawing.Size(860, 500);
            this.Load += new System.EventHandler(this.CtlEquipmentList_Load);
            this.Leave += new System.EventHandler(this.CtlEquipmentList_Leave);
            ((System.ComponentModel.ISupportInitialize)(this.OlvEquipment)).EndInit();
            this.CmsEquipment.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion

        private BrightIdeasSoftware.ObjectListView OlvEquipment;
        private BrightIdeasSoftware.OLVColumn OlvColDescription;
        private BrightIdeasSoftware.OLVColumn OlvColModel;
        private BrightIdeasSoftware.OLVColumn OlvColPurchaseDate;
        private System.Windows.Forms.ImageList ImlPicture;
        private BrightIdeasSoftware.OLVColumn OlvColName;
        private BrightIdeasSoftware.OLVColumn OlvColManufactureDate;
        private BrightIdeasSoftware.OLVColumn OlvColSupplierName;
        private BrightIdeasSoftware.OLVColumn OlvColEquipmentGroupName;
        private BrightIdeasSoftware.OLVColumn OlvColOrganisationTreeName;
        private BrightIdeasSoftware.OLVColumn OlvColIsLinked;
        private BrightIdeasSoftware.OLVColumn OlvColState;
        private System.Windows.Forms.ContextMenuStrip CmsEquipment;
        private System.Windows.Forms.ToolStripMenuItem MnuEquipmentAdd;
        private System.Windows.Forms.ToolStripMenuItem MnuEquipmentModify;
        private System.Windows.Forms.ToolStripMenuItem MnuEquipmentDelete;
        private System.Windows.Forms.ToolStripMenuItem MnuEquipmentLink;
        private BrightIdeasSoftware.OLVColumn OlvColIdentifier;
        private BrightIdeasSoftware.OLVColumn OlvColMark;
        private BrightIdeasSoftware.OLVColumn OlvColType;
        private BrightIdeasSoftware.OLVColumn OlvColSerialNumber;
        private BrightIdeasSoftware.OLVColumn OlvColWarrantyDate;
        private BrightIdeasSoftware.OLVColumn OlvColInstallationDate;
        private BrightIdeasSoftware.OLVColumn OlvColRevocationDate;
        private BrightIdeasSoftware.OLVColumn OlvColDepartment;
    }
}
