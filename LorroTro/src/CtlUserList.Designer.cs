namespace LorroTro {
    partial class CtlUserList {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing) {
            if(disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            this.OlvUser = new BrightIdeasSoftware.ObjectListView();
            this.OlvColLastName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColFirstName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColShortName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColEmail = new BrightIdeasSoftware.OLVColumn();
            this.OlvColPhone = new BrightIdeasSoftware.OLVColumn();
            this.OlvColIsMaintenanceUser = new BrightIdeasSoftware.OLVColumn();
            this.CmsUser = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.MnuUserAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuUserModify = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuUserDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.MnuUserPassword = new System.Windows.Forms.ToolStripMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.OlvUser)).BeginInit();
            this.CmsUser.SuspendLayout();
            this.SuspendLayout();
            // 
            // OlvUser
            // 
            this.OlvUser.AllColumns.Add(this.OlvColLastName);
            this.OlvUser.AllColumns.Add(this.OlvColFirstName);
            this.OlvUser.AllColumns.Add(this.OlvColShortName);
            this.OlvUser.AllColumns.Add(this.OlvColEmail);
            this.OlvUser.AllColumns.Add(this.OlvColPhone);
            this.OlvUser.AllColumns.Add(this.OlvColIsMaintenanceUser);
            this.OlvUser.CellEditUseWholeCell = false;
            this.OlvUser.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColLastName,
            this.OlvColFirstName,
            this.OlvColShortName,
            this.OlvColEmail,
            this.OlvColPhone,
            this.OlvColIsMaintenanceUser});
            this.OlvUser.ContextMenuStrip = this.CmsUser;
            this.OlvUser.Cursor = System.Windows.Forms.Cursors.Default;
            this.OlvUser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.OlvUser.FullRowSelect = true;
            this.OlvUser.Location = new System.Drawing.Point(0, 0);
            this.OlvUser.Name = "OlvUser";
            this.OlvUser.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.Submenu;
            this.OlvUser.ShowGroups = false;
            this.OlvUser.ShowImagesOnSubItems = true;
            this.OlvUser.Size = new System.Drawing.Size(860, 500);
            this.OlvUser.TabIndex = 0;
            this.OlvUser.UseCompatibleStateImageBehavior = false;
            this.OlvUser.UseFilterIndicator = true;
            this.OlvUser.UseFiltering = true;
            this.OlvUser.UseSubItemCheckBoxes = true;
            this.OlvUser.View = System.Windows.Forms.View.Details;
            this.OlvUser.SelectedIndexChanged += new System.EventHandler(this.OlvUser_SelectedIndexChanged);
            this.OlvUser.DoubleClick += new System.EventHandler(this.OlvUser_DoubleClick);
            this.OlvUser.Leave += new System.EventHandler(this.CtlUserList_Leave);
            // 
            // OlvColLastName
            // 
            this.OlvColLastName.AspectName = "LastName";
            this.OlvColLastName.Groupable = false;
            this.OlvColLastName.Text = "LastName";
            this.OlvColLastName.Width = 150;
            // 
            // OlvColFirstName
            // 
            this.OlvColFirstName.AspectName = "FirstName";
            this.OlvColFirstName.Groupable = false;
            this.OlvColFirstName.Text = "FirstName";
            this.OlvColFirstName.Width = 200;
            // 
            // OlvColShortName
            // 
            this.OlvColShortName.AspectName = "ShortName";
            this.OlvColShortName.Groupable = false;
            this.OlvColShortName.Text = "ShortName";
            this.OlvColShortName.Width = 120;
            // 
            // OlvColEmail
            // 
            this.OlvColEmail.AspectName = "Email";
            this.OlvColEmail.Groupable = false;
            this.OlvColEmail.Text = "Email";
            this.OlvColEmail.Width = 200;
            // 
            // OlvColPhone
            // 
            this.OlvColPhone.AspectName = "Phone";
            this.OlvColPhone.Groupable = false;
            this.OlvColPhone.Text = "Phone";
            this.OlvColPhone.Width = 120;
            // 
            // OlvColIsMaintenanceUser
            // 
            this.OlvColIsMaintenanceUser.AspectName = "IsMaintenanceUser";
            this.OlvColIsMaintenanceUser.CheckBoxes = true;
            this.OlvColIsMaintenanceUser.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColIsMaintenanceUser.IsEditable = false;
            this.OlvColIsMaintenanceUser.Text = "IsMaintenanceUser";
            this.OlvColIsMaintenanceUser.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // CmsUser
            // 
            this.CmsUser.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MnuUserAdd,
            this.MnuUserModify,
            this.MnuUserDelete,
            this.toolStripSeparator1,
            this.MnuUserPassword});
            this.CmsUser.Name = "CmsUserUserRole";
            this.CmsUser.Size = new System.Drawing.Size(125, 98);
            this.CmsUser.Opening += new System.ComponentModel.CancelEventHandler(this.CmsUser_Opening);
            // 
            // MnuUserAdd
            // 
            this.MnuUserAdd.Name = "MnuUserAdd";
            this.MnuUserAdd.Size = new System.Drawing.Size(124, 22);
            this.MnuUserAdd.Text = "Add";
            this.MnuUserAdd.Click += new System.EventHandler(this.MnuUserAdd_Click);
            // 
            // MnuUserModify
            // 
            this.MnuUserModify.Name = "MnuUserModify";
            this.MnuUserModify.Size = new System.Drawing.Size(124, 22);
            this.MnuUserModify.Text = "Modify";
            this.MnuUserModify.Click += new System.EventHandler(this.MnuUserModify_Click);
            // 
            // MnuUserDelete
            // 
            this.MnuUserDelete.Name = "MnuUserDelete";
            this.MnuUserDelete.Size = new System.Drawing.Size(124, 22);
            this.MnuUserDelete.Text = "Delete";
            this.MnuUserDelete.Click += new System.EventHandler(this.MnuUserDelete_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(121, 6);
            // 
            // MnuUserPassword
            // 
            this.MnuUserPassword.Name = "MnuUserPassword";
            this.MnuUserPassword.Size = new System.Drawing.Size(124, 22);
            this.MnuUserPassword.Text = "Password";
            this.MnuUserPassword.Click += new System.EventHandler(this.MnuUserPassword_Click);
            // 
            // CtlUserList
            // 
            this.Controls.Add(this.OlvUser);
            this.Name = "CtlUserList";
            this.Size = new System.Drawing.Size(860, 500);
            this.Load += new System.EventHandler(this.CtlUserList_Load);
            this.Leave += new System.EventHandler(this.CtlUserList_Leave);
            ((System.ComponentModel.ISupportInitialize)(this.OlvUser)).EndInit();
            this.CmsUser.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private BrightIdeasSoftware.ObjectListView OlvUser;
        private BrightIdeasSoftware.OLVColumn OlvColLastName;
        private BrightIdeasSoftware.OLVColumn OlvColEmail;
        private BrightIdeasSoftware.OLVColumn OlvColFirstName;
        private BrightIdeasSoftware.OLVColumn OlvColShortName;
        private BrightIdeasSoftware.OLVColumn OlvColPhone;
        private System.Windows.Forms.ContextMenuStrip CmsUser;
        private System.Windows.Forms.ToolStripMenuItem MnuUserAdd;
        private System.Windows.Forms.ToolStripMenuItem MnuUserModify;
        private System.Windows.Forms.ToolStripMenuItem MnuUserDelete;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem MnuUserPassword;
        private BrightIdeasSoftware.OLVColumn OlvColIsMaintenanceUser;
    }
}
