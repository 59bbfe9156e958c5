/*
 * Builds and drives a tabbed screen: a header with a mode switch button, and a tab control whose
 * pages hold the list, tree and calendar controls, with a nested tab control for parameter pages.
 * Load reads the display mode from Globals.PluginParams, arranges the pages through
 * SetActualDisplayMode, translates captions and starts the refresh timer. Tab selection, F5 caught
 * in ProcessKeyPreview, timer ticks and logged-user changes all lead to LoadSpecificTab, which
 * reloads just the visible page. The current display mode is the shared state: the button toggles
 * it, and the double-click handler and Translate read it.
 */
namespace LorroTro
{
    using brideRia;
    using brideRia.Enumerations;
    using LorroTro.Enumerations;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using System.Windows.Forms.Calendar;

    public class MainInterface : UserControl
    {
        /// <summary>
        /// Set on Load and flipped only by BtnDisplayMode_Click. It decides which pages exist,
        /// whether the work order double-click swaps panels, and which caption the mode button
        /// shows.
        /// </summary>
        private PluginDisplayMode currentDisplayMode;
        private IContainer components;
        private ImageList ImlTabIcons;
        private Panel PnlTop;
        private PictureBox PbxMain;
        private Label LblMain;
        private Panel PnlBottom;
        private Button BtnDisplayMode;
        private Timer timerRefresh;
        private TabControl TbcMainInterface;
        private TabPage TbpWorkOrders;
        private SplitContainer SplWorkOrders;
        private CtlWorkOrderList CtlWorkOrderList1;
        private CtlWorkOrderCalendar CtlWorkOrderCalendar1;
        private TabPage TbpMaintenanceMaps;
        private CtlMaintenanceMapTree CtlMaintenanceProcedureTree1;
        private TabPage TbpEquipments;
        private CtlEquipmentList CtlEquipmentList1;
        private TabPage TbpSuppliers;
        private CtlSupplierList CtlSupplierList1;
        private TabPage TbpConsumables;
        private CtlConsumableList CtlConsumableList1;
        private TabPage TbpUsers;
        private CtlUserList CtlUserList1;
        private TabPage TbpParameters;
        private TabControl TbcParameters;
        private TabPage TbpTreeNodeTypes;
        private CtlTreeNodeTypeList CtlTreeNodeTypeList1;
        private TabPage TbpTreeNodeItems;
        private CtlTreeNodeList CtlTreeNodeList1;
        private TabPage TbpMaintenanceCategories;
        private CtlEquipmentGroupTree CtlEquipmentGroupTree1;
        private TabPage TbpConsumableCategories;
        private CtlConsumableCategoryList ctlConsumableCategoryList1;
        private TabPage TbpEquipmentTypes;
        private CtlEquipmentTypeList CtlEquipmentTypeList1;
        private TabPage TbpDocumentTypes;
        private CtlDocumentTypeList CtlDocumentTypeList1;
        private TabPage TbpUserRoles;
        private CtlUserRoleList CtlUserRoleList1;
        private TabPage TbpDepartments;
        private CtlDepartmentList CtlDepartmentList1;
        private TabPage TbpStores;
        private CtlStoreList ctlStoreList1;

        /// <summary>
        /// Only builds the control tree. Mode, translation, the user-change subscription and the
        /// timer start are deferred to Load, because Globals must be ready before they run.
        /// </summary>
        public MainInterface()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Raw Win32 PeekMessage, used by RemovePendingMessages to discard queued messages.
        /// </summary>
        [DllImport("user32.dll", CharSet=CharSet.Auto)]
        private static extern bool PeekMessage([In, Out] ref MSG msg, HandleRef hwnd, int msgMin, int msgMax, int remove);

        /// <summary>
        /// Flips between Simple and Extended; the work order list gets the new mode separately
        /// because SetActualDisplayMode only rearranges tabs and panels.
        /// </summary>
        private void BtnDisplayMode_Click(object sender, EventArgs e)
        {
            // With two modes, any value other than Simple becomes Simple, and Simple becomes
            // Extended.
            this.currentDisplayMode = this.currentDisplayMode.Equals(PluginDisplayMode.Simple) ? PluginDisplayMode.Extended : PluginDisplayMode.Simple;
            this.SetActualDisplayMode(this.currentDisplayMode);
            this.CtlWorkOrderList1.SetPluginDisplayMode(this.currentDisplayMode);
        }

        private List<CalendarItem> calendarItemList = new List<CalendarItem>();

        private void ctlWorkOrders1_DoubleClick(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Disposes the designer container, which owns the image list and the refresh timer.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates every child control and suspends layout on each container before configuring it,
        /// so the layout runs once when it resumes at the end. Each tab page's ImageIndex selects
        /// an entry of ImlTabIcons; for example, work orders uses index 10, keyed
        /// "agt_Utilities.png". The captions set here are placeholders that Translate replaces at
        /// load. The tab handlers, the button click, the timer Tick and Load are wired here, and
        /// the timer is created in components so Dispose releases it.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager manager = new ComponentResourceManager(typeof(MainInterface));
            this.ImlTabIcons = new ImageList(this.components);
            this.PnlTop = new Panel();
            this.BtnDisplayMode = new Button();
            this.PbxMain = new PictureBox();
            this.LblMain = new Label();
            this.PnlBottom = new Panel();
            this.TbcMainInterface = new TabControl();
            this.TbpWorkOrders = new TabPage();
            this.SplWorkOrders = new SplitContainer();
            this.CtlWorkOrderList1 = new CtlWorkOrderList();
            this.CtlWorkOrderCalendar1 = new CtlWorkOrderCalendar();
            this.TbpMaintenanceMaps = new TabPage();
            this.CtlMaintenanceProcedureTree1 = new CtlMaintenanceMapTree();
            this.TbpEquipments = new TabPage();
            this.CtlEquipmentList1 = new CtlEquipmentList();
            this.TbpSuppliers = new TabPage();
            this.CtlSupplierList1 = new CtlSupplierList();
            this.TbpConsumables = new TabPage();
            this.CtlConsumableList1 = new CtlConsumableList();
            this.TbpUsers = new TabPage();
            this.CtlUserList1 = new CtlUserList();
            this.TbpParameters = new TabPage();
            this.TbcParameters = new TabControl();
            this.TbpTreeNodeTypes = new TabPage();
            this.CtlTreeNodeTypeList1 = new CtlTreeNodeTypeList();
            this.TbpTreeNodeItems = new TabPage();
            this.CtlTreeNodeList1 = new CtlTreeNodeList();
            this.TbpMaintenanceCategories = new TabPage();
            this.CtlEquipmentGroupTree1 = new CtlEquipmentGroupTree();
            this.TbpConsumableCategories = new TabPage();
            this.ctlConsumableCategoryList1 = new CtlConsumableCategoryList();
            this.TbpEquipmentTypes = new TabPage();
            this.CtlEquipmentTypeList1 = new CtlEquipmentTypeList();
            this.TbpDocumentTypes = new TabPage();
            this.CtlDocumentTypeList1 = new CtlDocumentTypeList();
            this.TbpUserRoles = new TabPage();
            this.CtlUserRoleList1 = new CtlUserRoleList();
            this.TbpDepartments = new TabPage();
            this.CtlDepartmentList1 = new CtlDepartmentList();
            this.TbpStores = new TabPage();
            this.ctlStoreList1 = new CtlStoreList();
            this.timerRefresh = new Timer(this.components);
            this.PnlTop.SuspendLayout();
            ((ISupportInitialize)this.PbxMain).BeginInit();
            this.PnlBottom.SuspendLayout();
            this.TbcMainInterface.SuspendLayout();
            this.TbpWorkOrders.SuspendLayout();
            ((ISupportInitialize)this.SplWorkOrders).BeginInit();
            this.SplWorkOrders.Panel1.SuspendLayout();
            this.SplWorkOrders.Panel2.SuspendLayout();
            this.SplWorkOrders.SuspendLayout();
            this.TbpMaintenanceMaps.SuspendLayout();
            this.TbpEquipments.SuspendLayout();
            this.TbpSuppliers.SuspendLayout();
            this.TbpConsumables.SuspendLayout();
            this.TbpUsers.SuspendLayout();
            this.TbpParameters.SuspendLayout();
            this.TbcParameters.SuspendLayout();
            this.TbpTreeNodeTypes.SuspendLayout();
            this.TbpTreeNodeItems.SuspendLayout();
            this.TbpMaintenanceCategories.SuspendLayout();
            this.TbpConsumableCategories.SuspendLayout();
            this.TbpEquipmentTypes.SuspendLayout();
            this.TbpDocumentTypes.SuspendLayout();
            this.TbpUserRoles.SuspendLayout();
            this.TbpDepartments.SuspendLayout();
            this.TbpStores.SuspendLayout();
            base.SuspendLayout();
            this.ImlTabIcons.ImageStream = (ImageListStreamer)manager.GetObject("ImlTabIcons.ImageStream");
            this.ImlTabIcons.TransparentColor = Color.Transparent;
            this.ImlTabIcons.Images.SetKeyName(0, "agt_forum.png");
            this.ImlTabIcons.Images.SetKeyName(1, "Service Manager.png");
            this.ImlTabIcons.Images.SetKeyName(2, "kfilereplace.png");
            this.ImlTabIcons.Images.SetKeyName(3, "101.bmp");
            this.ImlTabIcons.Images.SetKeyName(4, "1111.ico");
            this.ImlTabIcons.Images.SetKeyName(5, "1103.ico");
            this.ImlTabIcons.Images.SetKeyName(6, "calendars.png");
            this.ImlTabIcons.Images.SetKeyName(7, "bookmark_toolbar.png");
            this.ImlTabIcons.Images.SetKeyName(8, "Cnc2.png");
            this.ImlTabIcons.Images.SetKeyName(9, "alert.png");
            this.ImlTabIcons.Images.SetKeyName(10, "agt_Utilities.png");
            this.ImlTabIcons.Images.SetKeyName(11, "1107.ico");
            this.ImlTabIcons.Images.SetKeyName(12, "lin_agt_wrench.png");
            this.PnlTop.BackColor = SystemColors.ActiveCaption;
            this.PnlTop.Controls.Add(this.BtnDisplayMode);
            this.PnlTop.Controls.Add(this.PbxMain);
            this.PnlTop.Controls.Add(this.LblMain);
            this.PnlTop.Dock = DockStyle.Top;
            this.PnlTop.Location = new Point(0, 0);
            this.PnlTop.Name = "PnlTop";
            this.PnlTop.Size = new Size(0x3a8, 0x2a);
            this.PnlTop.TabIndex = 1;
            this.BtnDisplayMode.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.BtnDisplayMode.Location = new Point(0x353, 13);
            this.BtnDisplayMode.Name = "BtnDisplayMode";
            this.BtnDisplayMode.Size = new Size(80, 0x17);
            this.BtnDisplayMode.TabIndex = 3;
            this.BtnDisplayMode.Text = "DisplayMode";
            this.BtnDisplayMode.UseVisualStyleBackColor = true;
            this.BtnDisplayMode.Click += new EventHandler(this.BtnDisplayMode_Click);
            this.PbxMain.Image = (Image)manager.GetObject("PbxMain.Image");
            this.PbxMain.Location = new Point(4, 8);
            this.PbxMain.Name = "PbxMain";
            this.PbxMain.Size = new Size(0x18, 0x18);
            this.PbxMain.SizeMode = PictureBoxSizeMode.StretchImage;
            this.PbxMain.TabIndex = 2;
            this.PbxMain.TabStop = false;
            this.LblMain.AutoSize = true;
            this.LblMain.Font = new Font("Microsoft Sans Serif", 10f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.LblMain.ForeColor = SystemColors.ActiveCaptionText;
            this.LblMain.Location = new Point(0x22, 13);
            this.LblMain.Name = "LblMain";
            this.LblMain.Size = new Size(0x120, 0x11);
            this.LblMain.TabIndex = 0;
            this.LblMain.Text = "Système de gestion de la maintenance";
            this.PnlBottom.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.PnlBottom.Controls.Add(this.TbcMainInterface);
            this.PnlBottom.Location = new Point(0, 0x2b);
            this.PnlBottom.Name = "PnlBottom";
            this.PnlBottom.Size = new Size(0x3a8, 0x293);
            this.PnlBottom.TabIndex = 7;
            this.TbcMainInterface.Controls.Add(this.TbpWorkOrders);
            this.TbcMainInterface.Controls.Add(this.TbpMaintenanceMaps);
            this.TbcMainInterface.Controls.Add(this.TbpEquipments);
            this.TbcMainInterface.Controls.Add(this.TbpSuppliers);
            this.TbcMainInterface.Controls.Add(this.TbpConsumables);
            this.TbcMainInterface.Controls.Add(this.TbpUsers);
            this.TbcMainInterface.Controls.Add(this.TbpParameters);
            this.TbcMainInterface.Dock = DockStyle.Fill;
            this.TbcMainInterface.ImageList = this.ImlTabIcons;
            this.TbcMainInterface.ItemSize = new Size(80, 30);
            this.TbcMainInterface.Location = new Point(0, 0);
            this.TbcMainInterface.Name = "TbcMainInterface";
            this.TbcMainInterface.SelectedIndex = 0;
            this.TbcMainInterface.Size = new Size(0x3a8, 0x293);
            this.TbcMainInterface.TabIndex = 1;
            this.TbcMainInterface.Selecting += new TabControlCancelEventHandler(this.TbcMainInterface_Selecting);
            this.TbcMainInterface.MouseDoubleClick += new MouseEventHandler(this.TbcMainInterface_MouseDoubleClick);
            this.TbpWorkOrders.Controls.Add(this.SplWorkOrders);
            this.TbpWorkOrders.ImageIndex = 10;
            this.TbpWorkOrders.Location = new Point(4, 0x22);
            this.TbpWorkOrders.Name = "TbpWorkOrders";
            this.TbpWorkOrders.Size = new Size(0x3a0, 0x26d);
            this.TbpWorkOrders.TabIndex = 6;
            this.TbpWorkOrders.Text = "WorkOrders";
            this.TbpWorkOrders.UseVisualStyleBackColor = true;
            this.SplWorkOrders.Dock = DockStyle.Fill;
            this.SplWorkOrders.Location = new Point(0, 0);
            this.SplWorkOrders.Name = "SplWorkOrders";
            this.SplWorkOrders.Panel1.Controls.Add(this.CtlWorkOrderList1);
            this.SplWorkOrders.Panel1MinSize = 0;
            this.SplWorkOrders.Panel2.Controls.Add(this.CtlWorkOrderCalendar1);
            this.SplWorkOrders.Panel2MinSize = 0;
            this.SplWorkOrders.Size = new Size(0x3a0, 0x26d);
            this.SplWorkOrders.SplitterDistance = 0x1c9;
            this.SplWorkOrders.TabIndex = 4;
            this.CtlWorkOrderList1.Dock = DockStyle.Fill;
            this.CtlWorkOrderList1.Location = new Point(0, 0);
            this.CtlWorkOrderList1.Name = "CtlWorkOrderList1";
            this.CtlWorkOrderList1.Size = new Size(0x1c9, 0x26d);
            this.CtlWorkOrderList1.TabIndex = 1;
            this.CtlWorkOrderCalendar1.Dock = DockStyle.Fill;
            this.CtlWorkOrderCalendar1.EquipmentID = 0;
            this.CtlWorkOrderCalendar1.Location = new Point(0, 0);
            this.CtlWorkOrderCalendar1.Name = "CtlWorkOrderCalendar1";
            this.CtlWorkOrderCalendar1.Size = new Size(0x1d3, 0x26d);
            this.CtlWorkOrderCalendar1.TabIndex = 0;
            this.TbpMaintenanceMaps.Controls.Add(this.CtlMaintenanceProcedureTree1);
            this.TbpMaintenanceMaps.ImageIndex = 11;
            this.TbpMaintenanceMaps.Location = new Point(4, 0x22);
            this.TbpMaintenanceMaps.Name = "TbpMaintenanceMaps";
            this.TbpMaintenanceMaps.Padding = new System.Windows.Forms.Padding(3);
            this.TbpMaintenanceMaps.Size = new Size(0x3a0, 0x26d);
            this.TbpMaintenanceMaps.TabIndex = 7;
            this.TbpMaintenanceMaps.Text = "MaintenanceMaps";
            this.TbpMaintenanceMaps.UseVisualStyleBackColor = true;
            this.CtlMaintenanceProcedureTree1.Dock = DockStyle.Fill;
            this.CtlMaintenanceProcedureTree1.Location = new Point(3, 3);
            this.CtlMaintenanceProcedureTree1.Name = "CtlMaintenanceProcedureTree1";
            this.CtlMaintenanceProcedureTree1.Size = new Size(0x39a, 0x267);
            this.CtlMaintenanceProcedureTree1.TabIndex = 0;
            this.TbpEquipments.Controls.Add(this.CtlEquipmentList1);
            this.TbpEquipments.ImageIndex = 3;
            this.TbpEquipments.Location = new Point(4, 0x22);
            this.TbpEquipments.Name = "TbpEquipments";
            this.TbpEquipments.Size = new Size(0x3a0, 0x26d);
            this.TbpEquipments.TabIndex = 1;
            this.TbpEquipments.Text = "Equipments";
            this.TbpEquipments.UseVisualStyleBackColor = true;
            this.CtlEquipmentList1.Dock = DockStyle.Fill;
            this.CtlEquipmentList1.Location = new Point(0, 0);
            this.CtlEquipmentList1.Name = "CtlEquipmentList1";
            this.CtlEquipmentList1.Size = new Size(0x3a0, 0x26d);
            this.CtlEquipmentList1.TabIndex = 0;
            this.TbpSuppliers.Controls.Add(this.CtlSupplierList1);
            this.TbpSuppliers.ImageIndex = 5;
            this.TbpSuppliers.Location = new Point(4, 0x22);
            this.TbpSuppliers.Name = "TbpSuppliers";
            this.TbpSuppliers.Size = new Size(0x3a0, 0x26d);
            this.TbpSuppliers.TabIndex = 3;
            this.TbpSuppliers.Text = "Suppliers";
            this.TbpSuppliers.UseVisualStyleBackColor = true;
            this.CtlSupplierList1.Dock = DockStyle.Fill;
            this.CtlSupplierList1.Location = new Point(0, 0);
            this.CtlSupplierList1.Name = "CtlSupplierList1";
            this.CtlSupplierList1.Size = new Size(0x3a0, 0x26d);
            this.CtlSupplierList1.TabIndex = 0;
            this.TbpConsumables.Controls.Add(this.CtlConsumableList1);
            this.TbpConsumables.ImageIndex = 6;
            this.TbpConsumables.Location = new Point(4, 0x22);
            this.TbpConsumables.Name = "TbpConsumables";
            this.TbpConsumables.Size = new Size(0x3a0, 0x26d);
            this.TbpConsumables.TabIndex = 4;
            this.TbpConsumables.Text = "Consumables";
            this.TbpConsumables.UseVisualStyleBackColor = true;
            this.CtlConsumableList1.DefaultLocker = null;
            this.CtlConsumableList1.Dock = DockStyle.Fill;
            this.CtlConsumableList1.Location = new Point(0, 0);
            this.CtlConsumableList1.Name = "CtlConsumableList1";
            this.CtlConsumableList1.SelectedConsumableID = 0;
            this.CtlConsumableList1.Size = new Size(0x3a0, 0x26d);
            this.CtlConsumableList1.TabIndex = 0;
            this.TbpUsers.Controls.Add(this.CtlUserList1);
            this.TbpUsers.ImageIndex = 0;
            this.TbpUsers.Location = new Point(4, 0x22);
            this.TbpUsers.Name = "TbpUsers";
            this.TbpUsers.Size = new Size(0x3a0, 0x26d);
            this.TbpUsers.TabIndex = 8;
            this.TbpUsers.Text = "Users";
            this.TbpUsers.UseVisualStyleBackColor = true;
            this.CtlUserList1.Dock = DockStyle.Fill;
            this.CtlUserList1.Location = new Point(0, 0);
            this.CtlUserList1.Name = "CtlUserList1";
            this.CtlUserList1.SelectedUserID = 0;
            this.CtlUserList1.Size = new Size(0x3a0, 0x26d);
            this.CtlUserList1.TabIndex = 0;
            this.TbpParameters.Controls.Add(this.TbcParameters);
            this.TbpParameters.ImageIndex = 12;
            this.TbpParameters.Location = new Point(4, 0x22);
            this.TbpParameters.Name = "TbpParameters";
            this.TbpParameters.Size = new Size(0x3a0, 0x26d);
            this.TbpParameters.TabIndex = 5;
            this.TbpParameters.Text = "Parameters";
            this.TbpParameters.UseVisualStyleBackColor = true;
            this.TbcParameters.Controls.Add(this.TbpTreeNodeTypes);
            this.TbcParameters.Controls.Add(this.TbpTreeNodeItems);
            this.TbcParameters.Controls.Add(this.TbpMaintenanceCategories);
            this.TbcParameters.Controls.Add(this.TbpConsumableCategories);
            this.TbcParameters.Controls.Add(this.TbpEquipmentTypes);
            this.TbcParameters.Controls.Add(this.TbpDocumentTypes);
            this.TbcParameters.Controls.Add(this.TbpUserRoles);
            this.TbcParameters.Controls.Add(this.TbpDepartments);
            this.TbcParameters.Controls.Add(this.TbpStores);
            this.TbcParameters.Dock = DockStyle.Fill;
            this.TbcParameters.ImageList = this.ImlTabIcons;
            this.TbcParameters.ItemSize = new Size(80, 30);
            this.TbcParameters.Location = new Point(0, 0);
            this.TbcParameters.Name = "TbcParameters";
            this.TbcParameters.SelectedIndex = 0;
            this.TbcParameters.Size = new Size(0x3a0, 0x26d);
            this.TbcParameters.TabIndex = 2;
            this.TbcParameters.Selecting += new TabControlCancelEventHandler(this.TbcParameters_Selecting);
            this.TbpTreeNodeTypes.Controls.Add(this.CtlTreeNodeTypeList1);
            this.TbpTreeNodeTypes.Location = new Point(4, 0x22);
            this.TbpTreeNodeTypes.Name = "TbpTreeNodeTypes";
            this.TbpTreeNodeTypes.Size = new Size(0x398, 0x247);
            this.TbpTreeNodeTypes.TabIndex = 6;
            this.TbpTreeNodeTypes.Text = "TreeNodeTypes";
            this.TbpTreeNodeTypes.UseVisualStyleBackColor = true;
            this.CtlTreeNodeTypeList1.Dock = DockStyle.Fill;
            this.CtlTreeNodeTypeList1.Location = new Point(0, 0);
            this.CtlTreeNodeTypeList1.Name = "CtlTreeNodeTypeList1";
            this.CtlTreeNodeTypeList1.Size = new Size(0x398, 0x247);
            this.CtlTreeNodeTypeList1.TabIndex = 0;
            this.TbpTreeNodeItems.Controls.Add(this.CtlTreeNodeList1);
            this.TbpTreeNodeItems.Location = new Point(4, 0x22);
            this.TbpTreeNodeItems.Name = "TbpTreeNodeItems";
            this.TbpTreeNodeItems.Padding = new System.Windows.Forms.Padding(3);
            this.TbpTreeNodeItems.Size = new Size(0x398, 0x247);
            this.TbpTreeNodeItems.TabIndex = 2;
            this.TbpTreeNodeItems.Text = "TreeNodeItems";
            this.TbpTreeNodeItems.UseVisualStyleBackColor = true;
            this.CtlTreeNodeList1.ActTreeType = TreeType.Location;
            this.CtlTreeNodeList1.Dock = DockStyle.Fill;
            this.CtlTreeNodeList1.Location = new Point(3, 3);
            this.CtlTreeNodeList1.Name = "CtlTreeNodeList1";
            this.CtlTreeNodeList1.SelectedNode = null;
            this.CtlTreeNodeList1.SelectionMode = false;
            this.CtlTreeNodeList1.Size = new Size(0x392, 0x241);
            this.CtlTreeNodeList1.TabIndex = 0;
            this.TbpMaintenanceCategories.Controls.Add(this.CtlEquipmentGroupTree1);
            this.TbpMaintenanceCategories.Location = new Point(4, 0x22);
            this.TbpMaintenanceCategories.Name = "TbpMaintenanceCategories";
            this.TbpMaintenanceCategories.Size = new Size(0x398, 0x247);
            this.TbpMaintenanceCategories.TabIndex = 3;
            this.TbpMaintenanceCategories.Text = "MaintenanceCategories";
            this.TbpMaintenanceCategories.UseVisualStyleBackColor = true;
            this.CtlEquipmentGroupTree1.Dock = DockStyle.Fill;
            this.CtlEquipmentGroupTree1.Location = new Point(0, 0);
            this.CtlEquipmentGroupTree1.Name = "CtlEquipmentGroupTree1";
            this.CtlEquipmentGroupTree1.SelectedNode = null;
            this.CtlEquipmentGroupTree1.Size = new Size(0x398, 0x247);
            this.CtlEquipmentGroupTree1.TabIndex = 2;
            this.TbpConsumableCategories.Controls.Add(this.ctlConsumableCategoryList1);
            this.TbpConsumableCategories.Location = new Point(4, 0x22);
            this.TbpConsumableCategories.Name = "TbpConsumableCategories";
            this.TbpConsumableCategories.Size = new Size(0xb8, 0x24);
            this.TbpConsumableCategories.TabIndex = 12;
            this.TbpConsumableCategories.Text = "ConsumableCategories";
            this.TbpConsumableCategories.UseVisualStyleBackColor = true;
            this.ctlConsumableCategoryList1.Dock = DockStyle.Fill;
            this.ctlConsumableCategoryList1.Location = new Point(0, 0);
            this.ctlConsumableCategoryList1.Name = "ctlConsumableCategoryList1";
            this.ctlConsumableCategoryList1.Size = new Size(0xb8, 0x24);
            this.ctlConsumableCategoryList1.TabIndex = 0;
            this.TbpEquipmentTypes.Controls.Add(this.CtlEquipmentTypeList1);
            this.TbpEquipmentTypes.Location = new Point(4, 0x22);
            this.TbpEquipmentTypes.Name = "TbpEquipmentTypes";
            this.TbpEquipmentTypes.Padding = new System.Windows.Forms.Padding(3);
            this.TbpEquipmentTypes.Size = new Size(0xb8, 0x24);
            this.TbpEquipmentTypes.TabIndex = 7;
            this.TbpEquipmentTypes.Text = "EquipmentTypes";
            this.TbpEquipmentTypes.UseVisualStyleBackColor = true;
            this.CtlEquipmentTypeList1.Dock = DockStyle.Fill;
            this.CtlEquipmentTypeList1.Location = new Point(3, 3);
            this.CtlEquipmentTypeList1.Name = "CtlEquipmentTypeList1";
            this.CtlEquipmentTypeList1.Size = new Size(0xb2, 30);
            this.CtlEquipmentTypeList1.TabIndex = 1;
            this.TbpDocumentTypes.Controls.Add(this.CtlDocumentTypeList1);
            this.TbpDocumentTypes.Location = new Point(4, 0x22);
            this.TbpDocumentTypes.Name = "TbpDocumentTypes";
            this.TbpDocumentTypes.Size = new Size(0xb8, 0x24);
            this.TbpDocumentTypes.TabIndex = 8;
            this.TbpDocumentTypes.Text = "DocumentTypes";
            this.TbpDocumentTypes.UseVisualStyleBackColor = true;
            this.CtlDocumentTypeList1.Dock = DockStyle.Fill;
            this.CtlDocumentTypeList1.Location = new Point(0, 0);
            this.CtlDocumentTypeList1.Name = "CtlDocumentTypeList1";
            this.CtlDocumentTypeList1.Size = new Size(0xb8, 0x24);
            this.CtlDocumentTypeList1.TabIndex = 0;
            this.TbpUserRoles.Controls.Add(this.CtlUserRoleList1);
            this.TbpUserRoles.Location = new Point(4, 0x22);
            this.TbpUserRoles.Name = "TbpUserRoles";
            this.TbpUserRoles.Padding = new System.Windows.Forms.Padding(3);
            this.TbpUserRoles.Size = new Size(0xb8, 0x24);
            this.TbpUserRoles.TabIndex = 9;
            this.TbpUserRoles.Text = "UserRoles";
            this.TbpUserRoles.UseVisualStyleBackColor = true;
            this.CtlUserRoleList1.Dock = DockStyle.Fill;
            this.CtlUserRoleList1.Location = new Point(3, 3);
            this.CtlUserRoleList1.Name = "CtlUserRoleList1";
            this.CtlUserRoleList1.Size = new Size(0xb2, 30);
            this.CtlUserRoleList1.TabIndex = 0;
            this.TbpDepartments.Controls.Add(this.CtlDepartmentList1);
            this.TbpDepartments.Location = new Point(4, 0x22);
            this.TbpDepartments.Name = "TbpDepartments";
            this.TbpDepartments.Padding = new System.Windows.Forms.Padding(3);
            this.TbpDepartments.Size = new Size(0xb8, 0x24);
            this.TbpDepartments.TabIndex = 10;
            this.TbpDepartments.Text = "Departments";
            this.TbpDepartments.UseVisualStyleBackColor = true;
            this.CtlDepartmentList1.Dock = DockStyle.Fill;
            this.CtlDepartmentList1.Location = new Point(3, 3);
            this.CtlDepartmentList1.Name = "CtlDepartmentList1";
            this.CtlDepartmentList1.Size = new Size(0xb2, 30);
            this.CtlDepartmentList1.TabIndex = 0;
            this.TbpStores.Controls.Add(this.ctlStoreList1);
            this.TbpStores.Location = new Point(4, 0x22);
            this.TbpStores.Name = "TbpStores";
            this.TbpStores.Padding = new System.Windows.Forms.Padding(3);
            this.TbpStores.Size = new Size(0xb8, 0x24);
            this.TbpStores.TabIndex = 11;
            this.TbpStores.Text = "Stores";
            this.TbpStores.UseVisualStyleBackColor = true;
            this.ctlStoreList1.Dock = DockStyle.Fill;
            this.ctlStoreList1.Location = new Point(3, 3);
            this.ctlStoreList1.Name = "ctlStoreList1";
            this.ctlStoreList1.SelectedStoreID = 0;
            this.ctlStoreList1.Size = new Size(0xb2, 30);
            this.ctlStoreList1.TabIndex = 0;
            this.timerRefresh.Interval = 0x2bf20;
            this.timerRefresh.Tick += new EventHandler(this.timerRefresh_Tick);
            base.AutoScaleDimensions = new SizeF(6f, 13f);
            base.AutoScaleMode = AutoScaleMode.Font;
            base.Controls.Add(this.PnlBottom);
            base.Controls.Add(this.PnlTop);
            base.Name = "MainInterface";
            base.Size = new Size(0x3a8, 0x2be);
            base.Load += new EventHandler(this.MainInterface_Load);
            this.PnlTop.ResumeLayout(false);
            this.PnlTop.PerformLayout();
            ((ISupportInitialize)this.PbxMain).EndInit();
            this.PnlBottom.ResumeLayout(false);
            this.TbcMainInterface.ResumeLayout(false);
            this.TbpWorkOrders.ResumeLayout(false);
            this.SplWorkOrders.Panel1.ResumeLayout(false);
            this.SplWorkOrders.Panel2.ResumeLayout(false);
            ((ISupportInitialize)this.SplWorkOrders).EndInit();
            this.SplWorkOrders.ResumeLayout(false);
            this.TbpMaintenanceMaps.ResumeLayout(false);
            this.TbpEquipments.ResumeLayout(false);
            this.TbpSuppliers.ResumeLayout(false);
            this.TbpConsumables.ResumeLayout(false);
            this.TbpUsers.ResumeLayout(false);
            this.TbpParameters.ResumeLayout(false);
            this.TbcParameters.ResumeLayout(false);
            this.TbpTreeNodeTypes.ResumeLayout(false);
            this.TbpTreeNodeItems.ResumeLayout(false);
            this.TbpMaintenanceCategories.ResumeLayout(false);
            this.TbpConsumableCategories.ResumeLayout(false);
            this.TbpEquipmentTypes.ResumeLayout(false);
            this.TbpDocumentTypes.ResumeLayout(false);
            this.TbpUserRoles.ResumeLayout(false);
            this.TbpDepartments.ResumeLayout(false);
            this.TbpStores.ResumeLayout(false);
            base.ResumeLayout(false);
        }

        /// <summary>
        /// Reloads only the control on the currently selected tab, and for the parameters tab only
        /// its selected sub-tab. Called on tab selection, F5, the refresh timer and a logged-user
        /// change.
        /// </summary>
        internal void LoadSpecificTab()
        {
            if (this.TbcMainInterface.SelectedTab != null)
            {
                // Each test checks the runtime type of a direct child of the open page, only to
                // learn which page is open. The reload then goes through the matching field. That
                // is the same instance, because InitializeComponent creates each of these control
                // types exactly once.
                foreach (Control control in this.TbcMainInterface.SelectedTab.Controls)
                {
                    // The work order tab holds a split container. The list reloads only while its
                    // panel is visible; the calendar is not reloaded here.
                    if (control is SplitContainer)
                    {
                        if (!((SplitContainer)control).Panel1Collapsed)
                        {
                            this.CtlWorkOrderList1.LoadData();
                        }
                    }
                    else
                    {
                        if (control is CtlMaintenanceMapTree)
                        {
                            this.CtlMaintenanceProcedureTree1.LoadData();
                            continue;
                        }
                        if (control is CtlEquipmentList)
                        {
                            this.CtlEquipmentList1.LoadData();
                            continue;
                        }
                        if (control is CtlSupplierList)
                        {
                            this.CtlSupplierList1.LoadData();
                            continue;
                        }
                        if (control is CtlUserList)
                        {
                            this.CtlUserList1.LoadData();
                            continue;
                        }
                        if (control is CtlWorkOrderList)
                        {
                            this.CtlWorkOrderList1.LoadData();
                            continue;
                        }
                        // Consumables, consumable categories and stores have no branch here, so
                        // their tabs are not reloaded by this method.
                        if ((control is TabControl) && control.Name.Equals("TbcParameters"))
                        {
                            // The parameters page is the only one holding a TabControl named
                            // TbcParameters. Its selected sub-page is scanned in the same way, so
                            // switching sub-tabs reloads only the newly shown list.
                            foreach (Control control2 in this.TbcParameters.SelectedTab.Controls)
                            {
                                if (control2 is CtlTreeNodeTypeList)
                                {
                                    this.CtlTreeNodeTypeList1.LoadData();
                                    continue;
                                }
                                if (control2 is CtlTreeNodeList)
                                {
                                    this.CtlTreeNodeList1.LoadData();
                                    continue;
                                }
                                if (control2 is CtlEquipmentGroupTree)
                                {
                                    // This tree's LoadData takes an argument; null is passed here
                                    // as it stands.
                                    this.CtlEquipmentGroupTree1.LoadData(null);
                                    continue;
                                }
                                if (control2 is CtlEquipmentTypeList)
                                {
                                    this.CtlEquipmentTypeList1.LoadData();
                                    continue;
                                }
                                if (control2 is CtlDocumentTypeList)
                                {
                                    this.CtlDocumentTypeList1.LoadData();
                                    continue;
                                }
                                if (control2 is CtlUserRoleList)
                                {
                                    this.CtlUserRoleList1.LoadData();
                                    continue;
                                }
                                if (control2 is CtlDepartmentList)
                                {
                                    this.CtlDepartmentList1.LoadData();
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// The mode comes from the plugin parameters. The switch button is shown only when that
        /// mode is Simple, so an Extended start has no way back to Simple.
        /// </summary>
        private void MainInterface_Load(object sender, EventArgs e)
        {
            // The mode read here also drives the tab layout, the work order list's own mode and
            // the button caption in the calls below.
            this.currentDisplayMode = Globals.PluginParams.PluginDisplayMode;
            this.BtnDisplayMode.Visible = this.currentDisplayMode.Equals(PluginDisplayMode.Simple);
            this.SetActualDisplayMode(this.currentDisplayMode);
            // SetActualDisplayMode does not forward the mode to the list, so the list is told
            // separately, as in the button handler.
            this.CtlWorkOrderList1.SetPluginDisplayMode(this.currentDisplayMode);
            // Both branches leave the list half visible and the calendar collapsed, so the work
            // order page opens on the list in either mode, even after SetActualDisplayMode showed
            // the calendar for Extended.
            if (currentDisplayMode.Equals(PluginDisplayMode.Simple))
            {
                this.SplWorkOrders.Panel2Collapsed = true;
                this.SplWorkOrders.Panel1Collapsed = false;
            }
            else
            {
                this.SplWorkOrders.Panel2Collapsed = true;
                this.SplWorkOrders.Panel1Collapsed = false;
            }

            // Reloading on a user change is wired only for User and SuperUser logins.
            if (Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(UserType.AD))
            {
                Globals.UserLogin.LoggedUserChanged += new UserLogin.LoggedUserChangedHandler(this.UserLogin_LoggedUserChanged);
            }
            // Translation needs Globals.Lang, so it is skipped in the designer.
            if (!this.DesignMode)
            {
                this.Translate();
            }
            // The timer runs in both modes; see timerRefresh_Tick.
            this.timerRefresh.Enabled = true; // Always ON
        }

        /// <summary>
        /// Filters keyboard messages before child controls see them. Character messages (0x102
        /// WM_CHAR, 0x106 WM_SYSCHAR, 0x286 WM_IME_CHAR) are skipped because their WParam holds a
        /// character, not a key code.
        /// </summary>
        protected override bool ProcessKeyPreview(ref Message m)
        {
            KeyEventArgs e = null;
            if ((m.Msg != 0x102) && (m.Msg != 0x106) && (m.Msg != 0x286))
            {
                // WParam holds the virtual key code, and ModifierKeys adds the Shift, Ctrl and Alt
                // bits. For Ctrl+F5, KeyData is Control | F5 while KeyCode is still F5, so
                // TrappedKeyDown also treats modified F5 as a refresh.
                e = new KeyEventArgs(((Keys)((int)m.WParam)) | Control.ModifierKeys);
                // Only key-down messages (0x100 WM_KEYDOWN, 0x104 WM_SYSKEYDOWN) reach
                // TrappedKeyDown; other messages still build KeyEventArgs, but nothing sets its
                // flags.
                if ((m.Msg == 0x100) || (m.Msg == 0x104))
                {
                    this.TrappedKeyDown(e);
                }
                // A suppressed key-down has already queued its character messages. Draining them
                // keeps F5 from also arriving as a character in the focused control.
                if (e.SuppressKeyPress)
                {
                    this.RemovePendingMessages(0x102, 0x102);
                    this.RemovePendingMessages(0x106, 0x106);
                    this.RemovePendingMessages(0x286, 0x286);
                }
                // Returning true stops the base preview, so a handled key never reaches the
                // focused child.
                if (e.Handled)
                {
                    return e.Handled;
                }
            }
            // Anything not handled above, including character messages, goes through the normal
            // preview path to the focused child.
            return base.ProcessKeyPreview(ref m);
        }

        /// <summary>
        /// Publishes the node through Globals as the current tree node for other parts of the
        /// program.
        /// </summary>
        internal void RecupObj(TreeNode node)
        {
            Globals.IcamnetCurrentTreeNode = node;
        }

        /// <summary>
        /// Removes every queued message for this control's window whose id lies in msgMin..msgMax.
        /// </summary>
        private void RemovePendingMessages(int msgMin, int msgMax)
        {
            // Handle is only read on a live control, since reading it after disposal throws.
            if (!base.IsDisposed)
            {
                // The struct only serves as the buffer PeekMessage writes into. Its contents are
                // thrown away on each pass.
                MSG msg = new MSG();
                // HandleRef keeps this control reachable during the native call. Reading Handle
                // creates the window if it does not exist yet, which the IsDisposed check above
                // allows.
                HandleRef hwnd = new HandleRef(this, this.Handle);
                // The loop body is empty on purpose: PeekMessage with remove = 1 (PM_REMOVE) pops
                // one message per call and returns false once none in range remain.
                do
                {
                }
                while (PeekMessage(ref msg, hwnd, msgMin, msgMax, 1));
            }
        }

        /// <summary>
        /// The button caption names the mode it would switch to, not the current one.
        /// </summary>
        internal void Translate()
        {
            // Each caption is fetched by key from Globals.Lang. Because of this dependency, Load
            // calls Translate only outside the designer.
            this.LblMain.Text = Globals.Lang.GetMsg("MainInterfaceLblMain");
            this.BtnDisplayMode.Text = this.currentDisplayMode.Equals(PluginDisplayMode.Extended) ? Globals.Lang.GetMsg("MainInterfaceDisplayModeSimple") : Globals.Lang.GetMsg("MainInterfaceDisplayModeExtended");
            this.TbpConsumables.Text = Globals.Lang.GetMsg("MainInterfaceTbpConsumables");
            this.TbpDepartments.Text = Globals.Lang.GetMsg("MainInterfaceTbpDepartments");
            this.TbpDocumentTypes.Text = Globals.Lang.GetMsg("MainInterfaceTbpDocumentTypes");
            this.TbpEquipments.Text = Globals.Lang.GetMsg("MainInterfaceTbpEquipments");
            this.TbpEquipmentTypes.Text = Globals.Lang.GetMsg("MainInterfaceTbpEquipmentTypes");
            this.TbpMaintenanceCategories.Text = Globals.Lang.GetMsg("MainInterfaceTbpMaintenanceCategories");
            this.TbpConsumableCategories.Text = Globals.Lang.GetMsg("MainInterfaceTbpConsumableCategories");
            this.TbpMaintenanceMaps.Text = Globals.Lang.GetMsg("MainInterfaceTbpMaintenanceMaps");
            this.TbpParameters.Text = Globals.Lang.GetMsg("MainInterfaceTbpParameters");
            this.TbpSuppliers.Text = Globals.Lang.GetMsg("MainInterfaceTbpSuppliers");
            this.TbpTreeNodeItems.Text = Globals.Lang.GetMsg("MainInterfaceTbpTreeNodeItems");
            this.TbpTreeNodeTypes.Text = Globals.Lang.GetMsg("MainInterfaceTbpTreeNodeTypes");
            this.TbpUserRoles.Text = Globals.Lang.GetMsg("MainInterfaceTbpUserRoles");
            this.TbpStores.Text = Globals.Lang.GetMsg("MainInterfaceTbpStores");
            this.TbpUsers.Text = Globals.Lang.GetMsg("MainInterfaceTbpUsers");
            this.TbpWorkOrders.Text = Globals.Lang.GetMsg("MainInterfaceTbpWorkOrders");
            // After the page captions, each child control translates its own text through its
            // Translate method.
            this.CtlDepartmentList1.Translate();
            this.CtlConsumableList1.Translate();
            this.CtlDocumentTypeList1.Translate();
            this.CtlEquipmentGroupTree1.Translate();
            this.CtlEquipmentList1.Translate();
            this.CtlEquipmentTypeList1.Translate();
            this.CtlMaintenanceProcedureTree1.Translate();
            this.CtlSupplierList1.Translate();
            this.CtlTreeNodeList1.Translate();
            this.CtlTreeNodeTypeList1.Translate();
            this.CtlUserList1.Translate();
            this.CtlUserRoleList1.Translate();
            this.CtlWorkOrderList1.Translate();
            this.CtlWorkOrderCalendar1.Translate();
        }

        /// <summary>
        /// Extended clears both tab controls and re-adds every page in a fixed order, so switching
        /// back from Simple restores the original order. The stores page is added only when
        /// Globals.StoreModeTypeComplex is set.
        /// </summary>
        private void SetActualDisplayMode(PluginDisplayMode displayMode)
        {
            if (displayMode.Equals(PluginDisplayMode.Extended))
            {
                // Clearing first and re-adding in a fixed order avoids duplicate or out-of-order
                // pages, whatever earlier Simple removals left behind.
                this.TbcMainInterface.TabPages.Clear();
                this.TbcMainInterface.TabPages.Add(this.TbpWorkOrders);
                this.TbcMainInterface.TabPages.Add(this.TbpMaintenanceMaps);
                this.TbcMainInterface.TabPages.Add(this.TbpEquipments);
                this.TbcMainInterface.TabPages.Add(this.TbpSuppliers);
                this.TbcMainInterface.TabPages.Add(this.TbpConsumables);
                this.TbcMainInterface.TabPages.Add(this.TbpUsers);
                this.TbcMainInterface.TabPages.Add(this.TbpParameters);
                this.TbcParameters.TabPages.Clear();
                // Adding a TabPage through Controls places it in TabPages as well, so this matches
                // TabPages.Add on the main control.
                this.TbcParameters.Controls.Add(this.TbpTreeNodeTypes);
                this.TbcParameters.Controls.Add(this.TbpTreeNodeItems);
                this.TbcParameters.Controls.Add(this.TbpMaintenanceCategories);
                this.TbcParameters.Controls.Add(this.TbpConsumableCategories);
                this.TbcParameters.Controls.Add(this.TbpEquipmentTypes);
                this.TbcParameters.Controls.Add(this.TbpDocumentTypes);
                this.TbcParameters.Controls.Add(this.TbpUserRoles);
                this.TbcParameters.Controls.Add(this.TbpDepartments);
                if (Globals.StoreModeTypeComplex)
                {
                    this.TbcParameters.Controls.Add(this.TbpStores);
                }
                // Extended shows the calendar half of the split and Simple shows the list half;
                // each branch collapses one panel and expands the other.
                this.SplWorkOrders.Panel1Collapsed = true;
                this.SplWorkOrders.Panel2Collapsed = false;
                // As in Translate, the caption names the mode a click would switch to: Extended
                // offers Simple.
                this.BtnDisplayMode.Text = Globals.Lang.GetMsg("MainInterfaceDisplayModeSimple");
            }
            else
            {
                // Removing a page that is already absent does nothing, so Simple can be applied
                // repeatedly.
                this.TbcMainInterface.TabPages.Remove(this.TbpConsumables);
                // Simple removes two main pages and three parameter pages. From the full layout,
                // the main tabs become WorkOrders, Equipments, Suppliers, Users and Parameters (7
                // − 2 = 5). The parameter tabs become TreeNodeTypes, TreeNodeItems,
                // MaintenanceCategories, EquipmentTypes, UserRoles and Departments (9 − 3 = 6).
                this.TbcMainInterface.TabPages.Remove(this.TbpMaintenanceMaps);
                this.TbcParameters.TabPages.Remove(this.TbpConsumableCategories);
                this.TbcParameters.TabPages.Remove(this.TbpDocumentTypes);
                this.TbcParameters.TabPages.Remove(this.TbpStores);
                // The collapse order mirrors the Extended branch: the panel being hidden is
                // collapsed before the other is expanded.
                this.SplWorkOrders.Panel2Collapsed = true;
                this.SplWorkOrders.Panel1Collapsed = false;
                this.BtnDisplayMode.Text = Globals.Lang.GetMsg("MainInterfaceDisplayModeExtended");
            }
        }

        /// <summary>
        /// In Extended mode a double-click on the tab strip of the work order tab swaps list and
        /// calendar. The panel that becomes visible is reloaded, with the calendar positioned at
        /// the current time.
        /// </summary>
        private void TbcMainInterface_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            // The page is matched by its Name string, so renaming TbpWorkOrders in
            // InitializeComponent would silently turn off this swap. In Simple mode the
            // double-click does nothing.
            if (this.TbcMainInterface.SelectedTab.Name.Equals("TbpWorkOrders") && this.currentDisplayMode.Equals(PluginDisplayMode.Extended))
            {
                // A collapsed calendar means the list is showing, so the calendar is brought in
                // and loaded around the present moment. Otherwise the list returns and is
                // reloaded.
                if (this.SplWorkOrders.Panel2Collapsed)
                {
                    this.SplWorkOrders.Panel1Collapsed = true;
                    this.SplWorkOrders.Panel2Collapsed = false;
                    this.CtlWorkOrderCalendar1.LoadDataAt(DateTime.Now);
                }
                else
                {
                    this.SplWorkOrders.Panel2Collapsed = true;
                    this.SplWorkOrders.Panel1Collapsed = false;
                    this.CtlWorkOrderList1.LoadData();
                }
            }
        }

        /// <summary>
        /// The null check covers a tab control with no pages.
        /// </summary>
        private void TbcMainInterface_Selecting(object sender, TabControlCancelEventArgs e)
        {
            if (this.TbcMainInterface.SelectedTab != null)
            {
                // Selecting fires before the new page becomes SelectedTab. BeginInvoke postpones
                // LoadSpecificTab until the selection has finished, so it reads the page being
                // switched to. If the switch is cancelled, it reloads the current page instead.
                this.BeginInvoke(new MethodInvoker(this.LoadSpecificTab));
            }
        }

        private void TbcParameters_Selecting(object sender, TabControlCancelEventArgs e)
        {
            if (this.TbcParameters.SelectedTab != null)
            {
                // The same deferral applies to parameter sub-tabs. LoadSpecificTab starts from the
                // main tab, which must be Parameters for this control to be visible, and then
                // descends into the newly selected sub-page.
                this.BeginInvoke(new MethodInvoker(this.LoadSpecificTab));
            }
        }

        /// <summary>
        /// Fires every 0x2bf20 ms = 180000 ms = 3 minutes and reloads whatever tab is open.
        /// </summary>
        private void timerRefresh_Tick(object sender, EventArgs e)
        {
            // Runs on the UI thread, like any Windows Forms timer Tick, so the reload can touch
            // controls directly.
            this.LoadSpecificTab();
        }

        /// <summary>
        /// F5 refreshes the open tab. Handled and SuppressKeyPress are set so ProcessKeyPreview
        /// drains its character messages and stops the base preview.
        /// </summary>
        private void TrappedKeyDown(KeyEventArgs e)
        {
            // KeyCode drops the modifier bits, so F5 with Shift, Ctrl or Alt held also refreshes.
            // Other keys leave both flags false and pass through untouched.
            if (e.KeyCode == Keys.F5)
            {
                // No selected tab means nothing to reload, but F5 is still consumed.
                if (this.TbcMainInterface.SelectedTab != null)
                {
                    this.LoadSpecificTab();
                }
                e.Handled = true;
                e.SuppressKeyPress = true;
            }
        }

        private void UserLogin_LoggedUserChanged()
        {
            // Reloads the open page so it reflects the newly logged-in user. Load subscribes this
            // handler only for the two UserType values it checks.
            this.LoadSpecificTab();
        }

        /// <summary>
        /// Mirrors the Win32 MSG layout for PeekMessage marshalling. Field order and types must not
        /// change; the point is split into pt_x and pt_y.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        private struct MSG
        {
            public IntPtr hwnd;
            public int message;
            public IntPtr wParam;
            public IntPtr lParam;
            public int time;
            public int pt_x;
            public int pt_y;
        }
    }
}
