namespace brideRia
{
    partial class UserManagerCtl
    {
        /// <summary> 
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Nettoyage des ressources utilisées.
        /// </summary>
        /// <param name="disposing">true si les ressources managées doivent être supprimées ; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Code généré par le Concepteur de composants

        /// <summary> 
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas 
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.panelLoggedIn = new System.Windows.Forms.Panel();
            this.lblLoggedInDroits = new System.Windows.Forms.Label();
            this.contextMenuStripCopyLabelText = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.lblLoggedIn = new System.Windows.Forms.Label();
            this.panelGroupManageTitle = new System.Windows.Forms.Panel();
            this.lblpanelGroupRightManageTitle = new System.Windows.Forms.Label();
            this.contextMenuStripListViewLeft = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.contextMenuStripChangeDroit = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tabControlUserGroupFeature = new System.Windows.Forms.TabControl();
            this.tabPageUsers = new System.Windows.Forms.TabPage();
            this.userEditCtl = new syreTix.EditCtl();
            this.splitContainerUsers = new System.Windows.Forms.SplitContainer();
            this.listViewUsers = new System.Windows.Forms.ListView();
            this.tabControlGroupsForUser = new System.Windows.Forms.TabControl();
            this.tabPageGroupsForUser = new System.Windows.Forms.TabPage();
            this.listViewGroupsForUser = new System.Windows.Forms.ListView();
            this.ContextMenuStripChangeUserGroupLink = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tabPageGroupsNotForUser = new System.Windows.Forms.TabPage();
            this.listViewGroupsNotForUser = new System.Windows.Forms.ListView();
            this.tabPageUsersRights = new System.Windows.Forms.TabPage();
            this.panel1 = new System.Windows.Forms.Panel();
            this.lblUsersRights = new System.Windows.Forms.Label();
            this.lblUserGroupsTitle = new System.Windows.Forms.Label();
            this.lblUserGroups = new System.Windows.Forms.Label();
            this.lblUserSelected = new System.Windows.Forms.Label();
            this.tabPageGroups = new System.Windows.Forms.TabPage();
            this.groupEditCtl = new syreTix.EditCtl();
            this.splitContainerGroups = new System.Windows.Forms.SplitContainer();
            this.ListViewGroups = new System.Windows.Forms.ListView();
            this.tabControlRightsForGroup = new System.Windows.Forms.TabControl();
            this.tabPageRightsForGroup = new System.Windows.Forms.TabPage();
            this.splitContainerDependMachine = new System.Windows.Forms.SplitContainer();
            this.listViewFeaturesForGroup = new System.Windows.Forms.ListView();
            this.userManagerDependMachineCtl1 = new UserManagerDependMachineCtl();
            this.tabPageNotRightsForGroup = new System.Windows.Forms.TabPage();
            this.listViewFeaturesNotForGroup = new System.Windows.Forms.ListView();
            this.tabPageGroupsRights = new System.Windows.Forms.TabPage();
            this.lblGroupsRights = new System.Windows.Forms.Label();
            this.lblGroupUsersTitle = new System.Windows.Forms.Label();
            this.lblGroupUsers = new System.Windows.Forms.Label();
            this.lblGroupSelected = new System.Windows.Forms.Label();
            this.tabPageUsersFromGroup = new System.Windows.Forms.TabPage();
            this.listViewFeaturesUsersFromGroup = new System.Windows.Forms.ListView();
            this.tabPageFeatures = new System.Windows.Forms.TabPage();
            this.splitContainerFeatures = new System.Windows.Forms.SplitContainer();
            this.listViewFeatures = new System.Windows.Forms.ListView();
            this.tabControlRightsForFeature = new System.Windows.Forms.TabControl();
            this.tabPageRightsForFeature = new System.Windows.Forms.TabPage();
            this.listViewGroupsForFeature = new System.Windows.Forms.ListView();
            this.tabPageNotRightsForFeature = new System.Windows.Forms.TabPage();
            this.listViewGroupsNotForFeature = new System.Windows.Forms.ListView();
            this.panelGroupManage = new System.Windows.Forms.Panel();
            this.timerReselectListViewitmDeselectedFromMouseDown = new System.Windows.Forms.Timer(this.components);
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.panelAll = new System.Windows.Forms.Panel();
            this.splitContainerLoggedIn = new System.Windows.Forms.SplitContainer();
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.panelLoggedIn.SuspendLayout();
            this.panelGroupManageTitle.SuspendLayout();
            this.tabControlUserGroupFeature.SuspendLayout();
            this.tabPageUsers.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerUsers)).BeginInit();
            this.splitContainerUsers.Panel1.SuspendLayout();
            this.splitContainerUsers.Panel2.SuspendLayout();
            this.splitContainerUsers.SuspendLayout();
            this.tabControlGroupsForUser.SuspendLayout();
            this.tabPageGroupsForUser.SuspendLayout();
            this.tabPageGroupsNotForUser.SuspendLayout();
            this.tabPageUsersRights.SuspendLayout();
            this.panel1.SuspendLayout();
            this.tabPageGroups.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerGroups)).BeginInit();
            this.splitContainerGroups.Panel1.SuspendLayout();
            this.splitContainerGroups.Panel2.SuspendLayout();
            this.splitContainerGroups.SuspendLayout();
            this.tabControlRightsForGroup.SuspendLayout();
            this.tabPageRightsForGroup.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerDependMachine)).BeginInit();
            this.splitContainerDependMachine.Panel1.SuspendLayout();
            this.splitContainerDependMachine.Panel2.SuspendLayout();
            this.splitContainerDependMachine.SuspendLayout();
            this.tabPageNotRightsForGroup.SuspendLayout();
            this.tabPageGroupsRights.SuspendLayout();
            this.tabPageUsersFromGroup.SuspendLayout();
            this.tabPageFeatures.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerFeatures)).BeginInit();
            this.splitContainerFeatures.Panel1.SuspendLayout();
            this.splitContainerFeatures.Panel2.SuspendLayout();
            this.splitContainerFeatures.SuspendLayout();
            this.tabControlRightsForFeature.SuspendLayout();
            this.tabPageRightsForFeature.SuspendLayout();
            this.tabPageNotRightsForFeature.SuspendLayout();
            this.panelGroupManage.SuspendLayout();
            this.panelAll.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerLoggedIn)).BeginInit();
            this.splitContainerLoggedIn.Panel1.SuspendLayout();
            this.splitContainerLoggedIn.Panel2.SuspendLayout();
            this.splitContainerLoggedIn.SuspendLayout();
            this.SuspendLayout();
            // 
            // panelLoggedIn
            // 
            this.panelLoggedIn.BackColor = System.Drawing.SystemColors.Control;
            this.panelLoggedIn.Controls.Add(this.lblLoggedInDroits);
            this.panelLoggedIn.Controls.Add(this.lblLoggedIn);
            this.panelLoggedIn.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelLoggedIn.Location = new System.Drawing.Point(0, 0);
            this.panelLoggedIn.Name = "panelLoggedIn";
            this.panelLoggedIn.Size = new System.Drawing.Size(883, 141);
            this.panelLoggedIn.TabIndex = 4;
            // 
            // lblLoggedInDroits
            // 
            this.lblLoggedInDroits.AutoSize = true;
            this.lblLoggedInDroits.BackColor = System.Drawing.SystemColors.Control;
            this.lblLoggedInDroits.ContextMenuStrip = this.contextMenuStripCopyLabelText;
            this.lblLoggedInDroits.Location = new System.Drawing.Point(62, 0);
            this.lblLoggedInDroits.Name = "lblLoggedInDroits";
            this.lblLoggedInDroits.Size = new System.Drawing.Size(89, 13);
            this.lblLoggedInDroits.TabIndex = 4;
            this.lblLoggedInDroits.Text = "lblLoggedInDroits";
            this.lblLoggedInDroits.Visible = false;
            this.lblLoggedInDroits.MouseDown += new System.Windows.Forms.MouseEventHandler(this.LblLoggedInDroits_MouseDown);
            // 
            // contextMenuStripCopyLabelText
            // 
            this.contextMenuStripCopyLabelText.Name = "contextMenuStripCopyLabelText";
            this.contextMenuStripCopyLabelText.Size = new System.Drawing.Size(61, 4);
            // 
            // lblLoggedIn
            // 
            this.lblLoggedIn.AutoSize = true;
            this.lblLoggedIn.ContextMenuStrip = this.contextMenuStripCopyLabelText;
            this.lblLoggedIn.Dock = System.Windows.Forms.DockStyle.Left;
            this.lblLoggedIn.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblLoggedIn.Location = new System.Drawing.Point(0, 0);
            this.lblLoggedIn.Name = "lblLoggedIn";
            this.lblLoggedIn.Size = new System.Drawing.Size(73, 13);
            this.lblLoggedIn.TabIndex = 0;
            this.lblLoggedIn.Text = "lblLoggedIn";
            this.lblLoggedIn.MouseDown += new System.Windows.Forms.MouseEventHandler(this.LblLoggedIn_MouseDown);
            // 
            // panelGroupManageTitle
            // 
            this.panelGroupManageTitle.Controls.Add(this.lblpanelGroupRightManageTitle);
            this.panelGroupManageTitle.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelGroupManageTitle.Location = new System.Drawing.Point(0, 0);
            this.panelGroupManageTitle.Name = "panelGroupManageTitle";
            this.panelGroupManageTitle.Size = new System.Drawing.Size(883, 25);
            this.panelGroupManageTitle.TabIndex = 9;
            // 
            // lblpanelGroupRightManageTitle
            // 
            this.lblpanelGroupRightManageTitle.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblpanelGroupRightManageTitle.AutoSize = true;
            this.lblpanelGroupRightManageTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblpanelGroupRightManageTitle.Location = new System.Drawing.Point(0, 6);
            this.lblpanelGroupRightManageTitle.Name = "lblpanelGroupRightManageTitle";
            this.lblpanelGroupRightManageTitle.Size = new System.Drawing.Size(185, 13);
            this.lblpanelGroupRightManageTitle.TabIndex = 0;
            this.lblpanelGroupRightManageTitle.Text = "lblpanelGroupRightManageTitle";
            // 
            // contextMenuStripListViewLeft
            // 
            this.contextMenuStripListViewLeft.Name = "contextMenuStripListViewLeft";
            this.contextMenuStripListViewLeft.Size = new System.Drawing.Size(61, 4);
            // 
            // contextMenuStripChangeDroit
            // 
            this.contextMenuStripChangeDroit.Name = "contextMenuStripChangeDroit";
            this.contextMenuStripChangeDroit.Size = new System.Drawing.Size(61, 4);
            // 
            // tabControlUserGroupFeature
            // 
            this.tabControlUserGroupFeature.Controls.Add(this.tabPageUsers);
            this.tabControlUserGroupFeature.Controls.Add(this.tabPageGroups);
            this.tabControlUserGroupFeature.Controls.Add(this.tabPageFeatures);
            this.tabControlUserGroupFeature.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabControlUserGroupFeature.Location = new System.Drawing.Point(0, 25);
            this.tabControlUserGroupFeature.Name = "tabControlUserGroupFeature";
            this.tabControlUserGroupFeature.SelectedIndex = 0;
            this.tabControlUserGroupFeature.Size = new System.Drawing.Size(883, 461);
            this.tabControlUserGroupFeature.TabIndex = 8;
            this.tabControlUserGroupFeature.SelectedIndexChanged += new System.EventHandler(this.TabControlUserGroupFeature_SelectedIndexChanged);
            // 
            // tabPageUsers
            // 
            this.tabPageUsers.Controls.Add(this.userEditCtl);
            this.tabPageUsers.Controls.Add(this.splitContainerUsers);
            this.tabPageUsers.Location = new System.Drawing.Point(4, 22);
            this.tabPageUsers.Name = "tabPageUsers";
            this.tabPageUsers.Padding = new System.Windows.Forms.Padding(3);
            this.tabPageUsers.Size = new System.Drawing.Size(875, 435);
            this.tabPageUsers.TabIndex = 2;
            this.tabPageUsers.Text = "tabPageUsers";
            this.tabPageUsers.UseVisualStyleBackColor = true;
            // 
            // userEditCtl
            // 
            this.userEditCtl.BackColor = System.Drawing.SystemColors.Control;
            this.userEditCtl.Changed = false;
            this.userEditCtl.Location = new System.Drawing.Point(38, 150);
            this.userEditCtl.Name = "userEditCtl";
            this.userEditCtl.Size = new System.Drawing.Size(419, 251);
            this.userEditCtl.TabIndex = 7;
            this.userEditCtl.Visible = false;
            this.userEditCtl.EditDone += new syreTix.EditCtl.EditDoneHandler(this.UserEditCtl_EditDone);
            // 
            // splitContainerUsers
            // 
            this.splitContainerUsers.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainerUsers.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainerUsers.Location = new System.Drawing.Point(3, 3);
            this.splitContainerUsers.Name = "splitContainerUsers";
            // 
            // splitContainerUsers.Panel1
            // 
            this.splitContainerUsers.Panel1.Controls.Add(this.listViewUsers);
            // 
            // splitContainerUsers.Panel2
            // 
            this.splitContainerUsers.Panel2.Controls.Add(this.tabControlGroupsForUser);
            this.splitContainerUsers.Size = new System.Drawing.Size(869, 429);
            this.splitContainerUsers.SplitterDistance = 224;
            this.splitContainerUsers.TabIndex = 5;
            this.splitContainerUsers.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.SplitContainerUsers_SplitterMoved);
            // 
            // listViewUsers
            // 
            this.listViewUsers.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.listViewUsers.ContextMenuStrip = this.contextMenuStripListViewLeft;
            this.listViewUsers.Dock = System.Windows.Forms.DockStyle.Fill;
            this.listViewUsers.Location = new System.Drawing.Point(0, 0);
            this.listViewUsers.MultiSelect = false;
            this.listViewUsers.Name = "listViewUsers";
            this.listViewUsers.Size = new System.Drawing.Size(224, 429);
            this.listViewUsers.TabIndex = 5;
            this.listViewUsers.UseCompatibleStateImageBehavior = false;
            this.listViewUsers.View = System.Windows.Forms.View.Details;
            this.listViewUsers.SelectedIndexChanged += new System.EventHandler(this.ListViewUsers_SelectedIndexChanged);
            this.listViewUsers.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ListViewUsers_MouseDown);
            // 
            // tabControlGroupsForUser
            // 
            this.tabControlGroupsForUser.Controls.Add(this.tabPageGroupsForUser);
            this.tabControlGroupsForUser.Controls.Add(this.tabPageGroupsNotForUser);
            this.tabControlGroupsForUser.Controls.Add(this.tabPageUsersRights);
            this.tabControlGroupsForUser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabControlGroupsForUser.Location = new System.Drawing.Point(0, 0);
            this.tabControlGroupsForUser.Name = "tabControlGroupsForUser";
            this.tabControlGroupsForUser.SelectedIndex = 0;
            this.tabControlGroupsForUser.Size = new System.Drawing.Size(641, 429);
            this.tabControlGroupsForUser.TabIndex = 6;
            this.tabControlGroupsForUser.SelectedIndexChanged += new System.EventHandler(this.TabControlGroupsForUser_SelectedIndexChanged);
            // 
            // tabPageGroupsForUser
            // 
            this.tabPageGroupsForUser.Controls.Add(this.listViewGroupsForUser);
            this.tabPageGroupsForUser.Location = new System.Drawing.Point(4, 22);
            this.tabPageGroupsForUser.Name = "tabPageGroupsForUser";
            this.tabPageGroupsForUser.Padding = new System.Windows.Forms.Padding(3);
            this.tabPageGroupsForUser.Size = new System.Drawing.Size(633, 403);
            this.tabPageGroupsForUser.TabIndex = 0;
            this.tabPageGroupsForUser.Text = "tabPageGroupsForUser";
            this.tabPageGroupsForUser.UseVisualStyleBackColor = true;
            // 
            // listViewGroupsForUser
            // 
            this.listViewGroupsForUser.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.listViewGroupsForUser.ContextMenuStrip = this.ContextMenuStripChangeUserGroupLink;
            this.listViewGroupsForUser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.listViewGroupsForUser.Location = new System.Drawing.Point(3, 3);
            this.listViewGroupsForUser.MultiSelect = false;
            this.listViewGroupsForUser.Name = "listViewGroupsForUser";
            this.listViewGroupsForUser.Size = new System.Drawing.Size(627, 397);
            this.listViewGroupsForUser.TabIndex = 3;
            this.listViewGroupsForUser.UseCompatibleStateImageBehavior = false;
            this.listViewGroupsForUser.View = System.Windows.Forms.View.Details;
            this.listViewGroupsForUser.SelectedIndexChanged += new System.EventHandler(this.ListViewGroupsForUser_SelectedIndexChanged);
            this.listViewGroupsForUser.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ListViewGroupsForUser_MouseDown);
            // 
            // ContextMenuStripChangeUserGroupLink
            // 
            this.ContextMenuStripChangeUserGroupLink.Name = "contextMenuStripListViewLeft";
            this.ContextMenuStripChangeUserGroupLink.Size = new System.Drawing.Size(61, 4);
            // 
            // tabPageGroupsNotForUser
            // 
            this.tabPageGroupsNotForUser.Controls.Add(this.listViewGroupsNotForUser);
            this.tabPageGroupsNotForUser.Location = new System.Drawing.Point(4, 22);
            this.tabPageGroupsNotForUser.Name = "tabPageGroupsNotForUser";
            this.tabPageGroupsNotForUser.Padding = new System.Windows.Forms.Padding(3);
            this.tabPageGroupsNotForUser.Size = new System.Drawing.Size(633, 403);
            this.tabPageGroupsNotForUser.TabIndex = 1;
            this.tabPageGroupsNotForUser.Text = "tabPageGroupsNotForUser";
            this.tabPageGroupsNotForUser.UseVisualStyleBackColor = true;
            // 
            // listViewGroupsNotForUser
            // 
            this.listViewGroupsNotForUser.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.listViewGroupsNotForUser.ContextMenuStrip = this.ContextMenuStripChangeUserGroupLink;
            this.listViewGroupsNotForUser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.listViewGroupsNotForUser.Location = new System.Drawing.Point(3, 3);
            this.listViewGroupsNotForUser.MultiSelect = false;
            this.listViewGroupsNotForUser.Name = "listViewGroupsNotForUser";
            this.listViewGroupsNotForUser.Size = new System.Drawing.Size(627, 397);
            this.listViewGroupsNotForUser.TabIndex = 4;
            this.listViewGroupsNotForUser.UseCompatibleStateImageBehavior = false;
            this.listViewGroupsNotForUser.View = System.Windows.Forms.View.Details;
            this.listViewGroupsNotForUser.SelectedIndexChanged += new System.EventHandler(this.ListViewGroupsNotForUser_SelectedIndexChanged);
            this.listViewGroupsNotForUser.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ListViewGroupsNotForUser_MouseDown);
            // 
            // tabPageUsersRights
            // 
            this.tabPageUsersRights.Controls.Add(this.panel1);
            this.tabPageUsersRights.Location = new System.Drawing.Point(4, 22);
            this.tabPageUsersRights.Name = "tabPageUsersRights";
            this.tabPageUsersRights.Size = new System.Drawing.Size(633, 403);
            this.tabPageUsersRights.TabIndex = 2;
            this.tabPageUsersRights.Text = "tabPageUsersRights";
            this.tabPageUsersRights.UseVisualStyleBackColor = true;
            // 
            // panel1
            // 
            this.panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.panel1.Controls.Add(this.lblUsersRights);
            this.panel1.Controls.Add(this.lblUserGroupsTitle);
            this.panel1.Controls.Add(this.lblUserGroups);
            this.panel1.Controls.Add(this.lblUserSelected);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(633, 403);
            this.panel1.TabIndex = 0;
            // 
            // lblUsersRights
            // 
            this.lblUsersRights.BackColor = System.Drawing.Color.Transparent;
            this.lblUsersRights.ContextMenuStrip = this.contextMenuStripCopyLabelText;
            this.lblUsersRights.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblUsersRights.Location = new System.Drawing.Point(0, 13);
            this.lblUsersRights.Name = "lblUsersRights";
            this.lblUsersRights.Size = new System.Drawing.Size(629, 360);
            this.lblUsersRights.TabIndex = 6;
            this.lblUsersRights.Text = "lblUsersRights";
            this.lblUsersRights.MouseDown += new System.Windows.Forms.MouseEventHandler(this.LblUsersRights_MouseDown);
            // 
            // lblUserGroupsTitle
            // 
            this.lblUserGroupsTitle.BackColor = System.Drawing.Color.Transparent;
            this.lblUserGroupsTitle.ContextMenuStrip = this.contextMenuStripCopyLabelText;
            this.lblUserGroupsTitle.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.lblUserGroupsTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblUserGroupsTitle.Location = new System.Drawing.Point(0, 373);
            this.lblUserGroupsTitle.Name = "lblUserGroupsTitle";
            this.lblUserGroupsTitle.Size = new System.Drawing.Size(629, 13);
            this.lblUserGroupsTitle.TabIndex = 7;
            this.lblUserGroupsTitle.Text = "lblUserGroupsTitle";
            this.lblUserGroupsTitle.MouseDown += new System.Windows.Forms.MouseEventHandler(this.LblUserGroupsTitle_MouseDown);
            // 
            // lblUserGroups
            // 
            this.lblUserGroups.BackColor = System.Drawing.Color.Transparent;
            this.lblUserGroups.ContextMenuStrip = this.contextMenuStripCopyLabelText;
            this.lblUserGroups.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.lblUserGroups.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblUserGroups.Location = new System.Drawing.Point(0, 386);
            this.lblUserGroups.Name = "lblUserGroups";
            this.lblUserGroups.Size = new System.Drawing.Size(629, 13);
            this.lblUserGroups.TabIndex = 8;
            this.lblUserGroups.Text = "lblUserGroups";
            this.lblUserGroups.MouseDown += new System.Windows.Forms.MouseEventHandler(this.LblUserGroups_MouseDown);
            // 
            // lblUserSelected
            // 
            this.lblUserSelected.BackColor = System.Drawing.Color.Transparent;
            this.lblUserSelected.ContextMenuStrip = this.contextMenuStripCopyLabelText;
            this.lblUserSelected.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblUserSelected.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblUserSelected.Location = new System.Drawing.Point(0, 0);
            this.lblUserSelected.Name = "lblUserSelected";
            this.lblUserSelected.Size = new System.Drawing.Size(629, 13);
            this.lblUserSelected.TabIndex = 0;
            this.lblUserSelected.Text = "lblUserSelected";
            this.lblUserSelected.MouseDown += new System.Windows.Forms.MouseEventHandler(this.LblUserSelected_MouseDown);
            // 
            // tabPageGroups
            // 
            this.tabPageGroups.Controls.Add(this.groupEditCtl);
            this.tabPageGroups.Controls.Add(this.splitContainerGroups);
            this.tabPageGroups.Location = new System.Drawing.Point(4, 22);
            this.tabPageGroups.Name = "tabPageGroups";
            this.tabPageGroups.Padding = new System.Windows.Forms.Padding(3);
            this.tabPageGroups.Size = new System.Drawing.Size(875, 435);
            this.tabPageGroups.TabIndex = 0;
            this.tabPageGroups.Text = "tabPageGroups";
            this.tabPageGroups.UseVisualStyleBackColor = true;
            // 
            // groupEditCtl
            // 
            this.groupEditCtl.BackColor = System.Drawing.SystemColors.Control;
            this.groupEditCtl.Changed = false;
            this.groupEditCtl.Location = new System.Drawing.Point(38, 150);
            this.groupEditCtl.Name = "groupEditCtl";
            this.groupEditCtl.Size = new System.Drawing.Size(419, 251);
            this.groupEditCtl.TabIndex = 7;
            this.groupEditCtl.Visible = false;
            this.groupEditCtl.EditDone += new syreTix.EditCtl.EditDoneHandler(this.GroupEditCtl_EditDone);
            // 
            // splitContainerGroups
            // 
            this.splitContainerGroups.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainerGroups.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainerGroups.Location = new System.Drawing.Point(3, 3);
            this.splitContainerGroups.Name = "splitContainerGroups";
            // 
            // splitContainerGroups.Panel1
            // 
            this.splitContainerGroups.Panel1.Controls.Add(this.ListViewGroups);
            // 
            // splitContainerGroups.Panel2
            // 
            this.splitContainerGroups.Panel2.Controls.Add(this.tabControlRightsForGroup);
            this.splitContainerGroups.Size = new System.Drawing.Size(869, 429);
            this.splitContainerGroups.SplitterDistance = 224;
            this.splitContainerGroups.TabIndex = 6;
            this.splitContainerGroups.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.SplitContainerGroups_SplitterMoved);
            // 
            // ListViewGroups
            // 
            this.ListViewGroups.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.ListViewGroups.ContextMenuStrip = this.contextMenuStripListViewLeft;
            this.ListViewGroups.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ListViewGroups.Location = new System.Drawing.Point(0, 0);
            this.ListViewGroups.MultiSelect = false;
            this.ListViewGroups.Name = "ListViewGroups";
            this.ListViewGroups.Size = new System.Drawing.Size(224, 429);
            this.ListViewGroups.TabIndex = 0;
            this.ListViewGroups.UseCompatibleStateImageBehavior = false;
            this.ListViewGroups.View = System.Windows.Forms.View.Details;
            this.ListViewGroups.SelectedIndexChanged += new System.EventHandler(this.ListViewGroups_SelectedIndexChanged);
            this.ListViewGroups.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ListViewGroups_MouseDown);
            // 
            // tabControlRightsForGroup
            // 
            this.tabControlRightsForGroup.Controls.Add(this.tabPageRightsForGroup);
            this.tabControlRightsForGroup.Controls.Add(this.tabPageNotRightsForGroup);
            this.tabControlRightsForGroup.Controls.Add(this.tabPageGroupsRights);
            this.tabControlRightsForGroup.Controls.Add(this.tabPageUsersFromGroup);
            this.tabControlRightsForGroup.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabControlRightsForGroup.Location = new System.Drawing.Point(0, 0);
            this.tabControlRightsForGroup.Name = "tabControlRightsForGroup";
            this.tabControlRightsForGroup.SelectedIndex = 0;
            this.tabControlRightsForGroup.Size = new System.Drawing.Size(641, 429);
            this.tabControlRightsForGroup.TabIndex = 4;
            this.tabControlRightsForGroup.SelectedIndexChanged += new System.EventHandler(this.TabControlRightsForGroup_SelectedIndexChanged);
            // 
            // tabPageRightsForGroup
            // 
            this.tabPageRightsForGroup.Controls.Add(this.splitContainerDependMachine);
            this.tabPageRightsForGroup.Location = new System.Drawing.Point(4, 22);
            this.tabPageRightsForGroup.Name = "tabPageRightsForGroup";
            this.tabPageRightsForGroup.Padding = new System.Windows.Forms.Padding(3);
            this.tabPageRightsForGroup.Size = new System.Drawing.Size(633, 403);
            this.tabPageRightsForGroup.TabIndex = 0;
            this.tabPageRightsForGroup.Text = "tabPageRightsForGroup";
            this.tabPageRightsForGroup.UseVisualStyleBackColor = true;
            // 
            // splitContainerDependMachine
            // 
            this.splitContainerDependMachine.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainerDependMachine.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainerDependMachine.Location = new System.Drawing.Point(3, 3);
            this.splitContainerDependMachine.Name = "splitContainerDependMachine";
            this.splitContainerDependMachine.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitContainerDependMachine.Panel1
            // 
            this.splitContainerDependMachine.Panel1.Controls.Add(this.listViewFeaturesForGroup);
            // 
            // splitContainerDependMachine.Panel2
            // 
            this.splitContainerDependMachine.Panel2.Controls.Add(this.userManagerDependMachineCtl1);
            this.splitContainerDependMachine.Size = new System.Drawing.Size(627, 397);
            this.splitContainerDependMachine.SplitterDistance = 279;
            this.splitContainerDependMachine.TabIndex = 5;
            this.splitContainerDependMachine.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.SplitContainerDependMachine_SplitterMoved);
            // 
            // listViewFeaturesForGroup
            // 
            this.listViewFeaturesForGroup.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.listViewFeaturesForGroup.ContextMenuStrip = this.contextMenuStripChangeDroit;
            this.listViewFeaturesForGroup.Dock = System.Windows.Forms.DockStyle.Fill;
            this.listViewFeaturesForGroup.Location = new System.Drawing.Point(0, 0);
            this.listViewFeaturesForGroup.MultiSelect = false;
            this.listViewFeaturesForGroup.Name = "listViewFeaturesForGroup";
            this.listViewFeaturesForGroup.Size = new System.Drawing.Size(627, 279);
            this.listViewFeaturesForGroup.TabIndex = 3;
            this.listViewFeaturesForGroup.UseCompatibleStateImageBehavior = false;
            this.listViewFeaturesForGroup.View = System.Windows.Forms.View.Details;
            this.listViewFeaturesForGroup.SelectedIndexChanged += new System.EventHandler(this.ListViewFeaturesForGroup_SelectedIndexChanged);
            this.listViewFeaturesForGroup.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ListViewFeaturesForGroup_MouseDown);
            // 
            // userManagerDependMachineCtl1
            // 
            this.userManagerDependMachineCtl1.BackColor = System.Drawing.SystemColors.Control;
            this.userManagerDependMachineCtl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.userManagerDependMachineCtl1.Location = new System.Drawing.Point(0, 0);
            this.userManagerDependMachineCtl1.Name = "userManagerDependMachineCtl1";
            this.userManagerDependMachineCtl1.Size = new System.Drawing.Size(627, 114);
            this.userManagerDependMachineCtl1.TabIndex = 4;
            this.userManagerDependMachineCtl1.DataSaved += new UserManagerDependMachineCtl.DataSavedHandler(this.UserManagerDependMachineCtl1_DataSaved);
            // 
            // tabPageNotRightsForGroup
            // 
            this.tabPageNotRightsForGroup.Controls.Add(this.listViewFeaturesNotForGroup);
            this.tabPageNotRightsForGroup.Location = new System.Drawing.Point(4, 22);
            this.tabPageNotRightsForGroup.Name = "tabPageNotRightsForGroup";
            this.tabPageNotRightsForGroup.Padding = new System.Windows.Forms.Padding(3);
            this.tabPageNotRightsForGroup.Size = new System.Drawing.Size(17, 42);
            this.tabPageNotRightsForGroup.TabIndex = 1;
            this.tabPageNotRightsForGroup.Text = "tabPageNotRightsForGroup";
            this.tabPageNotRightsForGroup.UseVisualStyleBackColor = true;
            // 
            // listViewFeaturesNotForGroup
            // 
            this.listViewFeaturesNotForGroup.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.listViewFeaturesNotForGroup.ContextMenuStrip = this.contextMenuStripChangeDroit;
            this.listViewFeaturesNotForGroup.Dock = System.Windows.Forms.DockStyle.Fill;
            this.listViewFeaturesNotForGroup.Location = new System.Drawing.Point(3, 3);
            this.listViewFeaturesNotForGroup.MultiSelect = false;
            this.listViewFeaturesNotForGroup.Name = "listViewFeaturesNotForGroup";
            this.listViewFeaturesNotForGroup.Size = new System.Drawing.Size(11, 36);
            this.listViewFeaturesNotForGroup.TabIndex = 4;
            this.listViewFeaturesNotForGroup.UseCompatibleStateImageBehavior = false;
            this.listViewFeaturesNotForGroup.View = System.Windows.Forms.View.Details;
            this.listViewFeaturesNotForGroup.SelectedIndexChanged += new System.EventHandler(this.ListViewFeaturesNotForGroup_SelectedIndexChanged);
            this.listViewFeaturesNotForGroup.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ListViewFeaturesNotForGroup_MouseDown);
            // 
            // tabPageGroupsRights
            // 
            this.tabPageGroupsRights.AutoScroll = true;
            this.tabPageGroupsRights.Controls.Add(this.lblGroupsRights);
            this.tabPageGroupsRights.Controls.Add(this.lblGroupUsersTitle);
            this.tabPageGroupsRights.Controls.Add(this.lblGroupUsers);
            this.tabPageGroupsRights.Controls.Add(this.lblGroupSelected);
            this.tabPageGroupsRights.Location = new System.Drawing.Point(4, 22);
            this.tabPageGroupsRights.Name = "tabPageGroupsRights";
            this.tabPageGroupsRights.Size = new System.Drawing.Size(17, 42);
            this.tabPageGroupsRights.TabIndex = 2;
            this.tabPageGroupsRights.Text = "tabPageGroupsRights";
            this.tabPageGroupsRights.UseVisualStyleBackColor = true;
            // 
            // lblGroupsRights
            // 
            this.lblGroupsRights.BackColor = System.Drawing.Color.Transparent;
            this.lblGroupsRights.ContextMenuStrip = this.contextMenuStripCopyLabelText;
            this.lblGroupsRights.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblGroupsRights.Location = new System.Drawing.Point(0, 13);
            this.lblGroupsRights.Name = "lblGroupsRights";
            this.lblGroupsRights.Size = new System.Drawing.Size(17, 3);
            this.lblGroupsRights.TabIndex = 10;
            this.lblGroupsRights.Text = "lblGroupsRights";
            this.lblGroupsRights.MouseDown += new System.Windows.Forms.MouseEventHandler(this.LblGroupsRights_MouseDown);
            // 
            // lblGroupUsersTitle
            // 
            this.lblGroupUsersTitle.BackColor = System.Drawing.Color.Transparent;
            this.lblGroupUsersTitle.ContextMenuStrip = this.contextMenuStripCopyLabelText;
            this.lblGroupUsersTitle.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.lblGroupUsersTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblGroupUsersTitle.Location = new System.Drawing.Point(0, 16);
            this.lblGroupUsersTitle.Name = "lblGroupUsersTitle";
            this.lblGroupUsersTitle.Size = new System.Drawing.Size(17, 13);
            this.lblGroupUsersTitle.TabIndex = 11;
            this.lblGroupUsersTitle.Text = "lblGroupUsersTitle";
            this.lblGroupUsersTitle.MouseDown += new System.Windows.Forms.MouseEventHandler(this.LblGroupUsersTitle_MouseDown);
            // 
            // lblGroupUsers
            // 
            this.lblGroupUsers.BackColor = System.Drawing.Color.Transparent;
            this.lblGroupUsers.ContextMenuStrip = this.contextMenuStripCopyLabelText;
            this.lblGroupUsers.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.lblGroupUsers.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblGroupUsers.Location = new System.Drawing.Point(0, 29);
            this.lblGroupUsers.Name = "lblGroupUsers";
            this.lblGroupUsers.Size = new System.Drawing.Size(17, 13);
            this.lblGroupUsers.TabIndex = 12;
            this.lblGroupUsers.Text = "lblGroupUsers";
            this.lblGroupUsers.MouseDown += new System.Windows.Forms.MouseEventHandler(this.LblGroupUsers_MouseDown);
            // 
            // lblGroupSelected
            // 
            this.lblGroupSelected.BackColor = System.Drawing.Color.Transparent;
            this.lblGroupSelected.ContextMenuStrip = this.contextMenuStripCopyLabelText;
            this.lblGroupSelected.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblGroupSelected.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblGroupSelected.Location = new System.Drawing.Point(0, 0);
            this.lblGroupSelected.Name = "lblGroupSelected";
            this.lblGroupSelected.Size = new System.Drawing.Size(17, 13);
            this.lblGroupSelected.TabIndex = 9;
            this.lblGroupSelected.Text = "lblGroupSelected";
            this.lblGroupSelected.MouseDown += new System.Windows.Forms.MouseEventHandler(this.LblGroupSelected_MouseDown);
            // 
            // tabPageUsersFromGroup
            // 
            this.tabPageUsersFromGroup.Controls.Add(this.listViewFeaturesUsersFromGroup);
            this.tabPageUsersFromGroup.Location = new System.Drawing.Point(4, 22);
            this.tabPageUsersFromGroup.Name = "tabPageUsersFromGroup";
            this.tabPageUsersFromGroup.Padding = new System.Windows.Forms.Padding(3);
            this.tabPageUsersFromGroup.Size = new System.Drawing.Size(633, 403);
            this.tabPageUsersFromGroup.TabIndex = 3;
            this.tabPageUsersFromGroup.Text = "tabPageUsersFromGroup";
            this.tabPageUsersFromGroup.UseVisualStyleBackColor = true;
            // 
            // listViewFeaturesUsersFromGroup
            // 
            this.listViewFeaturesUsersFromGroup.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.listViewFeaturesUsersFromGroup.ContextMenuStrip = this.ContextMenuStripChangeUserGroupLink;
            this.listViewFeaturesUsersFromGroup.Dock = System.Windows.Forms.DockStyle.Fill;
            this.listViewFeaturesUsersFromGroup.Location = new System.Drawing.Point(3, 3);
            this.listViewFeaturesUsersFromGroup.MultiSelect = false;
            this.listViewFeaturesUsersFromGroup.Name = "listViewFeaturesUsersFromGroup";
            this.listViewFeaturesUsersFromGroup.Size = new System.Drawing.Size(627, 397);
            this.listViewFeaturesUsersFromGroup.TabIndex = 4;
            this.listViewFeaturesUsersFromGroup.UseCompatibleStateImageBehavior = false;
            this.listViewFeaturesUsersFromGroup.View = System.Windows.Forms.View.Details;
            this.listViewFeaturesUsersFromGroup.SelectedIndexChanged += new System.EventHandler(this.ListViewFeaturesUsersFromGroup_SelectedIndexChanged);
            this.listViewFeaturesUsersFromGroup.MouseDown += new System.Windows.Forms.MouseEventHandler(this.listViewFeaturesUsersFromGroup_MouseDown);
            // 
            // tabPageFeatures
            // 
            this.tabPageFeatures.Controls.Add(this.splitContainerFeatures);
            this.tabPageFeatures.Location = new System.Drawing.Point(4, 22);
            this.tabPageFeatures.Name = "tabPageFeatures";
            this.tabPageFeatures.Padding = new System.Windows.Forms.Padding(3);
            this.tabPageFeatures.Size = new System.Drawing.Size(875, 435);
            this.tabPageFeatures.TabIndex = 1;
            this.tabPageFeatures.Text = "tabPageFeatures";
            this.tabPageFeatures.UseVisualStyleBackColor = true;
            // 
            // splitContainerFeatures
            // 
            this.splitContainerFeatures.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainerFeatures.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainerFeatures.Location = new System.Drawing.Point(3, 3);
            this.splitContainerFeatures.Name = "splitContainerFeatures";
            // 
            // splitContainerFeatures.Panel1
            // 
            this.splitContainerFeatures.Panel1.Controls.Add(this.listViewFeatures);
            // 
            // splitContainerFeatures.Panel2
            // 
            this.splitContainerFeatures.Panel2.Controls.Add(this.tabControlRightsForFeature);
            this.splitContainerFeatures.Size = new System.Drawing.Size(869, 429);
            this.splitContainerFeatures.SplitterDistance = 157;
            this.splitContainerFeatures.TabIndex = 7;
            this.splitContainerFeatures.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.SplitContainerFeatures_SplitterMoved);
            // 
            // listViewFeatures
            // 
            this.listViewFeatures.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.listViewFeatures.ContextMenuStrip = this.contextMenuStripListViewLeft;
            this.listViewFeatures.Dock = System.Windows.Forms.DockStyle.Fill;
            this.listViewFeatures.Location = new System.Drawing.Point(0, 0);
            this.listViewFeatures.MultiSelect = false;
            this.listViewFeatures.Name = "listViewFeatures";
            this.listViewFeatures.Size = new System.Drawing.Size(157, 429);
            this.listViewFeatures.TabIndex = 0;
            this.listViewFeatures.UseCompatibleStateImageBehavior = false;
            this.listViewFeatures.View = System.Windows.Forms.View.Details;
            this.listViewFeatures.SelectedIndexChanged += new System.EventHandler(this.ListViewFeatures_SelectedIndexChanged);
            this.listViewFeatures.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ListViewFeatures_MouseDown);
            // 
            // tabControlRightsForFeature
            // 
            this.tabControlRightsForFeature.Controls.Add(this.tabPageRightsForFeature);
            this.tabControlRightsForFeature.Controls.Add(this.tabPageNotRightsForFeature);
            this.tabControlRightsForFeature.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabControlRightsForFeature.Location = new System.Drawing.Point(0, 0);
            this.tabControlRightsForFeature.Name = "tabControlRightsForFeature";
            this.tabControlRightsForFeature.SelectedIndex = 0;
            this.tabControlRightsForFeature.Size = new System.Drawing.Size(708, 429);
            this.tabControlRightsForFeature.TabIndex = 5;
            this.tabControlRightsForFeature.SelectedIndexChanged += new System.EventHandler(this.TabControlRightsForFeature_SelectedIndexChanged);
            // 
            // tabPageRightsForFeature
            // 
            this.tabPageRightsForFeature.Controls.Add(this.listViewGroupsForFeature);
            this.tabPageRightsForFeature.Location = new System.Drawing.Point(4, 22);
            this.tabPageRightsForFeature.Name = "tabPageRightsForFeature";
            this.tabPageRightsForFeature.Padding = new System.Windows.Forms.Padding(3);
            this.tabPageRightsForFeature.Size = new System.Drawing.Size(700, 403);
            this.tabPageRightsForFeature.TabIndex = 0;
            this.tabPageRightsForFeature.Text = "tabPageRightsForFeature";
            this.tabPageRightsForFeature.UseVisualStyleBackColor = true;
            // 
            // listViewGroupsForFeature
            // 
            this.listViewGroupsForFeature.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.listViewGroupsForFeature.ContextMenuStrip = this.contextMenuStripChangeDroit;
            this.listViewGroupsForFeature.Dock = System.Windows.Forms.DockStyle.Fill;
            this.listViewGroupsForFeature.Location = new System.Drawing.Point(3, 3);
            this.listViewGroupsForFeature.MultiSelect = false;
            this.listViewGroupsForFeature.Name = "listViewGroupsForFeature";
            this.listViewGroupsForFeature.Size = new System.Drawing.Size(694, 397);
            this.listViewGroupsForFeature.TabIndex = 3;
            this.listViewGroupsForFeature.UseCompatibleStateImageBehavior = false;
            this.listViewGroupsForFeature.View = System.Windows.Forms.View.Details;
            this.listViewGroupsForFeature.SelectedIndexChanged += new System.EventHandler(this.ListViewGroupsForFeature_SelectedIndexChanged);
            this.listViewGroupsForFeature.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ListViewGroupsForFeature_MouseDown);
            // 
            // tabPageNotRightsForFeature
            // 
            this.tabPageNotRightsForFeature.Controls.Add(this.listViewGroupsNotForFeature);
            this.tabPageNotRightsForFeature.Location = new System.Drawing.Point(4, 22);
            this.tabPageNotRightsForFeature.Name = "tabPageNotRightsForFeature";
            this.tabPageNotRightsForFeature.Padding = new System.Windows.Forms.Padding(3);
            this.tabPageNotRightsForFeature.Size = new System.Drawing.Size(17, 42);
            this.tabPageNotRightsForFeature.TabIndex = 1;
            this.tabPageNotRightsForFeature.Text = "tabPageNotRightsForFeature";
            this.tabPageNotRightsForFeature.UseVisualStyleBackColor = true;
            // 
            // listViewGroupsNotForFeature
            // 
            this.listViewGroupsNotForFeature.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.listViewGroupsNotForFeature.ContextMenuStrip = this.contextMenuStripChangeDroit;
            this.listViewGroupsNotForFeature.Dock = System.Windows.Forms.DockStyle.Fill;
            this.listViewGroupsNotForFeature.Location = new System.Drawing.Point(3, 3);
            this.listViewGroupsNotForFeature.MultiSelect = false;
            this.listViewGroupsNotForFeature.Name = "listViewGroupsNotForFeature";
            this.listViewGroupsNotForFeature.Size = new System.Drawing.Size(11, 36);
            this.listViewGroupsNotForFeature.TabIndex = 4;
            this.listViewGroupsNotForFeature.UseCompatibleStateImageBehavior = false;
            this.listViewGroupsNotForFeature.View = System.Windows.Forms.View.Details;
            this.listViewGroupsNotForFeature.SelectedIndexChanged += new System.EventHandler(this.ListViewGroupsNotForFeature_SelectedIndexChanged);
            this.listViewGroupsNotForFeature.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ListViewGroupsNotForFeature_MouseDown);
            // 
            // panelGroupManage
            // 
            this.panelGroupManage.Controls.Add(this.tabControlUserGroupFeature);
            this.panelGroupManage.Controls.Add(this.panelGroupManageTitle);
            this.panelGroupManage.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelGroupManage.Location = new System.Drawing.Point(0, 0);
            this.panelGroupManage.Name = "panelGroupManage";
            this.panelGroupManage.Size = new System.Drawing.Size(883, 486);
            this.panelGroupManage.TabIndex = 9;
            // 
            // timerReselectListViewitmDeselectedFromMouseDown
            // 
            this.timerReselectListViewitmDeselectedFromMouseDown.Tick += new System.EventHandler(this.TimerReselectListViewitmDeselectedFromMouseDown_Tick);
            // 
            // panelAll
            // 
            this.panelAll.Controls.Add(this.splitContainerLoggedIn);
            this.panelAll.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelAll.Location = new System.Drawing.Point(0, 24);
            this.panelAll.Name = "panelAll";
            this.panelAll.Size = new System.Drawing.Size(883, 631);
            this.panelAll.TabIndex = 8;
            // 
            // splitContainerLoggedIn
            // 
            this.splitContainerLoggedIn.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainerLoggedIn.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainerLoggedIn.Location = new System.Drawing.Point(0, 0);
            this.splitContainerLoggedIn.Name = "splitContainerLoggedIn";
            this.splitContainerLoggedIn.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitContainerLoggedIn.Panel1
            // 
            this.splitContainerLoggedIn.Panel1.Controls.Add(this.panelLoggedIn);
            // 
            // splitContainerLoggedIn.Panel2
            // 
            this.splitContainerLoggedIn.Panel2.Controls.Add(this.panelGroupManage);
            this.splitContainerLoggedIn.Size = new System.Drawing.Size(883, 631);
            this.splitContainerLoggedIn.SplitterDistance = 141;
            this.splitContainerLoggedIn.TabIndex = 4;
            this.splitContainerLoggedIn.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.SplitContainerLoggedIn_SplitterMoved);
            // 
            // menuStrip1
            // 
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Size = new System.Drawing.Size(883, 24);
            this.menuStrip1.TabIndex = 9;
            this.menuStrip1.Text = "menuStrip1";
            // 
            // UserManagerCtl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panelAll);
            this.Controls.Add(this.menuStrip1);
            this.Name = "UserManagerCtl";
            this.Size = new System.Drawing.Size(883, 655);
            this.VisibleChanged += new System.EventHandler(this.UserManagerCtl_VisibleChanged);
            this.Leave += new System.EventHandler(this.UserManagerCtl_Leave);
            this.panelLoggedIn.ResumeLayout(false);
            this.panelLoggedIn.PerformLayout();
            this.panelGroupManageTitle.ResumeLayout(false);
            this.panelGroupManageTitle.PerformLayout();
            this.tabControlUserGroupFeature.ResumeLayout(false);
            this.tabPageUsers.ResumeLayout(false);
            this.splitContainerUsers.Panel1.ResumeLayout(false);
            this.splitContainerUsers.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerUsers)).EndInit();
            this.splitContainerUsers.ResumeLayout(false);
            this.tabControlGroupsForUser.ResumeLayout(false);
            this.tabPageGroupsForUser.ResumeLayout(false);
            this.tabPageGroupsNotForUser.ResumeLayout(false);
            this.tabPageUsersRights.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.tabPageGroups.ResumeLayout(false);
            this.splitContainerGroups.Panel1.ResumeLayout(false);
            this.splitContainerGroups.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerGroups)).EndInit();
            this.splitContainerGroups.ResumeLayout(false);
            this.tabControlRightsForGroup.ResumeLayout(false);
            this.tabPageRightsForGroup.ResumeLayout(false);
            this.splitContainerDependMachine.Panel1.ResumeLayout(false);
            this.splitContainerDependMachine.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerDependMachine)).EndInit();
            this.splitContainerDependMachine.ResumeLayout(false);
            this.tabPageNotRightsForGroup.ResumeLayout(false);
            this.tabPageGroupsRights.ResumeLayout(false);
            this.tabPageUsersFromGroup.ResumeLayout(false);
            this.tabPageFeatures.ResumeLayout(false);
            this.splitContainerFeatures.Panel1.ResumeLayout(false);
            this.splitContainerFeatures.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerFeatures)).EndInit();
            this.splitContainerFeatures.ResumeLayout(false);
            this.tabControlRightsForFeature.ResumeLayout(false);
            this.tabPageRightsForFeature.ResumeLayout(false);
            this.tabPageNotRightsForFeature.ResumeLayout(false);
            this.panelGroupManage.ResumeLayout(false);
            this.panelAll.ResumeLayout(false);
            this.splitContainerLoggedIn.Panel1.ResumeLayout(false);
            this.splitContainerLoggedIn.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerLoggedIn)).EndInit();
            this.splitContainerLoggedIn.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

    }
}
