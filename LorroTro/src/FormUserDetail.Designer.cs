namespace LorroTro
{
    partial class FormUserDetail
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

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormUserDetail));
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.TxtUserLastName = new System.Windows.Forms.TextBox();
            this.LblPassword = new System.Windows.Forms.Label();
            this.LblEmail = new System.Windows.Forms.Label();
            this.TxtPassword = new System.Windows.Forms.TextBox();
            this.TxtEmail = new System.Windows.Forms.TextBox();
            this.LblUserLastName = new System.Windows.Forms.Label();
            this.LblUserShortName = new System.Windows.Forms.Label();
            this.TxtUserShortName = new System.Windows.Forms.TextBox();
            this.LblPhone = new System.Windows.Forms.Label();
            this.TxtPhone = new System.Windows.Forms.TextBox();
            this.TxtFax = new System.Windows.Forms.TextBox();
            this.LblFax = new System.Windows.Forms.Label();
            this.LblUserFirstName = new System.Windows.Forms.Label();
            this.TxtUserFirstName = new System.Windows.Forms.TextBox();
            this.GpbUserUserRole = new System.Windows.Forms.GroupBox();
            this.OlvUserUserRole = new BrightIdeasSoftware.ObjectListView();
            this.OlvColUserRoleName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColTreeNodeItemName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColSendSMS = new BrightIdeasSoftware.OLVColumn();
            this.OlvColSendMail = new BrightIdeasSoftware.OLVColumn();
            this.OlvColMsgSubOW = new BrightIdeasSoftware.OLVColumn();
            this.OlvColMsgSubOI = new BrightIdeasSoftware.OLVColumn();
            this.OlvColMsgSubOIR = new BrightIdeasSoftware.OLVColumn();
            this.OlvColMsgSubORC = new BrightIdeasSoftware.OLVColumn();
            this.OlvColMsgSubORR = new BrightIdeasSoftware.OLVColumn();
            this.OlvColMsgSubRIR = new BrightIdeasSoftware.OLVColumn();
            this.OlvColMsgSubMIS = new BrightIdeasSoftware.OLVColumn();
            this.OlvColMsgSubMIF = new BrightIdeasSoftware.OLVColumn();
            this.OlvColMsgSubMIR = new BrightIdeasSoftware.OLVColumn();
            this.OlvColMsgSubMIC = new BrightIdeasSoftware.OLVColumn();
            this.OlvColUse_UseRol_ID = new BrightIdeasSoftware.OLVColumn();
            this.OlvColUserUserRoleID = new BrightIdeasSoftware.OLVColumn();
            this.OlvColTreeNodeItemID = new BrightIdeasSoftware.OLVColumn();
            this.CmsUserUserRole = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.MnuUserUserRoleAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuUserUserRoleModify = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuUserUserRoleDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.LblIsMaintenanceUser = new System.Windows.Forms.Label();
            this.ChkIsMaintenanceUser = new System.Windows.Forms.CheckBox();
            this.GpbUserUserRole.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.OlvUserUserRole)).BeginInit();
            this.CmsUserUserRole.SuspendLayout();
            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(673, 471);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 18;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(12, 471);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 17;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // TxtUserLastName
            // 
            this.TxtUserLastName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtUserLastName.Location = new System.Drawing.Point(144, 38);
            this.TxtUserLastName.MaxLength = 50;
            this.TxtUserLastName.Name = "TxtUserLastName";
            this.TxtUserLastName.Size = new System.Drawing.Size(604, 20);
            this.TxtUserLastName.TabIndex = 3;
            this.TxtUserLastName.TextChanged += new System.EventHandler(this.TxtName_TextChanged);
            // 
            // LblPassword
            // 
            this.LblPassword.AutoSize = true;
            this.LblPassword.Location = new System.Drawing.Point(12, 119);
            this.LblPassword.Name = "LblPassword";
            this.LblPassword.Size = new System.Drawing.Size(56, 13);
            this.LblPassword.TabIndex = 8;
            this.LblPassword.Text = "Password:";
            // 
            // LblEmail
            // 
            this.LblEmail.AutoSize = true;
            this.LblEmail.Location = new System.Drawing.Point(12, 93);
            this.LblEmail.Name = "LblEmail";
            this.LblEmail.Size = new System.Drawing.Size(35, 13);
            this.LblEmail.TabIndex = 6;
            this.LblEmail.Text = "Email:";
            // 
            // TxtPassword
            // 
            this.TxtPassword.Location = new System.Drawing.Point(144, 116);
            this.TxtPassword.MaxLength = 255;
            this.TxtPassword.Name = "TxtPassword";
            this.TxtPassword.PasswordChar = '*';
            this.TxtPassword.Size = new System.Drawing.Size(150, 20);
            this.TxtPassword.TabIndex = 9;
            // 
            // TxtEmail
            // 
            this.TxtEmail.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtEmail.Location = new System.Drawing.Point(144, 90);
            this.TxtEmail.MaxLength = 255;
            this.TxtEmail.Name = "TxtEmail";
            this.TxtEmail.Size = new System.Drawing.Size(604, 20);
            this.TxtEmail.TabIndex = 7;
            // 
            // LblUserLastName
            // 
            this.LblUserLastName.AutoSize = true;
            this.LblUserLastName.Location = new System.Drawing.Point(12, 41);
            this.LblUserLastName.Name = "LblUserLastName";
            this.LblUserLastName.Size = new System.Drawing.Size(32, 13);
            this.LblUserLastName.TabIndex = 2;
            this.LblUserLastName.Text = "Nom:";
            // 
            // LblUserShortName
            // 
            this.LblUserShortName.AutoSize = true;
            this.LblUserShortName.Location = new System.Drawing.Point(12, 15);
            this.LblUserShortName.Name = "LblUserShortName";
            this.LblUserShortName.Size = new System.Drawing.Size(63, 13);
            this.LblUserShortName.TabIndex = 0;
            this.LblUserShortName.Text = "ShortName:";
            // 
            // TxtUserShortName
            // 
            this.TxtUserShortName.Location = new System.Drawing.Point(144, 12);
            this.TxtUserShortName.MaxLength = 50;
            this.TxtUserShortName.Name = "TxtUserShortName";
            this.TxtUserShortName.Size = new System.Drawing.Size(150, 20);
            this.TxtUserShortName.TabIndex = 1;
            this.TxtUserShortName.TextChanged += new System.EventHandler(this.TxtName_TextChanged);
            // 
            // LblPhone
            // 
            this.LblPhone.AutoSize = true;
            this.LblPhone.Location = new System.Drawing.Point(12, 145);
            this.LblPhone.Name = "LblPhone";
            this.LblPhone.Size = new System.Drawing.Size(41, 13);
            this.LblPhone.TabIndex = 10;
            this.LblPhone.Text = "Phone:";
            // 
            // TxtPhone
            // 
            this.TxtPhone.Location = new System.Drawing.Point(144, 142);
            this.TxtPhone.MaxLength = 255;
            this.TxtPhone.Name = "TxtPhone";
            this.TxtPhone.Size = new System.Drawing.Size(150, 20);
            this.TxtPhone.TabIndex = 11;
            // 
            // TxtFax
            // 
            this.TxtFax.Location = new System.Drawing.Point(144, 168);
            this.TxtFax.MaxLength = 255;
            this.TxtFax.Name = "TxtFax";
            this.TxtFax.Size = new System.Drawing.Size(150, 20);
            this.TxtFax.TabIndex = 13;
            // 
            // LblFax
            // 
            this.LblFax.AutoSize = true;
            this.LblFax.Location = new System.Drawing.Point(12, 171);
            this.LblFax.Name = "LblFax";
            this.LblFax.Size = new System.Drawing.Size(27, 13);
            this.LblFax.TabIndex = 12;
            this.LblFax.Text = "Fax:";
            // 
            // LblUserFirstName
            // 
            this.LblUserFirstName.AutoSize = true;
            this.LblUserFirstName.Location = new System.Drawing.Point(12, 67);
            this.LblUserFirstName.Name = "LblUserFirstName";
            this.LblUserFirstName.Size = new System.Drawing.Size(46, 13);
            this.LblUserFirstName.TabIndex = 4;
            this.LblUserFirstName.Text = "Prénom:";
            // 
            // TxtUserFirstName
            // 
            this.TxtUserFirstName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtUserFirstName.Location = new System.Drawing.Point(144, 64);
            this.TxtUserFirstName.MaxLength = 50;
            this.TxtUserFirstName.Name = "TxtUserFirstName";
            this.TxtUserFirstName.Size = new System.Drawing.Size(604, 20);
            this.TxtUserFirstName.TabIndex = 5;
            // 
            // GpbUserUserRole
            // 
            this.GpbUserUserRole.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.GpbUserUserRole.Controls.Add(this.OlvUserUserRole);
            this.GpbUserUserRole.Location = new System.Drawing.Point(12, 237);
            this.GpbUserUserRole.Name = "GpbUserUserRole";
            this.GpbUserUserRole.Size = new System.Drawing.Size(736, 228);
            this.GpbUserUserRole.TabIndex = 16;
            this.GpbUserUserRole.TabStop = false;
            this.GpbUserUserRole.Text = "GpbUserUserRole";
            // 
            // OlvUserUserRole
            // 
            this.OlvUserUserRole.AllColumns.Add(this.OlvColUserRoleName);
            this.OlvUserUserRole.AllColumns.Add(this.OlvColTreeNodeItemName);
            this.OlvUserUserRole.AllColumns.Add(this.OlvColSendSMS);
            this.OlvUserUserRole.AllColumns.Add(this.OlvColSendMail);
            this.OlvUserUserRole.AllColumns.Add(this.OlvColMsgSubOW);
            this.OlvUserUserRole.AllColumns.Add(this.OlvColMsgSubOI);
            this.OlvUserUserRole.AllColumns.Add(this.OlvColMsgSubOIR);
            this.OlvUserUserRole.AllColumns.Add(this.OlvColMsgSubORC);
            this.OlvUserUserRole.AllColumns.Add(this.OlvColMsgSubORR);
            this.OlvUserUserRole.AllColumns.Add(this.OlvColMsgSubRIR);
            this.OlvUserUserRole.AllColumns.Add(this.OlvColMsgSubMIS);
            this.OlvUserUserRole.AllColumns.Add(this.OlvColMsgSubMIF);
            this.OlvUserUserRole.AllColumns.Add(this.OlvColMsgSubMIR);
            this.OlvUserUserRole.AllColumns.Add(this.OlvColMsgSubMIC);
            this.OlvUserUserRole.AllColumns.Add(this.OlvColUse_UseRol_ID);
            this.OlvUserUserRole.AllColumns.Add(this.OlvColUserUserRoleID);
            this.OlvUserUserRole.AllColumns.Add(this.OlvColTreeNodeItemID);
            this.OlvUserUserRole.CellEditUseWholeCell = false;
            this.OlvUserUserRole.CheckedAspectName = "";
            this.OlvUserUserRole.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColUserRoleName,
            this.OlvColTreeNodeItemName,
            this.OlvColSendSMS,
            this.OlvColSendMail,
            this.OlvColMsgSubOW,
            this.OlvColMsgSubOI,
            this.OlvColMsgSubOIR,
            this.OlvColMsgSubORC,
            this.OlvColMsgSubORR,
            this.OlvColMsgSubRIR,
            this.OlvColMsgSubMIS,
            this.OlvColMsgSubMIF,
            this.OlvColMsgSubMIR,
            this.OlvColMsgSubMIC});
            this.OlvUserUserRole.ContextMenuStrip = this.CmsUserUserRole;
            this.OlvUserUserRole.Cursor = System.Windows.Forms.Cursors.Default;
            this.OlvUserUserRole.Dock = System.Windows.Forms.DockStyle.Fill;
            this.OlvUserUserRole.FullRowSelect = true;
            this.OlvUserUserRole.Location = new System.Drawing.Point(3, 16);
            this.OlvUserUserRole.Name = "OlvUserUserRole";
            this.OlvUserUserRole.ShowGroups = false;
            this.OlvUserUserRole.ShowImagesOnSubItems = true;
            this.OlvUserUserRole.Size = new System.Drawing.Size(730, 209);
            this.OlvUserUserRole.TabIndex = 0;
            this.OlvUserUserRole.UseCompatibleStateImageBehavior = false;
            this.OlvUserUserRole.UseFilterIndicator = true;
            this.OlvUserUserRole.UseFiltering = true;
            this.OlvUserUserRole.UseSubItemCheckBoxes = true;
            this.OlvUserUserRole.View = System.Windows.Forms.View.Details;
            this.OlvUserUserRole.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.OlvUserUserRole_MouseDoubleClick);
            // 
            // OlvColUserRoleName
            // 
            this.OlvColUserRoleName.AspectName = "UserRoleName";
            this.OlvColUserRoleName.Text = "UserRoleName";
            this.OlvColUserRoleName.Width = 100;
            // 
            // OlvColTreeNodeItemName
            // 
            this.OlvColTreeNodeItemName.AspectName = "TreeNodeItemName";
            this.OlvColTreeNodeItemName.Text = "TreeNodeItemName";
            this.OlvColTreeNodeItemName.Width = 100;
            // 
            // OlvColSendSMS
            // 
            this.OlvColSendSMS.AspectName = "SendSMS";
            this.OlvColSendSMS.CheckBoxes = true;
            this.OlvColSendSMS.Groupable = false;
            this.OlvColSendSMS.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColSendSMS.IsEditable = false;
            this.OlvColSendSMS.Text = "SendSMS";
            this.OlvColSendSMS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // OlvColSendMail
            // 
            this.OlvColSendMail.AspectName = "SendMail";
            this.OlvColSendMail.CheckBoxes = true;
            this.OlvColSendMail.Groupable = false;
            this.OlvColSendMail.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColSendMail.IsEditable = false;
            this.OlvColSendMail.Text = "SendMail";
            this.OlvColSendMail.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // OlvColMsgSubOW
            // 
            this.OlvColMsgSubOW.AspectName = "MsgSubOW";
            this.OlvColMsgSubOW.CheckBoxes = true;
            this.OlvColMsgSubOW.Groupable = false;
            this.OlvColMsgSubOW.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubOW.IsEditable = false;
            this.OlvColMsgSubOW.Text = "MsgSubOW";
            this.OlvColMsgSubOW.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubOW.Width = 40;
            // 
            // OlvColMsgSubOI
            // 
            this.OlvColMsgSubOI.AspectName = "MsgSubOI";
            this.OlvColMsgSubOI.CheckBoxes = true;
            this.OlvColMsgSubOI.Groupable = false;
            this.OlvColMsgSubOI.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubOI.IsEditable = false;
            this.OlvColMsgSubOI.Text = "MsgSubOI";
            this.OlvColMsgSubOI.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubOI.Width = 40;
            // 
            // OlvColMsgSubOIR
            // 
            this.OlvColMsgSubOIR.AspectName = "MsgSubOIR";
            this.OlvColMsgSubOIR.CheckBoxes = true;
            this.OlvColMsgSubOIR.Groupable = false;
            this.OlvColMsgSubOIR.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubOIR.IsEditable = false;
            this.OlvColMsgSubOIR.Text = "MsgSubOIR";
            this.OlvColMsgSubOIR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubOIR.Width = 40;
            // 
            // OlvColMsgSubORC
            // 
            this.OlvColMsgSubORC.AspectName = "MsgSubORC";
            this.OlvColMsgSubORC.CheckBoxes = true;
            this.OlvColMsgSubORC.Groupable = false;
            this.OlvColMsgSubORC.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubORC.IsEditable = false;
            this.OlvColMsgSubORC.Text = "MsgSubORC";
            this.OlvColMsgSubORC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubORC.Width = 40;
            // 
            // OlvColMsgSubORR
            // 
            this.OlvColMsgSubORR.AspectName = "MsgSubORR";
            this.OlvColMsgSubORR.CheckBoxes = true;
            this.OlvColMsgSubORR.Groupable = false;
            this.OlvColMsgSubORR.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubORR.IsEditable = false;
            this.OlvColMsgSubORR.Text = "MsgSubORR";
            this.OlvColMsgSubORR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubORR.Width = 40;
            // 
            // OlvColMsgSubRIR
            // 
            this.OlvColMsgSubRIR.AspectName = "MsgSubRIR";
            this.OlvColMsgSubRIR.CheckBoxes = true;
            this.OlvColMsgSubRIR.Groupable = false;
            this.OlvColMsgSubRIR.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubRIR.IsEditable = false;
            this.OlvColMsgSubRIR.Text = "MsgSubRIR";
            this.OlvColMsgSubRIR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubRIR.Width = 40;
            // 
            // OlvColMsgSubMIS
            // 
            this.OlvColMsgSubMIS.AspectName = "MsgSubMIS";
            this.OlvColMsgSubMIS.CheckBoxes = true;
            this.OlvColMsgSubMIS.Groupable = false;
            this.OlvColMsgSubMIS.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubMIS.IsEditable = false;
            this.OlvColMsgSubMIS.Text = "MsgSubMIS";
            this.OlvColMsgSubMIS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubMIS.Width = 40;
            // 
            // OlvColMsgSubMIF
            // 
            this.OlvColMsgSubMIF.AspectName = "MsgSubMIF";
            this.OlvColMsgSubMIF.CheckBoxes = true;
            this.OlvColMsgSubMIF.Groupable = false;
            this.OlvColMsgSubMIF.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubMIF.IsEditable = false;
            this.OlvColMsgSubMIF.Text = "MsgSubMIF";
            this.OlvColMsgSubMIF.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubMIF.Width = 40;
            // 
            // OlvColMsgSubMIR
            // 
            this.OlvColMsgSubMIR.AspectName = "MsgSubMIR";
            this.OlvColMsgSubMIR.CheckBoxes = true;
            this.OlvColMsgSubMIR.Groupable = false;
            this.OlvColMsgSubMIR.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubMIR.IsEditable = false;
            this.OlvColMsgSubMIR.Text = "MsgSubMIR";
            this.OlvColMsgSubMIR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubMIR.Width = 40;
            // 
            // OlvColMsgSubMIC
            // 
            this.OlvColMsgSubMIC.AspectName = "MsgSubMIC";
            this.OlvColMsgSubMIC.CheckBoxes = true;
            this.OlvColMsgSubMIC.Groupable = false;
            this.OlvColMsgSubMIC.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubMIC.IsEditable = false;
            this.OlvColMsgSubMIC.Text = "MsgSubMIC";
            this.OlvColMsgSubMIC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColMsgSubMIC.Width = 40;
            // 
            // OlvColUse_UseRol_ID
            // 
            this.OlvColUse_UseRol_ID.AspectName = "Use_UseRol_ID";
            this.OlvColUse_UseRol_ID.DisplayIndex = 0;
            this.OlvColUse_UseRol_ID.IsVisible = false;
            this.OlvColUse_UseRol_ID.Text = "Use_UseRol_ID";
            // 
            // OlvColUserUserRoleID
            // 
            this.OlvColUserUserRoleID.AspectName = "UserUserRoleID";
            this.OlvColUserUserRoleID.DisplayIndex = 0;
            this.OlvColUserUserRoleID.IsVisible = false;
            this.OlvColUserUserRoleID.Text = "UserUserRoleID";
            // 
            // OlvColTreeNodeItemID
            // 
            this.OlvColTreeNodeItemID.AspectName = "TreeNodeItemID";
            this.OlvColTreeNodeItemID.IsVisible = false;
            this.OlvColTreeNodeItemID.Text = "TreeNodeItemID";
            // 
            // CmsUserUserRole
            // 
            this.CmsUserUserRole.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MnuUserUserRoleAdd,
            this.MnuUserUserRoleModify,
            this.MnuUserUserRoleDelete});
            this.CmsUserUserRole.Name = "CmsUserUserRole";
            this.CmsUserUserRole.Size = new System.Drawing.Size(153, 92);
            this.CmsUserUserRole.Opening += new System.ComponentModel.CancelEventHandler(this.CmsUserUserRole_Opening);
            // 
            // MnuUserUserRoleAdd
            // 
            this.MnuUserUserRoleAdd.Name = "MnuUserUserRoleAdd";
            this.MnuUserUserRoleAdd.Size = new System.Drawing.Size(152, 22);
            this.MnuUserUserRoleAdd.Text = "Add";
            this.MnuUserUserRoleAdd.Click += new System.EventHandler(this.MnuUserUserRoleAdd_Click);
            // 
            // MnuUserUserRoleModify
            // 
            this.MnuUserUserRoleModify.Name = "MnuUserUserRoleModify";
            this.MnuUserUserRoleModify.Size = new System.Drawing.Size(152, 22);
            this.MnuUserUserRoleModify.Text = "Modify";
            this.MnuUserUserRoleModify.Click += new System.EventHandler(this.MnuUserUserRoleModify_Click);
            // 
            // MnuUserUserRoleDelete
            // 
            this.MnuUserUserRoleDelete.Name = "MnuUserUserRoleDelete";
            this.MnuUserUserRoleDelete.Size = new System.Drawing.Size(152, 22);
            this.MnuUserUserRoleDelete.Text = "Delete";
            this.MnuUserUserRoleDelete.Click += new System.EventHandler(this.MnuUserUserRoleDelete_Click);
            // 
            // LblIsMaintenanceUser
            // 
            this.LblIsMaintenanceUser.AutoSize = true;
            this.LblIsMaintenanceUser.Location = new System.Drawing.Point(12, 197);
            this.LblIsMaintenanceUser.Name = "LblIsMaintenanceUser";
            this.LblIsMaintenanceUser.Size = new System.Drawing.Size(72, 13);
            this.LblIsMaintenanceUser.TabIndex = 14;
            this.LblIsMaintenanceUser.Text = "Maintenance:";
            // 
            // ChkIsMaintenanceUser
            // 
            this.ChkIsMaintenanceUser.AutoSize = true;
            this.ChkIsMaintenanceUser.Location = new System.Drawing.Point(144, 197);
            this.ChkIsMaintenanceUser.Name = "ChkIsMaintenanceUser";
            this.ChkIsMaintenanceUser.Size = new System.Drawing.Size(15, 14);
            this.ChkIsMaintenanceUser.TabIndex = 15;
            this.ChkIsMaintenanceUser.UseVisualStyleBackColor = true;
            // 
            // FormUserDetail
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(760, 506);
            this.Controls.Add(this.ChkIsMaintenanceUser);
            this.Controls.Add(this.LblIsMaintenanceUser);
            this.Controls.Add(this.GpbUserUserRole);
            this.Controls.Add(this.LblUserFirstName);
            this.Controls.Add(this.TxtUserFirstName);
            this.Controls.Add(this.TxtFax);
            this.Controls.Add(this.LblFax);
            this.Controls.Add(this.TxtPhone);
            this.Controls.Add(this.LblPhone);
            this.Controls.Add(this.LblUserShortName);
            this.Controls.Add(this.TxtUserShortName);
            this.Controls.Add(this.LblUserLastName);
            this.Controls.Add(this.TxtUserLastName);
            this.Controls.Add(this.LblEmail);
            this.Controls.Add(this.TxtEmail);
            this.Controls.Add(this.LblPassword);
            this.Controls.Add(this.TxtPassword);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormUserDetail";
            this.Text = "FormUserDetail";
            this.Load += new System.EventHandler(this.FormUserDetail_Load);
            this.GpbUserUserRole.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.OlvUserUserRole)).EndInit();
            this.CmsUserUserRole.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnOk;
        private System.Windows.Forms.TextBox TxtUserLastName;
        private System.Windows.Forms.Label LblPassword;
        private System.Windows.Forms.Label LblEmail;
        private System.Windows.Forms.TextBox TxtPassword;
        private System.Windows.Forms.TextBox TxtEmail;
        private System.Windows.Forms.Label LblUserLastName;
        private System.Windows.Forms.Label LblUserShortName;
        private System.Windows.Forms.TextBox TxtUserShortName;
        private System.Windows.Forms.Label LblPhone;
        private System.Windows.Forms.TextBox TxtPhone;
        private System.Windows.Forms.TextBox TxtFax;
        private System.Windows.Forms.Label LblFax;
        private System.Windows.Forms.Label LblUserFirstName;
        private System.Windows.Forms.TextBox TxtUserFirstName;
        private System.Windows.Forms.GroupBox GpbUserUserRole;
        private BrightIdeasSoftware.ObjectListView OlvUserUserRole;
        private BrightIdeasSoftware.OLVColumn OlvColUserUserRoleID;
        private BrightIdeasSoftware.OLVColumn OlvColTreeNodeItemName;
        private BrightIdeasSoftware.OLVColumn OlvColSendSMS;
        private BrightIdeasSoftware.OLVColumn OlvColSendMail;
        private System.Windows.Forms.ContextMenuStrip CmsUserUserRole;
        private System.Windows.Forms.ToolStripMenuItem MnuUserUserRoleAdd;
        private System.Windows.Forms.ToolStripMenuItem MnuUserUserRoleModify;
        private System.Windows.Forms.ToolStripMenuItem MnuUserUserRoleDelete;
        private BrightIdeasSoftware.OLVColumn OlvColUserRoleName;
        private BrightIdeasSoftware.OLVColumn OlvColUse_UseRol_ID;
        private BrightIdeasSoftware.OLVColumn OlvColTreeNodeItemID;
        private BrightIdeasSoftware.OLVColumn OlvColMsgSubOW;
        private BrightIdeasSoftware.OLVColumn OlvColMsgSubOI;
        private BrightIdeasSoftware.OLVColumn OlvColMsgSubOIR;
        private BrightIdeasSoftware.OLVColumn OlvColMsgSubORC;
        private BrightIdeasSoftware.OLVColumn OlvColMsgSubORR;
        private BrightIdeasSoftware.OLVColumn OlvColMsgSubRIR;
        private BrightIdeasSoftware.OLVColumn OlvColMsgSubMIS;
        private BrightIdeasSoftware.OLVColumn OlvColMsgSubMIF;
        private BrightIdeasSoftware.OLVColumn OlvColMsgSubMIR;
        private BrightIdeasSoftware.OLVColumn OlvColMsgSubMIC;
        private System.Windows.Forms.Label LblIsMaintenanceUser;
        private System.Windows.Forms.CheckBox ChkIsMaintenanceUser;
    }
}
