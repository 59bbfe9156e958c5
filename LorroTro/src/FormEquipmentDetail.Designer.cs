namespace LorroTro
{
    partial class FormEquipmentDetail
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
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormEquipmentDetail));
            this.LblEquipmentName = new System.Windows.Forms.Label();
            this.LblDescription = new System.Windows.Forms.Label();
            this.LblModel = new System.Windows.Forms.Label();
            this.LblManufactureDate = new System.Windows.Forms.Label();
            this.LblPurchaseDate = new System.Windows.Forms.Label();
            this.LblSupplier = new System.Windows.Forms.Label();
            this.LblMark = new System.Windows.Forms.Label();
            this.LblEquipmentType = new System.Windows.Forms.Label();
            this.LblEquipmentIdentifier = new System.Windows.Forms.Label();
            this.LblType = new System.Windows.Forms.Label();
            this.LblSerialNumber = new System.Windows.Forms.Label();
            this.LblEquipmentState = new System.Windows.Forms.Label();
            this.LblInstallationDate = new System.Windows.Forms.Label();
            this.LblWarrantyDate = new System.Windows.Forms.Label();
            this.LblRevocationDate = new System.Windows.Forms.Label();
            this.TxtEquipmentName = new System.Windows.Forms.TextBox();
            this.TxtDescription = new System.Windows.Forms.TextBox();
            this.TxtModel = new System.Windows.Forms.TextBox();
            this.DtpManufactureDate = new System.Windows.Forms.DateTimePicker();
            this.DtpPurchaseDate = new System.Windows.Forms.DateTimePicker();
            this.CmbSupplier = new System.Windows.Forms.ComboBox();
            this.BtnOk = new System.Windows.Forms.Button();
            this.BtnCancel = new System.Windows.Forms.Button();
            this.CmbEquipmentGroup = new System.Windows.Forms.ComboBox();
            this.LblEquipmentGroup = new System.Windows.Forms.Label();
            this.TxtMark = new System.Windows.Forms.TextBox();
            this.TxtEquipmentType = new System.Windows.Forms.TextBox();
            this.TxtEquipmentIdentifier = new System.Windows.Forms.TextBox();
            this.TxtType = new System.Windows.Forms.TextBox();
            this.TcoEquipment = new System.Windows.Forms.TabControl();
            this.TpaEquipmentMain = new System.Windows.Forms.TabPage();
            this.ChkEquipmentLinked = new System.Windows.Forms.CheckBox();
            this.LblEquipmentLinked = new System.Windows.Forms.Label();
            this.LblDepartment = new System.Windows.Forms.Label();
            this.CmbDepartment = new System.Windows.Forms.ComboBox();
            this.LblLocationDetail = new System.Windows.Forms.Label();
            this.TxtLocationDetail = new System.Windows.Forms.TextBox();
            this.DtpRevocationDate = new System.Windows.Forms.DateTimePicker();
            this.DtpInstallationDate = new System.Windows.Forms.DateTimePicker();
            this.DtpWarrantyDate = new System.Windows.Forms.DateTimePicker();
            this.CmbEquipmentState = new System.Windows.Forms.ComboBox();
            this.TxtSerialNumber = new System.Windows.Forms.TextBox();
            this.TpaEquipmentLink = new System.Windows.Forms.TabPage();
            this.TxtTreeNodeTechnique = new System.Windows.Forms.TextBox();
            this.TxtTreeNodeOrganisation = new System.Windows.Forms.TextBox();
            this.TxtTreeNodeLocation = new System.Windows.Forms.TextBox();
            this.BtnTreeNodeTechnique = new System.Windows.Forms.Button();
            this.BtnTreeNodeLocation = new System.Windows.Forms.Button();
            this.BtnTreeNodeOrganisation = new System.Windows.Forms.Button();
            this.LblTreeNodeTechnique = new System.Windows.Forms.Label();
            this.LblTreeNodeOrganisation = new System.Windows.Forms.Label();
            this.LblTreeNodeLocation = new System.Windows.Forms.Label();
            this.TpaEquipmentDocumentation = new System.Windows.Forms.TabPage();
            this.ctlDocumentList1 = new CtlDocumentList();
            this.TpaEquipmentComment = new System.Windows.Forms.TabPage();
            this.TpaEquipmentElement = new System.Windows.Forms.TabPage();
            this.ctlEquipmentTree1 = new CtlEquipmentTree();
            this.TcoEquipment.SuspendLayout();
            this.TpaEquipmentMain.SuspendLayout();
            this.TpaEquipmentLink.SuspendLayout();
            this.TpaEquipmentDocumentation.SuspendLayout();
            this.TpaEquipmentElement.SuspendLayout();
            this.SuspendLayout();
            // 
            // LblEquipmentName
            // 
            this.LblEquipmentName.AutoSize = true;
            this.LblEquipmentName.Location = new System.Drawing.Point(6, 35);
            this.LblEquipmentName.Name = "LblEquipmentName";
            this.LblEquipmentName.Size = new System.Drawing.Size(32, 13);
            this.LblEquipmentName.TabIndex = 2;
            this.LblEquipmentName.Text = "Nom:";
            // 
            // LblDescription
            // 
            this.LblDescription.AutoSize = true;
            this.LblDescription.Location = new System.Drawing.Point(6, 87);
            this.LblDescription.Name = "LblDescription";
            this.LblDescription.Size = new System.Drawing.Size(63, 13);
            this.LblDescription.TabIndex = 6;
            this.LblDescription.Text = "Description:";
            // 
            // LblModel
            // 
            this.LblModel.AutoSize = true;
            this.LblModel.Location = new System.Drawing.Point(6, 166);
            this.LblModel.Name = "LblModel";
            this.LblModel.Size = new System.Drawing.Size(45, 13);
            this.LblModel.TabIndex = 12;
            this.LblModel.Text = "Modèle:";
            // 
            // LblManufactureDate
            // 
            this.LblManufactureDate.AutoSize = true;
            this.LblManufactureDate.Location = new System.Drawing.Point(6, 247);
            this.LblManufactureDate.Name = "LblManufactureDate";
            this.LblManufactureDate.Size = new System.Drawing.Size(100, 13);
            this.LblManufactureDate.TabIndex = 18;
            this.LblManufactureDate.Text = "Date de fabrication:";
            // 
            // LblPurchaseDate
            // 
            this.LblPurchaseDate.AutoSize = true;
            this.LblPurchaseDate.Location = new System.Drawing.Point(313, 247);
            this.LblPurchaseDate.Name = "LblPurchaseDate";
            this.LblPurchaseDate.Size = new System.Drawing.Size(71, 13);
            this.LblPurchaseDate.TabIndex = 20;
            this.LblPurchaseDate.Text = "Date d'achat:";
            // 
            // LblSupplier
            // 
            this.LblSupplier.AutoSize = true;
            this.LblSupplier.Location = new System.Drawing.Point(6, 113);
            this.LblSupplier.Name = "LblSupplier";
            this.LblSupplier.Size = new System.Drawing.Size(64, 13);
            this.LblSupplier.TabIndex = 8;
            this.LblSupplier.Text = "Fournisseur:";
            // 
            // LblMark
            // 
            this.LblMark.AutoSize = true;
            this.LblMark.Location = new System.Drawing.Point(6, 140);
            this.LblMark.Name = "LblMark";
            this.LblMark.Size = new System.Drawing.Size(46, 13);
            this.LblMark.TabIndex = 10;
            this.LblMark.Text = "Marque:";
            // 
            // LblEquipmentType
            // 
            this.LblEquipmentType.AutoSize = true;
            this.LblEquipmentType.Location = new System.Drawing.Point(6, 9);
            this.LblEquipmentType.Name = "LblEquipmentType";
            this.LblEquipmentType.Size = new System.Drawing.Size(100, 13);
            this.LblEquipmentType.TabIndex = 0;
            this.LblEquipmentType.Text = "Type d'équipement:";
            // 
            // LblEquipmentIdentifier
            // 
            this.LblEquipmentIdentifier.AutoSize = true;
            this.LblEquipmentIdentifier.Location = new System.Drawing.Point(6, 61);
            this.LblEquipmentIdentifier.Name = "LblEquipmentIdentifier";
            this.LblEquipmentIdentifier.Size = new System.Drawing.Size(71, 13);
            this.LblEquipmentIdentifier.TabIndex = 4;
            this.LblEquipmentIdentifier.Text = "Identificateur:";
            // 
            // LblType
            // 
            this.LblType.AutoSize = true;
            this.LblType.Location = new System.Drawing.Point(6, 192);
            this.LblType.Name = "LblType";
            this.LblType.Size = new System.Drawing.Size(34, 13);
            this.LblType.TabIndex = 14;
            this.LblType.Text = "Type:";
            // 
            // LblSerialNumber
            // 
            this.LblSerialNumber.AutoSize = true;
            this.LblSerialNumber.Location = new System.Drawing.Point(6, 218);
            this.LblSerialNumber.Name = "LblSerialNumber";
            this.LblSerialNumber.Size = new System.Drawing.Size(64, 13);
            this.LblSerialNumber.TabIndex = 16;
            this.LblSerialNumber.Text = "No de série:";
            // 
            // LblEquipmentState
            // 
            this.LblEquipmentState.AutoSize = true;
            this.LblEquipmentState.Location = new System.Drawing.Point(6, 433);
            this.LblEquipmentState.Name = "LblEquipmentState";
            this.LblEquipmentState.Size = new System.Drawing.Size(29, 13);
            this.LblEquipmentState.TabIndex = 34;
            this.LblEquipmentState.Text = "Etat:";
            // 
            // LblInstallationDate
            // 
            this.LblInstallationDate.AutoSize = true;
            this.LblInstallationDate.Location = new System.Drawing.Point(314, 273);
            this.LblInstallationDate.Name = "LblInstallationDate";
            this.LblInstallationDate.Size = new System.Drawing.Size(93, 13);
            this.LblInstallationDate.TabIndex = 24;
            this.LblInstallationDate.Text = "Date d'installation:";
            // 
            // LblWarrantyDate
            // 
            this.LblWarrantyDate.AutoSize = true;
            this.LblWarrantyDate.Location = new System.Drawing.Point(6, 273);
            this.LblWarrantyDate.Name = "LblWarrantyDate";
            this.LblWarrantyDate.Size = new System.Drawing.Size(89, 13);
            this.LblWarrantyDate.TabIndex = 22;
            this.LblWarrantyDate.Text = "Date de garantie:";
            // 
            // LblRevocationDate
            // 
            this.LblRevocationDate.AutoSize = true;
            this.LblRevocationDate.Location = new System.Drawing.Point(6, 299);
            this.LblRevocationDate.Name = "LblRevocationDate";
            this.LblRevocationDate.Size = new System.Drawing.Size(86, 13);
            this.LblRevocationDate.TabIndex = 26;
            this.LblRevocationDate.Text = "Date révocation:";
            // 
            // TxtEquipmentName
            // 
            this.TxtEquipmentName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtEquipmentName.Location = new System.Drawing.Point(140, 32);
            this.TxtEquipmentName.MaxLength = 50;
            this.TxtEquipmentName.Name = "TxtEquipmentName";
            this.TxtEquipmentName.Size = new System.Drawing.Size(397, 20);
            this.TxtEquipmentName.TabIndex = 3;
            // 
            // TxtDescription
            // 
            this.TxtDescription.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtDescription.Location = new System.Drawing.Point(140, 84);
            this.TxtDescription.MaxLength = 255;
            this.TxtDescription.Name = "TxtDescription";
            this.TxtDescription.Size = new System.Drawing.Size(397, 20);
            this.TxtDescription.TabIndex = 7;
            // 
            // TxtModel
            // 
            this.TxtModel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtModel.Location = new System.Drawing.Point(140, 163);
            this.TxtModel.MaxLength = 50;
            this.TxtModel.Name = "TxtModel";
            this.TxtModel.Size = new System.Drawing.Size(397, 20);
            this.TxtModel.TabIndex = 13;
            // 
            // DtpManufactureDate
            // 
            this.DtpManufactureDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.DtpManufactureDate.Location = new System.Drawing.Point(140, 241);
            this.DtpManufactureDate.Name = "DtpManufactureDate";
            this.DtpManufactureDate.ShowCheckBox = true;
            this.DtpManufactureDate.Size = new System.Drawing.Size(98, 20);
            this.DtpManufactureDate.TabIndex = 19;
            this.DtpManufactureDate.Value = new System.DateTime(2000, 1, 1, 0, 0, 0, 0);
            // 
            // DtpPurchaseDate
            // 
            this.DtpPurchaseDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.DtpPurchaseDate.Location = new System.Drawing.Point(439, 241);
            this.DtpPurchaseDate.Name = "DtpPurchaseDate";
            this.DtpPurchaseDate.ShowCheckBox = true;
            this.DtpPurchaseDate.Size = new System.Drawing.Size(98, 20);
            this.DtpPurchaseDate.TabIndex = 21;
            this.DtpPurchaseDate.Value = new System.DateTime(2000, 1, 1, 0, 0, 0, 0);
            // 
            // CmbSupplier
            // 
            this.CmbSupplier.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.CmbSupplier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbSupplier.FormattingEnabled = true;
            this.CmbSupplier.Location = new System.Drawing.Point(140, 110);
            this.CmbSupplier.Name = "CmbSupplier";
            this.CmbSupplier.Size = new System.Drawing.Size(397, 21);
            this.CmbSupplier.TabIndex = 9;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnOk.Location = new System.Drawing.Point(12, 581);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 4;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(567, 581);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 2;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            this.BtnCancel.Click += new System.EventHandler(this.BtnCancel_Click);
            // 
            // CmbEquipmentGroup
            // 
            this.CmbEquipmentGroup.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.CmbEquipmentGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbEquipmentGroup.FormattingEnabled = true;
            this.CmbEquipmentGroup.Location = new System.Drawing.Point(140, 386);
            this.CmbEquipmentGroup.Name = "CmbEquipmentGroup";
            this.CmbEquipmentGroup.Size = new System.Drawing.Size(397, 21);
            this.CmbEquipmentGroup.TabIndex = 33;
            // 
            // LblEquipmentGroup
            // 
            this.LblEquipmentGroup.AutoSize = true;
            this.LblEquipmentGroup.Location = new System.Drawing.Point(6, 389);
            this.LblEquipmentGroup.Name = "LblEquipmentGroup";
            this.LblEquipmentGroup.Size = new System.Drawing.Size(109, 13);
            this.LblEquipmentGroup.TabIndex = 32;
            this.LblEquipmentGroup.Text = "Groupe maintenance:";
            // 
            // TxtMark
            // 
            this.TxtMark.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtMark.Location = new System.Drawing.Point(140, 137);
            this.TxtMark.MaxLength = 50;
            this.TxtMark.Name = "TxtMark";
            this.TxtMark.Size = new System.Drawing.Size(397, 20);
            this.TxtMark.TabIndex = 11;
            // 
            // TxtEquipmentType
            // 
            this.TxtEquipmentType.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtEquipmentType.Location = new System.Drawing.Point(140, 6);
            this.TxtEquipmentType.MaxLength = 50;
            this.TxtEquipmentType.Name = "TxtEquipmentType";
            this.TxtEquipmentType.ReadOnly = true;
            this.TxtEquipmentType.Size = new System.Drawing.Size(397, 20);
            this.TxtEquipmentType.TabIndex = 1;
            // 
            // TxtEquipmentIdentifier
            // 
            this.TxtEquipmentIdentifier.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtEquipmentIdentifier.Location = new System.Drawing.Point(140, 58);
            this.TxtEquipmentIdentifier.MaxLength = 50;
            this.TxtEquipmentIdentifier.Name = "TxtEquipmentIdentifier";
            this.TxtEquipmentIdentifier.Size = new System.Drawing.Size(397, 20);
            this.TxtEquipmentIdentifier.TabIndex = 5;
            // 
            // TxtType
            // 
            this.TxtType.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtType.Location = new System.Drawing.Point(140, 189);
            this.TxtType.MaxLength = 50;
            this.TxtType.Name = "TxtType";
            this.TxtType.Size = new System.Drawing.Size(397, 20);
            this.TxtType.TabIndex = 15;
            // 
            // TcoEquipment
            // 
            this.TcoEquipment.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TcoEquipment.Controls.Add(this.TpaEquipmentMain);
            this.TcoEquipment.Controls.Add(this.TpaEquipmentLink);
            this.TcoEquipment.Controls.Add(this.TpaEquipmentDocumentation);
            this.TcoEquipment.Controls.Add(this.TpaEquipmentComment);
            this.TcoEquipment.Controls.Add(this.TpaEquipmentElement);
            this.TcoEquipment.Location = new System.Drawing.Point(12, 12);
            this.TcoEquipment.Name = "TcoEquipment";
            this.TcoEquipment.SelectedIndex = 0;
            this.TcoEquipment.Size = new System.Drawing.Size(638, 563);
            this.TcoEquipment.TabIndex = 0;
            // 
            // TpaEquipmentMain
            // 
            this.TpaEquipmentMain.Controls.Add(this.ChkEquipmentLinked);
            this.TpaEquipmentMain.Controls.Add(this.LblEquipmentLinked);
            this.TpaEquipmentMain.Controls.Add(this.LblDepartment);
            this.TpaEquipmentMain.Controls.Add(this.CmbDepartment);
            this.TpaEquipmentMain.Controls.Add(this.LblLocationDetail);
            this.TpaEquipmentMain.Controls.Add(this.TxtLocationDetail);
            this.TpaEquipmentMain.Controls.Add(this.LblEquipmentGroup);
            this.TpaEquipmentMain.Controls.Add(this.CmbEquipmentGroup);
            this.TpaEquipmentMain.Controls.Add(this.LblRevocationDate);
            this.TpaEquipmentMain.Controls.Add(this.DtpRevocationDate);
            this.TpaEquipmentMain.Controls.Add(this.LblInstallationDate);
            this.TpaEquipmentMain.Controls.Add(this.DtpInstallationDate);
            this.TpaEquipmentMain.Controls.Add(this.LblWarrantyDate);
            this.TpaEquipmentMain.Controls.Add(this.DtpWarrantyDate);
            this.TpaEquipmentMain.Controls.Add(this.CmbEquipmentState);
            this.TpaEquipmentMain.Controls.Add(this.LblEquipmentState);
            this.TpaEquipmentMain.Controls.Add(this.LblSerialNumber);
            this.TpaEquipmentMain.Controls.Add(this.TxtSerialNumber);
            this.TpaEquipmentMain.Controls.Add(this.LblSupplier);
            this.TpaEquipmentMain.Controls.Add(this.LblType);
            this.TpaEquipmentMain.Controls.Add(this.CmbSupplier);
            this.TpaEquipmentMain.Controls.Add(this.TxtType);
            this.TpaEquipmentMain.Controls.Add(this.LblMark);
            this.TpaEquipmentMain.Controls.Add(this.LblEquipmentType);
            this.TpaEquipmentMain.Controls.Add(this.TxtEquipmentName);
            this.TpaEquipmentMain.Controls.Add(this.LblEquipmentIdentifier);
            this.TpaEquipmentMain.Controls.Add(this.LblPurchaseDate);
            this.TpaEquipmentMain.Controls.Add(this.DtpPurchaseDate);
            this.TpaEquipmentMain.Controls.Add(this.LblManufactureDate);
            this.TpaEquipmentMain.Controls.Add(this.LblDescription);
            this.TpaEquipmentMain.Controls.Add(this.TxtEquipmentIdentifier);
            this.TpaEquipmentMain.Controls.Add(this.DtpManufactureDate);
            this.TpaEquipmentMain.Controls.Add(this.TxtDescription);
            this.TpaEquipmentMain.Controls.Add(this.TxtModel);
            this.TpaEquipmentMain.Controls.Add(this.TxtEquipmentType);
            this.TpaEquipmentMain.Controls.Add(this.TxtMark);
            this.TpaEquipmentMain.Controls.Add(this.LblEquipmentName);
            this.TpaEquipmentMain.Controls.Add(this.LblModel);
            this.TpaEquipmentMain.Location = new System.Drawing.Point(4, 22);
            this.TpaEquipmentMain.Name = "TpaEquipmentMain";
            this.TpaEquipmentMain.Padding = new System.Windows.Forms.Padding(3);
            this.TpaEquipmentMain.Size = new System.Drawing.Size(630, 537);
            this.TpaEquipmentMain.TabIndex = 0;
            this.TpaEquipmentMain.Text = "Données de base";
            this.TpaEquipmentMain.UseVisualStyleBackColor = true;
            // 
            // ChkEquipmentLinked
            // 
            this.ChkEquipmentLinked.AutoSize = true;
            this.ChkEquipmentLinked.Enabled = false;
            this.ChkEquipmentLinked.Location = new System.Drawing.Point(140, 506);
            this.ChkEquipmentLinked.Name = "ChkEquipmentLinked";
            this.ChkEquipmentLinked.Size = new System.Drawing.Size(15, 14);
            this.ChkEquipmentLinked.TabIndex = 37;
            this.ChkEquipmentLinked.UseVisualStyleBackColor = true;
            // 
            // LblEquipmentLinked
            // 
            this.LblEquipmentLinked.AutoSize = true;
            this.LblEquipmentLinked.Location = new System.Drawing.Point(6, 506);
            this.LblEquipmentLinked.Name = "LblEquipmentLinked";
            this.LblEquipmentLinked.Size = new System.Drawing.Size(24, 13);
            this.LblEquipmentLinked.TabIndex = 36;
            this.LblEquipmentLinked.Text = "Lié:";
            // 
            // LblDepartment
            // 
            this.LblDepartment.AutoSize = true;
            this.LblDepartment.Location = new System.Drawing.Point(6, 362);
            this.LblDepartment.Name = "LblDepartment";
            this.LblDepartment.Size = new System.Drawing.Size(71, 13);
            this.LblDepartment.TabIndex = 30;
            this.LblDepartment.Text = "Département:";
            // 
            // CmbDepartment
            // 
            this.CmbDepartment.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.CmbDepartment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbDepartment.FormattingEnabled = true;
            this.CmbDepartment.Location = new System.Drawing.Point(140, 359);
            this.CmbDepartment.Name = "CmbDepartment";
            this.CmbDepartment.Size = new System.Drawing.Size(397, 21);
            this.CmbDepartment.TabIndex = 31;
            // 
            // LblLocationDetail
            // 
            this.LblLocationDetail.AutoSize = true;
            this.LblLocationDetail.Location = new System.Drawing.Point(6, 337);
            this.LblLocationDetail.Name = "LblLocationDetail";
            this.LblLocationDetail.Size = new System.Drawing.Size(122, 13);
            this.LblLocationDetail.TabIndex = 28;
            this.LblLocationDetail.Text = "Détail de l'emplacement:";
            // 
            // TxtLocationDetail
            // 
            this.TxtLocationDetail.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtLocationDetail.Location = new System.Drawing.Point(140, 334);
            this.TxtLocationDetail.MaxLength = 50;
            this.TxtLocationDetail.Name = "TxtLocationDetail";
            this.TxtLocationDetail.Size = new System.Drawing.Size(397, 20);
            this.TxtLocationDetail.TabIndex = 29;
            // 
            // DtpRevocationDate
            // 
            this.DtpRevocationDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.DtpRevocationDate.Location = new System.Drawing.Point(140, 293);
            this.DtpRevocationDate.Name = "DtpRevocationDate";
            this.DtpRevocationDate.ShowCheckBox = true;
            this.DtpRevocationDate.Size = new System.Drawing.Size(98, 20);
            this.DtpRevocationDate.TabIndex = 27;
            this.DtpRevocationDate.Value = new System.DateTime(2000, 1, 1, 0, 0, 0, 0);
            // 
            // DtpInstallationDate
            // 
            this.DtpInstallationDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.DtpInstallationDate.Location = new System.Drawing.Point(439, 267);
            this.DtpInstallationDate.Name = "DtpInstallationDate";
            this.DtpInstallationDate.ShowCheckBox = true;
            this.DtpInstallationDate.Size = new System.Drawing.Size(98, 20);
            this.DtpInstallationDate.TabIndex = 25;
            this.DtpInstallationDate.Value = new System.DateTime(2000, 1, 1, 0, 0, 0, 0);
            // 
            // DtpWarrantyDate
            // 
            this.DtpWarrantyDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.DtpWarrantyDate.Location = new System.Drawing.Point(140, 267);
            this.DtpWarrantyDate.Name = "DtpWarrantyDate";
            this.DtpWarrantyDate.ShowCheckBox = true;
            this.DtpWarrantyDate.Size = new System.Drawing.Size(98, 20);
            this.DtpWarrantyDate.TabIndex = 23;
            this.DtpWarrantyDate.Value = new System.DateTime(2000, 1, 1, 0, 0, 0, 0);
            // 
            // CmbEquipmentState
            // 
            this.CmbEquipmentState.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.CmbEquipmentState.DisplayMember = "pkconstructeur";
            this.CmbEquipmentState.FormattingEnabled = true;
            this.CmbEquipmentState.Location = new System.Drawing.Point(140, 430);
            this.CmbEquipmentState.Name = "CmbEquipmentState";
            this.CmbEquipmentState.Size = new System.Drawing.Size(397, 21);
            this.CmbEquipmentState.TabIndex = 35;
            this.CmbEquipmentState.ValueMember = "pkconstructeur";
            // 
            // TxtSerialNumber
            // 
            this.TxtSerialNumber.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtSerialNumber.Location = new System.Drawing.Point(140, 215);
            this.TxtSerialNumber.MaxLength = 50;
            this.TxtSerialNumber.Name = "TxtSerialNumber";
            this.TxtSerialNumber.Size = new System.Drawing.Size(397, 20);
            this.TxtSerialNumber.TabIndex = 17;
            // 
            // TpaEquipmentLink
            // 
            this.TpaEquipmentLink.Controls.Add(this.TxtTreeNodeTechnique);
            this.TpaEquipmentLink.Controls.Add(this.TxtTreeNodeOrganisation);
            this.TpaEquipmentLink.Controls.Add(this.TxtTreeNodeLocation);
            this.TpaEquipmentLink.Controls.Add(this.BtnTreeNodeTechnique);
            this.TpaEquipmentLink.Controls.Add(this.BtnTreeNodeLocation);
            this.TpaEquipmentLink.Controls.Add(this.BtnTreeNodeOrganisation);
            this.TpaEquipmentLink.Controls.Add(this.LblTreeNodeTechnique);
            this.TpaEquipmentLink.Controls.Add(this.LblTreeNodeOrganisation);
            this.TpaEquipmentLink.Controls.Add(this.LblTreeNodeLocation);
            this.TpaEquipmentLink.Location = new System.Drawing.Point(4, 22);
            this.TpaEquipmentLink.Name = "TpaEquipmentLink";
            this.TpaEquipmentLink.Padding = new System.Windows.Forms.Padding(3);
            this.TpaEquipmentLink.Size = new System.Drawing.Size(630, 537);
            this.TpaEquipmentLink.TabIndex = 1;
            this.TpaEquipmentLink.Text = "Liens";
            this.TpaEquipmentLink.UseVisualStyleBackColor = true;
            // 
            // TxtTreeNodeTechnique
            // 
            this.TxtTreeNodeTechnique.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtTreeNodeTechnique.Location = new System.Drawing.Point(155, 84);
            this.TxtTreeNodeTechnique.MaxLength = 255;
            this.TxtTreeNodeTechnique.Name = "TxtTreeNodeTechnique";
            this.TxtTreeNodeTechnique.ReadOnly = true;
            this.TxtTreeNodeTechnique.Size = new System.Drawing.Size(397, 20);
            this.TxtTreeNodeTechnique.TabIndex = 16;
            this.TxtTreeNodeTechnique.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TxtTreeNodeItem_KeyDown);
            // 
            // TxtTreeNodeOrganisation
            // 
            this.TxtTreeNodeOrganisation.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtTreeNodeOrganisation.Location = new System.Drawing.Point(155, 51);
            this.TxtTreeNodeOrganisation.MaxLength = 255;
            this.TxtTreeNodeOrganisation.Name = "TxtTreeNodeOrganisation";
            this.TxtTreeNodeOrganisation.ReadOnly = true;
            this.TxtTreeNodeOrganisation.Size = new System.Drawing.Size(397, 20);
            this.TxtTreeNodeOrganisation.TabIndex = 13;
            this.TxtTreeNodeOrganisation.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TxtTreeNodeItem_KeyDown);
            // 
            // TxtTreeNodeLocation
            // 
            this.TxtTreeNodeLocation.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtTreeNodeLocation.Location = new System.Drawing.Point(155, 18);
            this.TxtTreeNodeLocation.MaxLength = 255;
            this.TxtTreeNodeLocation.Name = "TxtTreeNodeLocation";
            this.TxtTreeNodeLocation.ReadOnly = true;
            this.TxtTreeNodeLocation.Size = new System.Drawing.Size(397, 20);
            this.TxtTreeNodeLocation.TabIndex = 10;
            this.TxtTreeNodeLocation.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TxtTreeNodeItem_KeyDown);
            // 
            // BtnTreeNodeTechnique
            // 
            this.BtnTreeNodeTechnique.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnTreeNodeTechnique.Location = new System.Drawing.Point(558, 80);
            this.BtnTreeNodeTechnique.Name = "BtnTreeNodeTechnique";
            this.BtnTreeNodeTechnique.Size = new System.Drawing.Size(27, 27);
            this.BtnTreeNodeTechnique.TabIndex = 17;
            this.BtnTreeNodeTechnique.Text = "...";
            this.BtnTreeNodeTechnique.UseVisualStyleBackColor = true;
            this.BtnTreeNodeTechnique.Click += new System.EventHandler(this.BtnSelectTechnicalTreeNode_Click);
            // 
            // BtnTreeNodeLocation
            // 
            this.BtnTreeNodeLocation.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnTreeNodeLocation.Location = new System.Drawing.Point(558, 14);
            this.BtnTreeNodeLocation.Name = "BtnTreeNodeLocation";
            this.BtnTreeNodeLocation.Size = new System.Drawing.Size(27, 27);
            this.BtnTreeNodeLocation.TabIndex = 14;
            this.BtnTreeNodeLocation.Text = "...";
            this.BtnTreeNodeLocation.UseVisualStyleBackColor = true;
            this.BtnTreeNodeLocation.Click += new System.EventHandler(this.BtnSelectLocationTreeNode_Click);
            // 
            // BtnTreeNodeOrganisation
            // 
            this.BtnTreeNodeOrganisation.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnTreeNodeOrganisation.Location = new System.Drawing.Point(558, 47);
            this.BtnTreeNodeOrganisation.Name = "BtnTreeNodeOrganisation";
            this.BtnTreeNodeOrganisation.Size = new System.Drawing.Size(27, 27);
            this.BtnTreeNodeOrganisation.TabIndex = 11;
            this.BtnTreeNodeOrganisation.Text = "...";
            this.BtnTreeNodeOrganisation.UseVisualStyleBackColor = true;
            this.BtnTreeNodeOrganisation.Click += new System.EventHandler(this.BtnSelectOrganisationTreeNode_Click);
            // 
            // LblTreeNodeTechnique
            // 
            this.LblTreeNodeTechnique.AutoSize = true;
            this.LblTreeNodeTechnique.Location = new System.Drawing.Point(19, 87);
            this.LblTreeNodeTechnique.Name = "LblTreeNodeTechnique";
            this.LblTreeNodeTechnique.Size = new System.Drawing.Size(80, 13);
            this.LblTreeNodeTechnique.TabIndex = 15;
            this.LblTreeNodeTechnique.Text = "Lien technique:";
            // 
            // LblTreeNodeOrganisation
            // 
            this.LblTreeNodeOrganisation.AutoSize = true;
            this.LblTreeNodeOrganisation.Location = new System.Drawing.Point(19, 54);
            this.LblTreeNodeOrganisation.Name = "LblTreeNodeOrganisation";
            this.LblTreeNodeOrganisation.Size = new System.Drawing.Size(104, 13);
            this.LblTreeNodeOrganisation.TabIndex = 12;
            this.LblTreeNodeOrganisation.Text = "Lien organisationnel:";
            // 
            // LblTreeNodeLocation
            // 
            this.LblTreeNodeLocation.AutoSize = true;
            this.LblTreeNodeLocation.Location = new System.Drawing.Point(19, 21);
            this.LblTreeNodeLocation.Name = "LblTreeNodeLocation";
            this.LblTreeNodeLocation.Size = new System.Drawing.Size(98, 13);
            this.LblTreeNodeLocation.TabIndex = 9;
            this.LblTreeNodeLocation.Text = "Lien géographique:";
            // 
            // TpaEquipmentDocumentation
            // 
            this.TpaEquipmentDocumentation.Controls.Add(this.ctlDocumentList1);
            this.TpaEquipmentDocumentation.Location = new System.Drawing.Point(4, 22);
            this.TpaEquipmentDocumentation.Name = "TpaEquipmentDocumentation";
            this.TpaEquipmentDocumentation.Size = new System.Drawing.Size(630, 537);
            this.TpaEquipmentDocumentation.TabIndex = 2;
            this.TpaEquipmentDocumentation.Text = "Documentation";
            this.TpaEquipmentDocumentation.UseVisualStyleBackColor = true;
            // 
            // ctlDocumentList1
            // 
            this.ctlDocumentList1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ctlDocumentList1.ExcludedDocumentIDs = ((System.Collections.Generic.List<int>)(resources.GetObject("ctlDocumentList1.ExcludedDocumentIDs")));
            this.ctlDocumentList1.Location = new System.Drawing.Point(0, 0);
            this.ctlDocumentList1.Name = "ctlDocumentList1";
            this.ctlDocumentList1.ShowOwnedColumn = true;
            this.ctlDocumentList1.Size = new System.Drawing.Size(630, 537);
            this.ctlDocumentList1.TabIndex = 0;
            this.ctlDocumentList1.TableLinkID = 0;
            this.ctlDocumentList1.TableName = null;
            // 
            // TpaEquipmentComment
            // 
            this.TpaEquipmentComment.Location = new System.Drawing.Point(4, 22);
            this.TpaEquipmentComment.Name = "TpaEquipmentComment";
            this.TpaEquipmentComment.Size = new System.Drawing.Size(630, 537);
            this.TpaEquipmentComment.TabIndex = 3;
            this.TpaEquipmentComment.Text = "Commentaires";
            this.TpaEquipmentComment.UseVisualStyleBackColor = true;
            // 
            // TpaEquipmentElement
            // 
            this.TpaEquipmentElement.Controls.Add(this.ctlEquipmentTree1);
            this.TpaEquipmentElement.Location = new System.Drawing.Point(4, 22);
            this.TpaEquipmentElement.Name = "TpaEquipmentElement";
            this.TpaEquipmentElement.Size = new System.Drawing.Size(630, 537);
            this.TpaEquipmentElement.TabIndex = 4;
            this.TpaEquipmentElement.Text = "Eléments";
            this.TpaEquipmentElement.UseVisualStyleBackColor = true;
            // 
            // ctlEquipmentTree1
            // 
            this.ctlEquipmentTree1.ActEquipment = null;
            this.ctlEquipmentTree1.ActEquipmentGroup = null;
            this.ctlEquipmentTree1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ctlEquipmentTree1.Location = new System.Drawing.Point(0, 0);
            this.ctlEquipmentTree1.Name = "ctlEquipmentTree1";
            this.ctlEquipmentTree1.Size = new System.Drawing.Size(630, 537);
            this.ctlEquipmentTree1.TabIndex = 0;
            // 
            // FormEquipmentDetail
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(654, 616);
            this.Controls.Add(this.TcoEquipment);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormEquipmentDetail";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Saisie d'un équipement";
            this.Load += new System.EventHandler(this.FormEquipmentDetail_Load);
            this.TcoEquipment.ResumeLayout(false);
            this.TpaEquipmentMain.ResumeLayout(false);
            this.TpaEquipmentMain.PerformLayout();
            this.TpaEquipmentLink.ResumeLayout(false);
            this.TpaEquipmentLink.PerformLayout();
            this.TpaEquipmentDocumentation.ResumeLayout(false);
            this.TpaEquipmentElement.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.TextBox TxtEquipmentName;
        private System.Windows.Forms.TextBox TxtDescription;
        private System.Windows.Forms.TextBox TxtModel;
        private System.Windows.Forms.DateTimePicker DtpManufactureDate;
        private System.Windows.Forms.DateTimePicker DtpPurchaseDate;
        private System.Windows.Forms.ComboBox CmbSupplier;
        private System.Windows.Forms.Button BtnOk;
        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.ComboBox CmbEquipmentGroup;
        private System.Windows.Forms.Label LblEquipmentGroup;
        private System.Windows.Forms.TextBox TxtMark;
        private System.Windows.Forms.TextBox TxtEquipmentType;
        private System.Windows.Forms.TextBox TxtEquipmentIdentifier;
        private System.Windows.Forms.TextBox TxtType;
        private System.Windows.Forms.TabControl TcoEquipment;
        private System.Windows.Forms.TabPage TpaEquipmentMain;
        private System.Windows.Forms.DateTimePicker DtpRevocationDate;
        private System.Windows.Forms.DateTimePicker DtpInstallationDate;
        private System.Windows.Forms.DateTimePicker DtpWarrantyDate;
        private System.Windows.Forms.ComboBox CmbEquipmentState;
        private System.Windows.Forms.TextBox TxtSerialNumber;
        private System.Windows.Forms.TabPage TpaEquipmentLink;
        private System.Windows.Forms.TabPage TpaEquipmentDocumentation;
        private System.Windows.Forms.TabPage TpaEquipmentComment;
        private System.Windows.Forms.TabPage TpaEquipmentElement;
        private System.Windows.Forms.Label LblEquipmentName;
        private System.Windows.Forms.Label LblDescription;
        private System.Windows.Forms.Label LblModel;
        private System.Windows.Forms.Label LblManufactureDate;
        private System.Windows.Forms.Label LblPurchaseDate;
        private System.Windows.Forms.Label LblSupplier;
        private System.Windows.Forms.Label LblMark;
        private System.Windows.Forms.Label LblEquipmentType;
        private System.Windows.Forms.Label LblEquipmentIdentifier;
        private System.Windows.Forms.Label LblType;
        private System.Windows.Forms.Label LblSerialNumber;
        private System.Windows.Forms.Label LblEquipmentState;
        private System.Windows.Forms.Label LblInstallationDate;
        private System.Windows.Forms.Label LblWarrantyDate;
        private System.Windows.Forms.Label LblRevocationDate;
        private System.Windows.Forms.Label LblLocationDetail;
        private System.Windows.Forms.TextBox TxtLocationDetail;
        private System.Windows.Forms.Label LblDepartment;
        private System.Windows.Forms.ComboBox CmbDepartment;
        private System.Windows.Forms.TextBox TxtTreeNodeTechnique;
        private System.Windows.Forms.TextBox TxtTreeNodeOrganisation;
        private System.Windows.Forms.TextBox TxtTreeNodeLocation;
        private System.Windows.Forms.Button BtnTreeNodeTechnique;
        private System.Windows.Forms.Button BtnTreeNodeLocation;
        private System.Windows.Forms.Button BtnTreeNodeOrganisation;
        private System.Windows.Forms.Label LblTreeNodeTechnique;
        private System.Windows.Forms.Label LblTreeNodeOrganisation;
        private System.Windows.Forms.Label LblTreeNodeLocation;
        private CtlDocumentList ctlDocumentList1;
        private CtlEquipmentTree ctlEquipmentTree1;
        private System.Windows.Forms.CheckBox ChkEquipmentLinked;
        private System.Windows.Forms.Label LblEquipmentLinked;
    }
}
