namespace DncnetPlugin
{
    public partial class MainInterface : System.Windows.Forms.UserControl, IMessagesManager, IMessageLogger
    {
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            System.Windows.Forms.ColumnHeader columnHeader16;
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainInterface));
            this.pTop = new System.Windows.Forms.Panel();
            this.flowLayoutTop = new System.Windows.Forms.FlowLayoutPanel();
            this.lCurrentObj = new System.Windows.Forms.Label();
            this.tbIsoFiltre = new System.Windows.Forms.TextBox();
            this.lHierarchy = new System.Windows.Forms.Label();
            this.pInfoDataHistoric = new System.Windows.Forms.Panel();
            this.rInfoHistoric = new System.Windows.Forms.RadioButton();
            this.rInfoData = new System.Windows.Forms.RadioButton();
            this.btnRefresh = new System.Windows.Forms.Button();
            this.gbDouble = new System.Windows.Forms.GroupBox();
            this.lbDouble = new System.Windows.Forms.ListBox();
            this.gbAnonym = new System.Windows.Forms.GroupBox();
            this.lbAnonym = new System.Windows.Forms.ListBox();
            this.gbError = new System.Windows.Forms.GroupBox();
            this.lbError = new System.Windows.Forms.ListBox();
            this.pMiddle = new System.Windows.Forms.Panel();
            this.splitFiles = new System.Windows.Forms.SplitContainer();
            this.spcFilesIsoList = new System.Windows.Forms.SplitContainer();
            this.trvDirTree = new System.Windows.Forms.TreeView();
            this.cmsDirTree = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuNewDir = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuRemoveDir = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDirTreeSeparator = new System.Windows.Forms.ToolStripSeparator();
            this.mnuDirTreeImport = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDirTreeExport = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDirTreeExportAssembly = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDirTreeSendToNc = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDirTreeSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuDirTreeRefreshFromNc = new System.Windows.Forms.ToolStripMenuItem();
            this.dgvIso = new System.Windows.Forms.DataGridView();
            this.cId = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.cIso = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.cSousPot = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.cTaille = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.cDateCreat = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.cDateModif = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.cVerrou = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.cDouble = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.cNote = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.cImg = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.cDoc = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.cDateDernierImport = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.cUserDernierImport = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.cNbreChargement = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.cDateDernierChargement = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.cNbreDechargement = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.cDateDernierDechargement = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.cmsIso = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuIsoOpen = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuIsoCompareReplace = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuIsoCopy = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuIsoDuplicate = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuIsoDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuIsoRecover = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuIsoSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuIsoImport = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuIsoExport = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuIsoPrintFile = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuIsoPrintList = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuIsoNCSend = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuIsoNCReceive = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuIsoSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuIsoLock = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuIsoUnlock = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuIsoSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuIsoResetRef = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuIsoSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuIsoRefresh = new System.Windows.Forms.ToolStripMenuItem();
            this.pFileInfo = new System.Windows.Forms.Panel();
            this.lLastIdToMachine = new System.Windows.Forms.Label();
            this.PboChangeIsoView = new System.Windows.Forms.PictureBox();
            this.lNbrFiles = new System.Windows.Forms.Label();
            this.lDouble = new System.Windows.Forms.Label();
            this.lVerrou = new System.Windows.Forms.Label();
            this.tabCFiles = new System.Windows.Forms.TabControl();
            this.tpIso = new System.Windows.Forms.TabPage();
            this.panel3 = new System.Windows.Forms.Panel();
            this.rtbFile = new System.Windows.Forms.RichTextBox();
            this.panel2 = new System.Windows.Forms.Panel();
            this.lFontSize = new System.Windows.Forms.Label();
            this.cbFontSize = new System.Windows.Forms.ComboBox();
            this.btnSearch = new System.Windows.Forms.Button();
            this.pFilesMsg = new System.Windows.Forms.Panel();
            this.lFilesMsg = new System.Windows.Forms.Label();
            this.tpNote = new System.Windows.Forms.TabPage();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnPrintNote = new System.Windows.Forms.Button();
            this.btnEdit = new System.Windows.Forms.Button();
            this.btnDelete = new System.Windows.Forms.Button();
            this.btnCloseEdit = new System.Windows.Forms.Button();
            this.rtbNote = new System.Windows.Forms.RichTextBox();
            this.tpImg = new System.Windows.Forms.TabPage();
            this.splitImg = new System.Windows.Forms.SplitContainer();
            this.flpImg = new System.Windows.Forms.FlowLayoutPanel();
            this.cmsImg = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuImgOpen = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuImgAjout = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuImgDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.pbApercu = new System.Windows.Forms.PictureBox();
            this.tpDoc = new System.Windows.Forms.TabPage();
            this.lvDoc = new System.Windows.Forms.ListView();
            this.chName = new System.Windows.Forms.ColumnHeader();
            this.chType = new System.Windows.Forms.ColumnHeader();
            this.chSize = new System.Windows.Forms.ColumnHeader();
            this.chEtat = new System.Windows.Forms.ColumnHeader();
            this.cmsDoc = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuDocOpen = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDocRename = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDocAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDocAddLink = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDocAddCopy = new System.Windows.Forms.ToolStripMenuItem();
            this.urlToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuDocNewSheet = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDocDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDocPartSeparator = new System.Windows.Forms.ToolStripSeparator();
            this.mnuDocTbDecoManagement = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDocTbDecoNew = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDocTbDecoCopy = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDocTbDecoManagementSeparator = new System.Windows.Forms.ToolStripSeparator();
            this.mnuDocTbDecoImport = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDocTbDecoExport = new System.Windows.Forms.ToolStripMenuItem();
            this.imgLstDoc = new System.Windows.Forms.ImageList(this.components);
            this.imgLstTab = new System.Windows.Forms.ImageList(this.components);
            this.openFileDlg = new System.Windows.Forms.OpenFileDialog();
            this.pLeft = new System.Windows.Forms.Panel();
            this.pRight = new System.Windows.Forms.Panel();
            this.splitMain = new System.Windows.Forms.SplitContainer();
            this.splitTop = new System.Windows.Forms.SplitContainer();
            this.tabCMessages = new System.Windows.Forms.TabControl();
            this.imgLServerState = new System.Windows.Forms.ImageList(this.components);
            this.imgLstMessages = new System.Windows.Forms.ImageList(this.components);
            this.mainMenu = new System.Windows.Forms.MenuStrip();
            this.mnuFile = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileOpen = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileCompareReplace = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileCopy = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileDuplicate = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileRecover = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuFileImport = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileExport = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuFilePrintFile = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFilePrintList = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileNCSend = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileNCReceive = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuFileLock = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileUnlock = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuFileSiteSpecific = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileSeparator5 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuFileResetReference = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFileSeparator6 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuFileRefresh = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuAdmin = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuEditor = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDncnetEdit = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuOtherEditor = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuEditPar = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuSearch = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuView = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuViewSimple = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuViewFull = new System.Windows.Forms.ToolStripMenuItem();
            this.pMainTop = new System.Windows.Forms.Panel();
            this.pServerState = new System.Windows.Forms.Panel();
            this.lServerState = new System.Windows.Forms.Label();
            this.pbServerState = new System.Windows.Forms.PictureBox();
            this.lLogin = new System.Windows.Forms.Label();
            this.saveFileDlg = new System.Windows.Forms.SaveFileDialog();
            this.timerServerState = new System.Windows.Forms.Timer(this.components);
            this.folderBrowserDlg = new System.Windows.Forms.FolderBrowserDialog();
            this.toolLogin = new System.Windows.Forms.ToolTip(this.components);
            this.bgwDncnetInput = new System.ComponentModel.BackgroundWorker();
            columnHeader16 = new System.Windows.Forms.ColumnHeader();
            this.pTop.SuspendLayout();
            this.flowLayoutTop.SuspendLayout();
            this.pInfoDataHistoric.SuspendLayout();
            this.gbDouble.SuspendLayout();
            this.gbAnonym.SuspendLayout();
            this.gbError.SuspendLayout();
            this.pMiddle.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitFiles)).BeginInit();
            this.splitFiles.Panel1.SuspendLayout();
            this.splitFiles.Panel2.SuspendLayout();
            this.splitFiles.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.spcFilesIsoList)).BeginInit();
            this.spcFilesIsoList.Panel1.SuspendLayout();
            this.spcFilesIsoList.Panel2.SuspendLayout();
            this.spcFilesIsoList.SuspendLayout();
            this.cmsDirTree.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvIso)).BeginInit();
            this.cmsIso.SuspendLayout();
            this.pFileInfo.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.PboChangeIsoView)).BeginInit();
            this.tabCFiles.SuspendLayout();
            this.tpIso.SuspendLayout();
            this.panel3.SuspendLayout();
            this.panel2.SuspendLayout();
            this.pFilesMsg.SuspendLayout();
            this.tpNote.SuspendLayout();
            this.panel1.SuspendLayout();
            this.tpImg.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitImg)).BeginInit();
            this.splitImg.Panel1.SuspendLayout();
            this.splitImg.Panel2.SuspendLayout();
            this.splitImg.SuspendLayout();
            this.cmsImg.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbApercu)).BeginInit();
            this.tpDoc.SuspendLayout();
            this.cmsDoc.SuspendLayout();
            this.pLeft.SuspendLayout();
            this.pRight.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitMain)).BeginInit();
            this.splitMain.Panel1.SuspendLayout();
            this.splitMain.Panel2.SuspendLayout();
            this.splitMain.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitTop)).BeginInit();
            this.splitTop.Panel1.SuspendLayout();
            this.splitTop.Panel2.SuspendLayout();
            this.splitTop.SuspendLayout();
            this.mainMenu.SuspendLayout();
            this.pMainTop.SuspendLayout();
            this.pServerState.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbServerState)).BeginInit();
            this.SuspendLayout();
            // 
            // columnHeader16
            // 
            columnHeader16.Text = "Dernière modification";
            columnHeader16.Width = 141;
            // 
            // pTop
            // 
            this.pTop.BackColor = System.Drawing.SystemColors.Control;
            this.pTop.Controls.Add(this.flowLayoutTop);
            this.pTop.Controls.Add(this.pInfoDataHistoric);
            this.pTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pTop.Location = new System.Drawing.Point(0, 0);
            this.pTop.Name = "pTop";
            this.pTop.Size = new System.Drawing.Size(807, 36);
            this.pTop.TabIndex = 1;
            // 
            // flowLayoutTop
            // 
            this.flowLayoutTop.AutoSize = true;
            this.flowLayoutTop.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.flowLayoutTop.Controls.Add(this.lCurrentObj);
            this.flowLayoutTop.Controls.Add(this.tbIsoFiltre);
            this.flowLayoutTop.Controls.Add(this.lHierarchy);
            this.flowLayoutTop.Location = new System.Drawing.Point(0, 0);
            this.flowLayoutTop.Name = "flowLayoutTop";
            this.flowLayoutTop.Size = new System.Drawing.Size(303, 29);
            this.flowLayoutTop.TabIndex = 6;
            // 
            // lCurrentObj
            // 
            this.lCurrentObj.AutoSize = true;
            this.lCurrentObj.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lCurrentObj.Location = new System.Drawing.Point(3, 9);
            this.lCurrentObj.Margin = new System.Windows.Forms.Padding(3, 9, 0, 0);
            this.lCurrentObj.Name = "lCurrentObj";
            this.lCurrentObj.Size = new System.Drawing.Size(85, 16);
            this.lCurrentObj.TabIndex = 2;
            this.lCurrentObj.Text = "lCurrentObj";
            this.lCurrentObj.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // tbIsoFiltre
            // 
            this.tbIsoFiltre.Anchor = System.Windows.Forms.AnchorStyles.Top;
            this.tbIsoFiltre.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
            this.tbIsoFiltre.Location = new System.Drawing.Point(88, 6);
            this.tbIsoFiltre.Margin = new System.Windows.Forms.Padding(0, 6, 0, 3);
            this.tbIsoFiltre.MaxLength = 255;
            this.tbIsoFiltre.Name = "tbIsoFiltre";
            this.tbIsoFiltre.Size = new System.Drawing.Size(133, 20);
            this.tbIsoFiltre.TabIndex = 1;
            this.tbIsoFiltre.DoubleClick += new System.EventHandler(this.tbIsoFiltre_DoubleClick);
            this.tbIsoFiltre.KeyDown += new System.Windows.Forms.KeyEventHandler(this.tbIsoFiltre_KeyDown);
            this.tbIsoFiltre.Leave += new System.EventHandler(this.tbIsoFiltre_Leave);
            // 
            // lHierarchy
            // 
            this.lHierarchy.Anchor = System.Windows.Forms.AnchorStyles.Top;
            this.lHierarchy.AutoSize = true;
            this.lHierarchy.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lHierarchy.Location = new System.Drawing.Point(221, 9);
            this.lHierarchy.Margin = new System.Windows.Forms.Padding(0, 9, 3, 0);
            this.lHierarchy.Name = "lHierarchy";
            this.lHierarchy.Size = new System.Drawing.Size(79, 16);
            this.lHierarchy.TabIndex = 5;
            this.lHierarchy.Text = "lHierarchy";
            // 
            // pInfoDataHistoric
            // 
            this.pInfoDataHistoric.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.pInfoDataHistoric.Controls.Add(this.rInfoHistoric);
            this.pInfoDataHistoric.Controls.Add(this.rInfoData);
            this.pInfoDataHistoric.Location = new System.Drawing.Point(591, 0);
            this.pInfoDataHistoric.Name = "pInfoDataHistoric";
            this.pInfoDataHistoric.Size = new System.Drawing.Size(213, 36);
            this.pInfoDataHistoric.TabIndex = 3;
            // 
            // rInfoHistoric
            // 
            this.rInfoHistoric.Appearance = System.Windows.Forms.Appearance.Button;
            this.rInfoHistoric.Image = global::DncnetPlugin.Properties.Resources.history;
            this.rInfoHistoric.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.rInfoHistoric.Location = new System.Drawing.Point(109, 6);
            this.rInfoHistoric.Name = "rInfoHistoric";
            this.rInfoHistoric.Size = new System.Drawing.Size(100, 23);
            this.rInfoHistoric.TabIndex = 1;
            this.rInfoHistoric.Text = "Historique";
            this.rInfoHistoric.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.rInfoHistoric.UseVisualStyleBackColor = true;
            this.rInfoHistoric.CheckedChanged += new System.EventHandler(this.rSwitchInfo_CheckedChanged);
            // 
            // rInfoData
            // 
            this.rInfoData.Appearance = System.Windows.Forms.Appearance.Button;
            this.rInfoData.Image = global::DncnetPlugin.Properties.Resources.database;
            this.rInfoData.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.rInfoData.Location = new System.Drawing.Point(3, 6);
            this.rInfoData.Name = "rInfoData";
            this.rInfoData.Size = new System.Drawing.Size(100, 23);
            this.rInfoData.TabIndex = 0;
            this.rInfoData.Text = "Données";
            this.rInfoData.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.rInfoData.UseVisualStyleBackColor = true;
            this.rInfoData.CheckedChanged += new System.EventHandler(this.rSwitchInfo_CheckedChanged);
            // 
            // btnRefresh
            // 
            this.btnRefresh.AutoSize = true;
            this.btnRefresh.Dock = System.Windows.Forms.DockStyle.Left;
            this.btnRefresh.Image = global::DncnetPlugin.Properties.Resources.arrow_refresh;
            this.btnRefresh.Location = new System.Drawing.Point(190, 0);
            this.btnRefresh.Margin = new System.Windows.Forms.Padding(6, 3, 6, 3);
            this.btnRefresh.Name = "btnRefresh";
            this.btnRefresh.Size = new System.Drawing.Size(38, 24);
            this.btnRefresh.TabIndex = 4;
            this.btnRefresh.UseVisualStyleBackColor = true;
            this.btnRefresh.Click += new System.EventHandler(this.btnRefresh_Click);
            // 
            // gbDouble
            // 
            this.gbDouble.Controls.Add(this.lbDouble);
            this.gbDouble.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gbDouble.Location = new System.Drawing.Point(0, 145);
            this.gbDouble.Name = "gbDouble";
            this.gbDouble.Size = new System.Drawing.Size(181, 189);
            this.gbDouble.TabIndex = 4;
            this.gbDouble.TabStop = false;
            this.gbDouble.Text = "Doubles";
            // 
            // lbDouble
            // 
            this.lbDouble.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lbDouble.FormattingEnabled = true;
            this.lbDouble.Location = new System.Drawing.Point(3, 16);
            this.lbDouble.Name = "lbDouble";
            this.lbDouble.Size = new System.Drawing.Size(175, 170);
            this.lbDouble.TabIndex = 1;
            this.lbDouble.Click += new System.EventHandler(this.lbDouble_Click);
            this.lbDouble.DoubleClick += new System.EventHandler(this.lbDouble_DoubleClick);
            this.lbDouble.KeyDown += new System.Windows.Forms.KeyEventHandler(this.MainInterface_KeyDown);
            // 
            // gbAnonym
            // 
            this.gbAnonym.Controls.Add(this.lbAnonym);
            this.gbAnonym.Dock = System.Windows.Forms.DockStyle.Top;
            this.gbAnonym.Location = new System.Drawing.Point(0, 0);
            this.gbAnonym.Name = "gbAnonym";
            this.gbAnonym.Size = new System.Drawing.Size(181, 145);
            this.gbAnonym.TabIndex = 3;
            this.gbAnonym.TabStop = false;
            this.gbAnonym.Text = "Anonymes";
            // 
            // lbAnonym
            // 
            this.lbAnonym.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lbAnonym.FormattingEnabled = true;
            this.lbAnonym.Location = new System.Drawing.Point(3, 16);
            this.lbAnonym.Name = "lbAnonym";
            this.lbAnonym.Size = new System.Drawing.Size(175, 126);
            this.lbAnonym.TabIndex = 0;
            this.lbAnonym.Click += new System.EventHandler(this.lbAnonym_Click);
            this.lbAnonym.DoubleClick += new System.EventHandler(this.lbAnonym_DoubleClick);
            this.lbAnonym.KeyDown += new System.Windows.Forms.KeyEventHandler(this.MainInterface_KeyDown);
            // 
            // gbError
            // 
            this.gbError.Controls.Add(this.lbError);
            this.gbError.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.gbError.Location = new System.Drawing.Point(0, 334);
            this.gbError.Name = "gbError";
            this.gbError.Size = new System.Drawing.Size(181, 125);
            this.gbError.TabIndex = 5;
            this.gbError.TabStop = false;
            this.gbError.Text = "Erreurs";
            // 
            // lbError
            // 
            this.lbError.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lbError.FormattingEnabled = true;
            this.lbError.Location = new System.Drawing.Point(3, 16);
            this.lbError.Name = "lbError";
            this.lbError.Size = new System.Drawing.Size(175, 106);
            this.lbError.TabIndex = 2;
            this.lbError.DoubleClick += new System.EventHandler(this.lbError_DoubleClick);
            this.lbError.KeyDown += new System.Windows.Forms.KeyEventHandler(this.MainInterface_KeyDown);
            // 
            // pMiddle
            // 
            this.pMiddle.Controls.Add(this.splitFiles);
            this.pMiddle.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pMiddle.Location = new System.Drawing.Point(0, 36);
            this.pMiddle.Name = "pMiddle";
            this.pMiddle.Size = new System.Drawing.Size(807, 423);
            this.pMiddle.TabIndex = 3;
            // 
            // splitFiles
            // 
            this.splitFiles.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.splitFiles.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitFiles.Location = new System.Drawing.Point(0, 0);
            this.splitFiles.Name = "splitFiles";
            this.splitFiles.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitFiles.Panel1
            // 
            this.splitFiles.Panel1.Controls.Add(this.spcFilesIsoList);
            this.splitFiles.Panel1.Controls.Add(this.pFileInfo);
            this.splitFiles.Panel1MinSize = 150;
            // 
            // splitFiles.Panel2
            // 
            this.splitFiles.Panel2.Controls.Add(this.tabCFiles);
            this.splitFiles.Panel2MinSize = 150;
            this.splitFiles.Size = new System.Drawing.Size(807, 423);
            this.splitFiles.SplitterDistance = 253;
            this.splitFiles.SplitterWidth = 8;
            this.splitFiles.TabIndex = 0;
            this.splitFiles.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.splitFiles_SplitterMoved);
            // 
            // spcFilesIsoList
            // 
            this.spcFilesIsoList.Dock = System.Windows.Forms.DockStyle.Fill;
            this.spcFilesIsoList.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
            this.spcFilesIsoList.Location = new System.Drawing.Point(0, 0);
            this.spcFilesIsoList.Name = "spcFilesIsoList";
            // 
            // spcFilesIsoList.Panel1
            // 
            this.spcFilesIsoList.Panel1.Controls.Add(this.trvDirTree);
            this.spcFilesIsoList.Panel1Collapsed = true;
            // 
            // spcFilesIsoList.Panel2
            // 
            this.spcFilesIsoList.Panel2.Controls.Add(this.dgvIso);
            this.spcFilesIsoList.Size = new System.Drawing.Size(805, 226);
            this.spcFilesIsoList.SplitterDistance = 156;
            this.spcFilesIsoList.TabIndex = 4;
            // 
            // trvDirTree
            // 
            this.trvDirTree.AllowDrop = true;
            this.trvDirTree.ContextMenuStrip = this.cmsDirTree;
            this.trvDirTree.Dock = System.Windows.Forms.DockStyle.Fill;
            this.trvDirTree.HideSelection = false;
            this.trvDirTree.Location = new System.Drawing.Point(0, 0);
            this.trvDirTree.Name = "trvDirTree";
            this.trvDirTree.Size = new System.Drawing.Size(156, 100);
            this.trvDirTree.TabIndex = 3;
            this.trvDirTree.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.trvDirTree_AfterSelect);
            this.trvDirTree.DragDrop += new System.Windows.Forms.DragEventHandler(this.trvDirTree_DragDrop);
            this.trvDirTree.DragEnter += new System.Windows.Forms.DragEventHandler(this.trvDirTree_DragEnter);
            // 
            // cmsDirTree
            // 
            this.cmsDirTree.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuNewDir,
            this.mnuRemoveDir,
            this.mnuDirTreeSeparator,
            this.mnuDirTreeImport,
            this.mnuDirTreeExport,
            this.mnuDirTreeExportAssembly,
            this.mnuDirTreeSendToNc,
            this.mnuDirTreeSeparator2,
            this.mnuDirTreeRefreshFromNc});
            this.cmsDirTree.Name = "cmsDirTree";
            this.cmsDirTree.Size = new System.Drawing.Size(189, 170);
            this.cmsDirTree.Opening += new System.ComponentModel.CancelEventHandler(this.cmsDirTree_Opening);
            // 
            // mnuNewDir
            // 
            this.mnuNewDir.Name = "mnuNewDir";
            this.mnuNewDir.Size = new System.Drawing.Size(188, 22);
            this.mnuNewDir.Text = "Nouveau répertoire ...";
            this.mnuNewDir.Click += new System.EventHandler(this.mnuNewDir_Click);
            // 
            // mnuRemoveDir
            // 
            this.mnuRemoveDir.Name = "mnuRemoveDir";
            this.mnuRemoveDir.Size = new System.Drawing.Size(188, 22);
            this.mnuRemoveDir.Text = "Effacer le répertoire ...";
            this.mnuRemoveDir.Click += new System.EventHandler(this.mnuRemoveDir_Click);
            // 
            // mnuDirTreeSeparator
            // 
            this.mnuDirTreeSeparator.Name = "mnuDirTreeSeparator";
            this.mnuDirTreeSeparator.Size = new System.Drawing.Size(185, 6);
            // 
            // mnuDirTreeImport
            // 
            this.mnuDirTreeImport.Name = "mnuDirTreeImport";
            this.mnuDirTreeImport.Size = new System.Drawing.Size(188, 22);
            this.mnuDirTreeImport.Text = "Importer";
            this.mnuDirTreeImport.Click += new System.EventHandler(this.mnuDirTreeImport_Click);
            // 
            // mnuDirTreeExport
            // 
            this.mnuDirTreeExport.Name = "mnuDirTreeExport";
            this.mnuDirTreeExport.Size = new System.Drawing.Size(188, 22);
            this.mnuDirTreeExport.Text = "Exporter";
            this.mnuDirTreeExport.Click += new System.EventHandler(this.mnuDirTreeExport_Click);
            // 
            // mnuDirTreeExportAssembly
            // 
            this.mnuDirTreeExportAssembly.Name = "mnuDirTreeExportAssembly";
            this.mnuDirTreeExportAssembly.Size = new System.Drawing.Size(188, 22);
            this.mnuDirTreeExportAssembly.Text = "Exporter assemblé";
            this.mnuDirTreeExportAssembly.Click += new System.EventHandler(this.mnuDirTreeExportAssembly_Click);
            // 
            // mnuDirTreeSendToNc
            // 
            this.mnuDirTreeSendToNc.Name = "mnuDirTreeSendToNc";
            this.mnuDirTreeSendToNc.Size = new System.Drawing.Size(188, 22);
            this.mnuDirTreeSendToNc.Text = "NC <--";
            this.mnuDirTreeSendToNc.Click += new System.EventHandler(this.mnuDirTreeSendToNc_Click);
            // 
            // mnuDirTreeSeparator2
            // 
            this.mnuDirTreeSeparator2.Name = "mnuDirTreeSeparator2";
            this.mnuDirTreeSeparator2.Size = new System.Drawing.Size(185, 6);
            // 
            // mnuDirTreeRefreshFromNc
            // 
            this.mnuDirTreeRefreshFromNc.Name = "mnuDirTreeRefreshFromNc";
            this.mnuDirTreeRefreshFromNc.Size = new System.Drawing.Size(188, 22);
            this.mnuDirTreeRefreshFromNc.Text = "RefreshFromNc";
            this.mnuDirTreeRefreshFromNc.Click += new System.EventHandler(this.mnuDirTreeRefreshFromNc_Click);
            // 
            // dgvIso
            // 
            this.dgvIso.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.dgvIso.AllowUserToAddRows = false;
            this.dgvIso.AllowUserToDeleteRows = false;
            this.dgvIso.BackgroundColor = System.Drawing.Color.White;
            this.dgvIso.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvIso.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.cId,
            this.cIso,
            this.cSousPot,
            this.cTaille,
            this.cDateCreat,
            this.cDateModif,
            this.cVerrou,
            this.cDouble,
            this.cNote,
            this.cImg,
            this.cDoc,
            this.cDateDernierImport,
            this.cUserDernierImport,
            this.cNbreChargement,
            this.cDateDernierChargement,
            this.cNbreDechargement,
            this.cDateDernierDechargement});
            this.dgvIso.ContextMenuStrip = this.cmsIso;
            this.dgvIso.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvIso.Location = new System.Drawing.Point(0, 0);
            this.dgvIso.Name = "dgvIso";
            this.dgvIso.ReadOnly = true;
            this.dgvIso.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvIso.Size = new System.Drawing.Size(805, 226);
            this.dgvIso.TabIndex = 2;
            this.dgvIso.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.dgvIso_CellFormatting);
            this.dgvIso.ColumnHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dgvIso_ColumnHeaderMouseClick);
            this.dgvIso.SelectionChanged += new System.EventHandler(this.dgvIso_SelectionChanged);
            this.dgvIso.KeyDown += new System.Windows.Forms.KeyEventHandler(this.dgvIso_KeyDown);
            this.dgvIso.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.dgvIso_MouseDoubleClick);
            this.dgvIso.MouseDown += new System.Windows.Forms.MouseEventHandler(this.dgvIso_MouseDown);
            this.dgvIso.MouseMove += new System.Windows.Forms.MouseEventHandler(this.dgvIso_MouseMove);
            this.dgvIso.MouseUp += new System.Windows.Forms.MouseEventHandler(this.dgvIso_MouseUp);
            // 
            // cId
            // 
            this.cId.DataPropertyName = "cId";
            this.cId.HeaderText = "ID";
            this.cId.Name = "cId";
            this.cId.ReadOnly = true;
            this.cId.Visible = false;
            // 
            // cIso
            // 
            this.cIso.DataPropertyName = "cIso";
            this.cIso.HeaderText = "ISO";
            this.cIso.MinimumWidth = 135;
            this.cIso.Name = "cIso";
            this.cIso.ReadOnly = true;
            this.cIso.Width = 135;
            // 
            // cSousPot
            // 
            this.cSousPot.DataPropertyName = "cSousPot";
            this.cSousPot.HeaderText = "Sous-pot";
            this.cSousPot.MinimumWidth = 65;
            this.cSousPot.Name = "cSousPot";
            this.cSousPot.ReadOnly = true;
            this.cSousPot.Visible = false;
            this.cSousPot.Width = 80;
            // 
            // cTaille
            // 
            this.cTaille.DataPropertyName = "cTaille";
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.cTaille.DefaultCellStyle = dataGridViewCellStyle3;
            this.cTaille.HeaderText = "Taille";
            this.cTaille.MinimumWidth = 50;
            this.cTaille.Name = "cTaille";
            this.cTaille.ReadOnly = true;
            this.cTaille.Width = 60;
            // 
            // cDateCreat
            // 
            this.cDateCreat.DataPropertyName = "cDateCreat";
            this.cDateCreat.HeaderText = "Création";
            this.cDateCreat.MinimumWidth = 80;
            this.cDateCreat.Name = "cDateCreat";
            this.cDateCreat.ReadOnly = true;
            // 
            // cDateModif
            // 
            this.cDateModif.DataPropertyName = "cDateModif";
            this.cDateModif.HeaderText = "Dernière modification";
            this.cDateModif.MinimumWidth = 80;
            this.cDateModif.Name = "cDateModif";
            this.cDateModif.ReadOnly = true;
            // 
            // cVerrou
            // 
            this.cVerrou.DataPropertyName = "cVerrou";
            this.cVerrou.HeaderText = "Verrouillé";
            this.cVerrou.MinimumWidth = 40;
            this.cVerrou.Name = "cVerrou";
            this.cVerrou.ReadOnly = true;
            this.cVerrou.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.cVerrou.Width = 56;
            // 
            // cDouble
            // 
            this.cDouble.DataPropertyName = "cDouble";
            this.cDouble.HeaderText = "Double";
            this.cDouble.MinimumWidth = 40;
            this.cDouble.Name = "cDouble";
            this.cDouble.ReadOnly = true;
            this.cDouble.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.cDouble.Width = 56;
            // 
            // cNote
            // 
            this.cNote.DataPropertyName = "cNote";
            this.cNote.HeaderText = "Note";
            this.cNote.MinimumWidth = 40;
            this.cNote.Name = "cNote";
            this.cNote.ReadOnly = true;
            this.cNote.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.cNote.Width = 56;
            // 
            // cImg
            // 
            this.cImg.DataPropertyName = "cImg";
            this.cImg.HeaderText = "Image";
            this.cImg.MinimumWidth = 40;
            this.cImg.Name = "cImg";
            this.cImg.ReadOnly = true;
            this.cImg.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.cImg.Width = 56;
            // 
            // cDoc
            // 
            this.cDoc.DataPropertyName = "cDoc";
            this.cDoc.HeaderText = "Doc";
            this.cDoc.MinimumWidth = 40;
            this.cDoc.Name = "cDoc";
            this.cDoc.ReadOnly = true;
            this.cDoc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.cDoc.Width = 56;
            // 
            // cDateDernierImport
            // 
            this.cDateDernierImport.DataPropertyName = "cDateDernierImport";
            this.cDateDernierImport.HeaderText = "Date dernier import";
            this.cDateDernierImport.MinimumWidth = 80;
            this.cDateDernierImport.Name = "cDateDernierImport";
            this.cDateDernierImport.ReadOnly = true;
            // 
            // cUserDernierImport
            // 
            this.cUserDernierImport.DataPropertyName = "cUserDernierImport";
            this.cUserDernierImport.HeaderText = "Utilisateur dernier import";
            this.cUserDernierImport.MinimumWidth = 80;
            this.cUserDernierImport.Name = "cUserDernierImport";
            this.cUserDernierImport.ReadOnly = true;
            // 
            // cNbreChargement
            // 
            this.cNbreChargement.DataPropertyName = "cNbreChargement";
            this.cNbreChargement.HeaderText = "Nbre chargemenrt";
            this.cNbreChargement.MinimumWidth = 50;
            this.cNbreChargement.Name = "cNbreChargement";
            this.cNbreChargement.ReadOnly = true;
            this.cNbreChargement.Width = 60;
            // 
            // cDateDernierChargement
            // 
            this.cDateDernierChargement.DataPropertyName = "cDateDernierChargement";
            this.cDateDernierChargement.HeaderText = "Dernier chargement";
            this.cDateDernierChargement.MinimumWidth = 80;
            this.cDateDernierChargement.Name = "cDateDernierChargement";
            this.cDateDernierChargement.ReadOnly = true;
            // 
            // cNbreDechargement
            // 
            this.cNbreDechargement.DataPropertyName = "cNbreDechargement";
            this.cNbreDechargement.HeaderText = "Nbre déchargement";
            this.cNbreDechargement.MinimumWidth = 50;
            this.cNbreDechargement.Name = "cNbreDechargement";
            this.cNbreDechargement.ReadOnly = true;
            this.cNbreDechargement.Width = 60;
            // 
            // cDateDernierDechargement
            // 
            this.cDateDernierDechargement.DataPropertyName = "cDateDernierDechargement";
            this.cDateDernierDechargement.HeaderText = "Dernier déchargement";
            this.cDateDernierDechargement.MinimumWidth = 80;
            this.cDateDernierDechargement.Name = "cDateDernierDechargement";
            this.cDateDernierDechargement.ReadOnly = true;
            // 
            // cmsIso
            // 
            this.cmsIso.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuIsoOpen,
            this.mnuIsoCompareReplace,
            this.mnuIsoCopy,
            this.mnuIsoDuplicate,
            this.mnuIsoDelete,
            this.mnuIsoRecover,
            this.mnuIsoSeparator1,
            this.mnuIsoImport,
            this.mnuIsoExport,
            this.toolStripSeparator2,
            this.mnuIsoPrintFile,
            this.mnuIsoPrintList,
            this.mnuIsoNCSend,
            this.mnuIsoNCReceive,
            this.mnuIsoSeparator2,
            this.mnuIsoLock,
            this.mnuIsoUnlock,
            this.mnuIsoSeparator3,
            this.mnuIsoResetRef,
            this.mnuIsoSeparator4,
            this.mnuIsoRefresh});
            this.cmsIso.Name = "cmsIso";
            this.cmsIso.Size = new System.Drawing.Size(173, 386);
            this.cmsIso.Opening += new System.ComponentModel.CancelEventHandler(this.cmsIso_Opening);
            // 
            // mnuIsoOpen
            // 
            this.mnuIsoOpen.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold);
            this.mnuIsoOpen.Name = "mnuIsoOpen";
            this.mnuIsoOpen.Size = new System.Drawing.Size(172, 22);
            this.mnuIsoOpen.Text = "Ouvrir";
            this.mnuIsoOpen.Click += new System.EventHandler(this.mnuIsoOpen_Click);
            // 
            // mnuIsoCompareReplace
            // 
            this.mnuIsoCompareReplace.Name = "mnuIsoCompareReplace";
            this.mnuIsoCompareReplace.Size = new System.Drawing.Size(172, 22);
            this.mnuIsoCompareReplace.Text = "CompareReplace";
            this.mnuIsoCompareReplace.Click += new System.EventHandler(this.mnuIsoCompareReplace_Click);
            // 
            // mnuIsoCopy
            // 
            this.mnuIsoCopy.Name = "mnuIsoCopy";
            this.mnuIsoCopy.Size = new System.Drawing.Size(172, 22);
            this.mnuIsoCopy.Text = "Copier en tant que";
            this.mnuIsoCopy.Click += new System.EventHandler(this.mnuIsoCopy_Click);
            // 
            // mnuIsoDuplicate
            // 
            this.mnuIsoDuplicate.Name = "mnuIsoDuplicate";
            this.mnuIsoDuplicate.Size = new System.Drawing.Size(172, 22);
            this.mnuIsoDuplicate.Text = "Dupliquer";
            this.mnuIsoDuplicate.Click += new System.EventHandler(this.mnuIsoDuplicate_Click);
            // 
            // mnuIsoDelete
            // 
            this.mnuIsoDelete.Name = "mnuIsoDelete";
            this.mnuIsoDelete.Size = new System.Drawing.Size(172, 22);
            this.mnuIsoDelete.Text = "Supprimer";
            this.mnuIsoDelete.Click += new System.EventHandler(this.mnuIsoDelete_Click);
            // 
            // mnuIsoRecover
            // 
            this.mnuIsoRecover.Name = "mnuIsoRecover";
            this.mnuIsoRecover.Size = new System.Drawing.Size(172, 22);
            this.mnuIsoRecover.Text = "Récupérer";
            this.mnuIsoRecover.Click += new System.EventHandler(this.mnuIsoRecover_Click);
            // 
            // mnuIsoSeparator1
            // 
            this.mnuIsoSeparator1.Name = "mnuIsoSeparator1";
            this.mnuIsoSeparator1.Size = new System.Drawing.Size(169, 6);
            // 
            // mnuIsoImport
            // 
            this.mnuIsoImport.Name = "mnuIsoImport";
            this.mnuIsoImport.Size = new System.Drawing.Size(172, 22);
            this.mnuIsoImport.Text = "Importer";
            this.mnuIsoImport.Click += new System.EventHandler(this.mnuIsoImport_Click);
            // 
            // mnuIsoExport
            // 
            this.mnuIsoExport.Name = "mnuIsoExport";
            this.mnuIsoExport.Size = new System.Drawing.Size(172, 22);
            this.mnuIsoExport.Text = "Exporter";
            this.mnuIsoExport.Click += new System.EventHandler(this.mnuIsoExport_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(169, 6);
            // 
            // mnuIsoPrintFile
            // 
            this.mnuIsoPrintFile.Name = "mnuIsoPrintFile";
            this.mnuIsoPrintFile.Size = new System.Drawing.Size(172, 22);
            this.mnuIsoPrintFile.Text = "ImprimerFichier";
            this.mnuIsoPrintFile.Click += new System.EventHandler(this.mnuIsoPrintFile_Click);
            // 
            // mnuIsoPrintList
            // 
            this.mnuIsoPrintList.Name = "mnuIsoPrintList";
            this.mnuIsoPrintList.Size = new System.Drawing.Size(172, 22);
            this.mnuIsoPrintList.Text = "ImprimerListe";
            this.mnuIsoPrintList.Click += new System.EventHandler(this.mnuIsoPrintList_Click);
            // 
            // mnuIsoNCSend
            // 
            this.mnuIsoNCSend.Name = "mnuIsoNCSend";
            this.mnuIsoNCSend.Size = new System.Drawing.Size(172, 22);
            this.mnuIsoNCSend.Text = "Emettre";
            this.mnuIsoNCSend.Click += new System.EventHandler(this.mnuIsoNCSend_Click);
            // 
            // mnuIsoNCReceive
            // 
            this.mnuIsoNCReceive.Name = "mnuIsoNCReceive";
            this.mnuIsoNCReceive.Size = new System.Drawing.Size(172, 22);
            this.mnuIsoNCReceive.Text = "Recevoir";
            this.mnuIsoNCReceive.Click += new System.EventHandler(this.mnuIsoNCReceive_Click);
            // 
            // mnuIsoSeparator2
            // 
            this.mnuIsoSeparator2.Name = "mnuIsoSeparator2";
            this.mnuIsoSeparator2.Size = new System.Drawing.Size(169, 6);
            // 
            // mnuIsoLock
            // 
            this.mnuIsoLock.Name = "mnuIsoLock";
            this.mnuIsoLock.Size = new System.Drawing.Size(172, 22);
            this.mnuIsoLock.Text = "Vérouiller";
            this.mnuIsoLock.Click += new System.EventHandler(this.mnuIsoLock_Click);
            // 
            // mnuIsoUnlock
            // 
            this.mnuIsoUnlock.Name = "mnuIsoUnlock";
            this.mnuIsoUnlock.Size = new System.Drawing.Size(172, 22);
            this.mnuIsoUnlock.Text = "Dévérouiller";
            this.mnuIsoUnlock.Click += new System.EventHandler(this.mnuIsoUnlock_Click);
            // 
            // mnuIsoSeparator3
            // 
            this.mnuIsoSeparator3.Name = "mnuIsoSeparator3";
            this.mnuIsoSeparator3.Size = new System.Drawing.Size(169, 6);
            // 
            // mnuIsoResetRef
            // 
            this.mnuIsoResetRef.Name = "mnuIsoResetRef";
            this.mnuIsoResetRef.Size = new System.Drawing.Size(172, 22);
            this.mnuIsoResetRef.Text = "RAZ Référence";
            this.mnuIsoResetRef.Click += new System.EventHandler(this.mnuIsoResetRef_Click);
            // 
            // mnuIsoSeparator4
            // 
            this.mnuIsoSeparator4.Name = "mnuIsoSeparator4";
            this.mnuIsoSeparator4.Size = new System.Drawing.Size(169, 6);
            // 
            // mnuIsoRefresh
            // 
            this.mnuIsoRefresh.Name = "mnuIsoRefresh";
            this.mnuIsoRefresh.Size = new System.Drawing.Size(172, 22);
            this.mnuIsoRefresh.Text = "Rafraichir";
            this.mnuIsoRefresh.Click += new System.EventHandler(this.mnuIsoRefresh_Click);
            // 
            // pFileInfo
            // 
            this.pFileInfo.Controls.Add(this.lLastIdToMachine);
            this.pFileInfo.Controls.Add(this.PboChangeIsoView);
            this.pFileInfo.Controls.Add(this.lNbrFiles);
            this.pFileInfo.Controls.Add(this.lDouble);
            this.pFileInfo.Controls.Add(this.lVerrou);
            this.pFileInfo.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pFileInfo.Location = new System.Drawing.Point(0, 226);
            this.pFileInfo.Name = "pFileInfo";
            this.pFileInfo.Size = new System.Drawing.Size(805, 25);
            this.pFileInfo.TabIndex = 1;
            // 
            // lLastIdToMachine
            // 
            this.lLastIdToMachine.AutoSize = true;
            this.lLastIdToMachine.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lLastIdToMachine.Location = new System.Drawing.Point(149, 4);
            this.lLastIdToMachine.Margin = new System.Windows.Forms.Padding(3, 9, 0, 0);
            this.lLastIdToMachine.Name = "lLastIdToMachine";
            this.lLastIdToMachine.Size = new System.Drawing.Size(131, 16);
            this.lLastIdToMachine.TabIndex = 12;
            this.lLastIdToMachine.Text = "lLastIdToMachine";
            // 
            // PboChangeIsoView
            // 
            this.PboChangeIsoView.Image = global::DncnetPlugin.Properties.Resources.TreeViewIco;
            this.PboChangeIsoView.Location = new System.Drawing.Point(8, 5);
            this.PboChangeIsoView.Name = "PboChangeIsoView";
            this.PboChangeIsoView.Size = new System.Drawing.Size(16, 16);
            this.PboChangeIsoView.TabIndex = 11;
            this.PboChangeIsoView.TabStop = false;
            this.PboChangeIsoView.Click += new System.EventHandler(this.PboChangeIsoView_Click);
            // 
            // lNbrFiles
            // 
            this.lNbrFiles.AutoSize = true;
            this.lNbrFiles.Location = new System.Drawing.Point(34, 6);
            this.lNbrFiles.Name = "lNbrFiles";
            this.lNbrFiles.Size = new System.Drawing.Size(51, 13);
            this.lNbrFiles.TabIndex = 10;
            this.lNbrFiles.Text = "LNbrFiles";
            // 
            // lDouble
            // 
            this.lDouble.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lDouble.AutoSize = true;
            this.lDouble.ForeColor = System.Drawing.Color.Red;
            this.lDouble.Location = new System.Drawing.Point(675, 6);
            this.lDouble.Name = "lDouble";
            this.lDouble.Size = new System.Drawing.Size(49, 13);
            this.lDouble.TabIndex = 9;
            this.lDouble.Text = "lLDouble";
            // 
            // lVerrou
            // 
            this.lVerrou.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lVerrou.AutoSize = true;
            this.lVerrou.ForeColor = System.Drawing.Color.Red;
            this.lVerrou.Location = new System.Drawing.Point(530, 6);
            this.lVerrou.Name = "lVerrou";
            this.lVerrou.Size = new System.Drawing.Size(40, 13);
            this.lVerrou.TabIndex = 8;
            this.lVerrou.Text = "lVerrou";
            // 
            // tabCFiles
            // 
            this.tabCFiles.AllowDrop = true;
            this.tabCFiles.Controls.Add(this.tpIso);
            this.tabCFiles.Controls.Add(this.tpNote);
            this.tabCFiles.Controls.Add(this.tpImg);
            this.tabCFiles.Controls.Add(this.tpDoc);
            this.tabCFiles.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabCFiles.ImageList = this.imgLstTab;
            this.tabCFiles.Location = new System.Drawing.Point(0, 0);
            this.tabCFiles.Name = "tabCFiles";
            this.tabCFiles.SelectedIndex = 0;
            this.tabCFiles.Size = new System.Drawing.Size(805, 160);
            this.tabCFiles.TabIndex = 1;
            this.tabCFiles.KeyDown += new System.Windows.Forms.KeyEventHandler(this.MainInterface_KeyDown);
            // 
            // tpIso
            // 
            this.tpIso.Controls.Add(this.panel3);
            this.tpIso.Controls.Add(this.pFilesMsg);
            this.tpIso.ImageIndex = 0;
            this.tpIso.Location = new System.Drawing.Point(4, 23);
            this.tpIso.Name = "tpIso";
            this.tpIso.Padding = new System.Windows.Forms.Padding(3);
            this.tpIso.Size = new System.Drawing.Size(797, 133);
            this.tpIso.TabIndex = 2;
            this.tpIso.Text = "ISO";
            this.tpIso.UseVisualStyleBackColor = true;
            // 
            // panel3
            // 
            this.panel3.Controls.Add(this.rtbFile);
            this.panel3.Controls.Add(this.panel2);
            this.panel3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel3.Location = new System.Drawing.Point(3, 3);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(791, 105);
            this.panel3.TabIndex = 4;
            // 
            // rtbFile
            // 
            this.rtbFile.BackColor = System.Drawing.Color.White;
            this.rtbFile.Dock = System.Windows.Forms.DockStyle.Fill;
            this.rtbFile.Font = new System.Drawing.Font("Courier New", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rtbFile.HideSelection = false;
            this.rtbFile.Location = new System.Drawing.Point(0, 0);
            this.rtbFile.Name = "rtbFile";
            this.rtbFile.ReadOnly = true;
            this.rtbFile.Size = new System.Drawing.Size(674, 105);
            this.rtbFile.TabIndex = 0;
            this.rtbFile.Text = "";
            this.rtbFile.SelectionChanged += new System.EventHandler(this.rtbFile_SelectionChanged);
            this.rtbFile.KeyDown += new System.Windows.Forms.KeyEventHandler(this.rtbFile_KeyDown);
            this.rtbFile.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.rtbFile_KeyPress);
            this.rtbFile.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.rtbFile_MouseDoubleClick);
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.lFontSize);
            this.panel2.Controls.Add(this.cbFontSize);
            this.panel2.Controls.Add(this.btnSearch);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Right;
            this.panel2.Location = new System.Drawing.Point(674, 0);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(117, 105);
            this.panel2.TabIndex = 3;
            // 
            // lFontSize
            // 
            this.lFontSize.AutoSize = true;
            this.lFontSize.Location = new System.Drawing.Point(8, 52);
            this.lFontSize.Name = "lFontSize";
            this.lFontSize.Size = new System.Drawing.Size(38, 13);
            this.lFontSize.TabIndex = 4;
            this.lFontSize.Text = "Taille :";
            // 
            // cbFontSize
            // 
            this.cbFontSize.FormattingEnabled = true;
            this.cbFontSize.Items.AddRange(new object[] {
            "8",
            "9",
            "10",
            "11",
            "12",
            "14",
            "16",
            "18",
            "20",
            "22",
            "24",
            "26",
            "28"});
            this.cbFontSize.Location = new System.Drawing.Point(63, 49);
            this.cbFontSize.Name = "cbFontSize";
            this.cbFontSize.Size = new System.Drawing.Size(44, 21);
            this.cbFontSize.TabIndex = 3;
            this.cbFontSize.SelectedIndexChanged += new System.EventHandler(this.cbFontSize_SelectedIndexChanged);
            // 
            // btnSearch
            // 
            this.btnSearch.Location = new System.Drawing.Point(11, 9);
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Size = new System.Drawing.Size(96, 23);
            this.btnSearch.TabIndex = 2;
            this.btnSearch.Text = "Rechercher";
            this.btnSearch.UseVisualStyleBackColor = true;
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            // 
            // pFilesMsg
            // 
            this.pFilesMsg.Controls.Add(this.lFilesMsg);
            this.pFilesMsg.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pFilesMsg.Location = new System.Drawing.Point(3, 108);
            this.pFilesMsg.Name = "pFilesMsg";
            this.pFilesMsg.Size = new System.Drawing.Size(791, 22);
            this.pFilesMsg.TabIndex = 1;
            // 
            // lFilesMsg
            // 
            this.lFilesMsg.AutoEllipsis = true;
            this.lFilesMsg.AutoSize = true;
            this.lFilesMsg.Location = new System.Drawing.Point(3, 4);
            this.lFilesMsg.Name = "lFilesMsg";
            this.lFilesMsg.Size = new System.Drawing.Size(0, 13);
            this.lFilesMsg.TabIndex = 0;
            // 
            // tpNote
            // 
            this.tpNote.Controls.Add(this.panel1);
            this.tpNote.Controls.Add(this.rtbNote);
            this.tpNote.ImageIndex = 1;
            this.tpNote.Location = new System.Drawing.Point(4, 23);
            this.tpNote.Name = "tpNote";
            this.tpNote.Padding = new System.Windows.Forms.Padding(3);
            this.tpNote.Size = new System.Drawing.Size(797, 133);
            this.tpNote.TabIndex = 6;
            this.tpNote.Text = "Note/Outils";
            this.tpNote.UseVisualStyleBackColor = true;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.btnPrintNote);
            this.panel1.Controls.Add(this.btnEdit);
            this.panel1.Controls.Add(this.btnDelete);
            this.panel1.Controls.Add(this.btnCloseEdit);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Right;
            this.panel1.Location = new System.Drawing.Point(692, 3);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(102, 127);
            this.panel1.TabIndex = 3;
            // 
            // btnPrintNote
            // 
            this.btnPrintNote.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnPrintNote.Location = new System.Drawing.Point(15, 10);
            this.btnPrintNote.Name = "btnPrintNote";
            this.btnPrintNote.Size = new System.Drawing.Size(75, 23);
            this.btnPrintNote.TabIndex = 3;
            this.btnPrintNote.Text = "Imprimer";
            this.btnPrintNote.UseVisualStyleBackColor = true;
            this.btnPrintNote.Click += new System.EventHandler(this.btnPrintNote_Click);
            // 
            // btnEdit
            // 
            this.btnEdit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnEdit.Location = new System.Drawing.Point(15, 60);
            this.btnEdit.Name = "btnEdit";
            this.btnEdit.Size = new System.Drawing.Size(75, 23);
            this.btnEdit.TabIndex = 2;
            this.btnEdit.Text = "Editer";
            this.btnEdit.UseVisualStyleBackColor = true;
            this.btnEdit.Click += new System.EventHandler(this.btnEdit_Click);
            // 
            // btnDelete
            // 
            this.btnDelete.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnDelete.Location = new System.Drawing.Point(15, 89);
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.Size = new System.Drawing.Size(75, 23);
            this.btnDelete.TabIndex = 1;
            this.btnDelete.Text = "Supprimer";
            this.btnDelete.UseVisualStyleBackColor = true;
            this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
            // 
            // btnCloseEdit
            // 
            this.btnCloseEdit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCloseEdit.Enabled = false;
            this.btnCloseEdit.Location = new System.Drawing.Point(14, 60);
            this.btnCloseEdit.Name = "btnCloseEdit";
            this.btnCloseEdit.Size = new System.Drawing.Size(75, 23);
            this.btnCloseEdit.TabIndex = 4;
            this.btnCloseEdit.Text = "Fermer";
            this.btnCloseEdit.UseVisualStyleBackColor = true;
            this.btnCloseEdit.Click += new System.EventHandler(this.btnCloseEdit_Click);
            this.btnCloseEdit.Visible = false;
            // 
            // rtbNote
            // 
            this.rtbNote.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.rtbNote.BackColor = System.Drawing.Color.White;
            this.rtbNote.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rtbNote.Location = new System.Drawing.Point(3, 3);
            this.rtbNote.Name = "rtbNote";
            this.rtbNote.ReadOnly = true;
            this.rtbNote.Size = new System.Drawing.Size(683, 127);
            this.rtbNote.TabIndex = 0;
            this.rtbNote.Text = "";
            this.rtbNote.Leave += new System.EventHandler(this.rtbNote_Leave);
            // 
            // tpImg
            // 
            this.tpImg.Controls.Add(this.splitImg);
            this.tpImg.ImageIndex = 2;
            this.tpImg.Location = new System.Drawing.Point(4, 23);
            this.tpImg.Name = "tpImg";
            this.tpImg.Padding = new System.Windows.Forms.Padding(3);
            this.tpImg.Size = new System.Drawing.Size(797, 133);
            this.tpImg.TabIndex = 1;
            this.tpImg.Text = "Images";
            this.tpImg.UseVisualStyleBackColor = true;
            this.tpImg.Enter += new System.EventHandler(this.tpImg_Enter);
            // 
            // splitImg
            // 
            this.splitImg.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitImg.Location = new System.Drawing.Point(3, 3);
            this.splitImg.Name = "splitImg";
            // 
            // splitImg.Panel1
            // 
            this.splitImg.Panel1.Controls.Add(this.flpImg);
            // 
            // splitImg.Panel2
            // 
            this.splitImg.Panel2.Controls.Add(this.pbApercu);
            this.splitImg.Size = new System.Drawing.Size(791, 127);
            this.splitImg.SplitterDistance = 261;
            this.splitImg.SplitterWidth = 8;
            this.splitImg.TabIndex = 1;
            // 
            // flpImg
            // 
            this.flpImg.AutoScroll = true;
            this.flpImg.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.flpImg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.flpImg.ContextMenuStrip = this.cmsImg;
            this.flpImg.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flpImg.Location = new System.Drawing.Point(0, 0);
            this.flpImg.Name = "flpImg";
            this.flpImg.Size = new System.Drawing.Size(261, 127);
            this.flpImg.TabIndex = 0;
            // 
            // cmsImg
            // 
            this.cmsImg.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuImgOpen,
            this.mnuImgAjout,
            this.mnuImgDelete});
            this.cmsImg.Name = "cmsImg";
            this.cmsImg.Size = new System.Drawing.Size(130, 70);
            this.cmsImg.Opening += new System.ComponentModel.CancelEventHandler(this.cmsImg_Opening);
            // 
            // mnuImgOpen
            // 
            this.mnuImgOpen.Name = "mnuImgOpen";
            this.mnuImgOpen.Size = new System.Drawing.Size(129, 22);
            this.mnuImgOpen.Text = "Ouvrir";
            this.mnuImgOpen.Click += new System.EventHandler(this.mnuImgOpen_Click);
            // 
            // mnuImgAjout
            // 
            this.mnuImgAjout.Name = "mnuImgAjout";
            this.mnuImgAjout.Size = new System.Drawing.Size(129, 22);
            this.mnuImgAjout.Text = "Ajouter";
            this.mnuImgAjout.Click += new System.EventHandler(this.mnuImgAjout_Click);
            // 
            // mnuImgDelete
            // 
            this.mnuImgDelete.Name = "mnuImgDelete";
            this.mnuImgDelete.Size = new System.Drawing.Size(129, 22);
            this.mnuImgDelete.Text = "Supprimer";
            this.mnuImgDelete.Click += new System.EventHandler(this.mnuImgDelete_Click);
            // 
            // pbApercu
            // 
            this.pbApercu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pbApercu.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pbApercu.Location = new System.Drawing.Point(0, 0);
            this.pbApercu.Name = "pbApercu";
            this.pbApercu.Size = new System.Drawing.Size(522, 127);
            this.pbApercu.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pbApercu.TabIndex = 0;
            this.pbApercu.TabStop = false;
            this.pbApercu.DoubleClick += new System.EventHandler(this.pbApercu_DoubleClick);
            // 
            // tpDoc
            // 
            this.tpDoc.Controls.Add(this.lvDoc);
            this.tpDoc.ImageIndex = 3;
            this.tpDoc.Location = new System.Drawing.Point(4, 23);
            this.tpDoc.Name = "tpDoc";
            this.tpDoc.Padding = new System.Windows.Forms.Padding(3);
            this.tpDoc.Size = new System.Drawing.Size(797, 133);
            this.tpDoc.TabIndex = 3;
            this.tpDoc.Text = "Documentation";
            this.tpDoc.UseVisualStyleBackColor = true;
            // 
            // lvDoc
            // 
            this.lvDoc.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.chName,
            this.chType,
            this.chSize,
            columnHeader16,
            this.chEtat});
            this.lvDoc.ContextMenuStrip = this.cmsDoc;
            this.lvDoc.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lvDoc.Location = new System.Drawing.Point(3, 3);
            this.lvDoc.MultiSelect = false;
            this.lvDoc.Name = "lvDoc";
            this.lvDoc.Size = new System.Drawing.Size(791, 127);
            this.lvDoc.SmallImageList = this.imgLstDoc;
            this.lvDoc.TabIndex = 0;
            this.lvDoc.UseCompatibleStateImageBehavior = false;
            this.lvDoc.View = System.Windows.Forms.View.Details;
            this.lvDoc.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.lvDoc_ColumnClick);
            this.lvDoc.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.lvDoc_ItemSelectionChanged);
            this.lvDoc.DoubleClick += new System.EventHandler(this.lvDoc_DoubleClick);
            // 
            // chName
            // 
            this.chName.Text = "Nom";
            this.chName.Width = 299;
            // 
            // chType
            // 
            this.chType.Text = "Type";
            // 
            // chSize
            // 
            this.chSize.Text = "Taille";
            this.chSize.Width = 105;
            // 
            // chEtat
            // 
            this.chEtat.Text = "Etat";
            this.chEtat.Width = 95;
            // 
            // cmsDoc
            // 
            this.cmsDoc.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuDocOpen,
            this.mnuDocRename,
            this.mnuDocAdd,
            this.mnuDocDelete,
            this.mnuDocPartSeparator,
            this.mnuDocTbDecoManagement});
            this.cmsDoc.Name = "cmsDoc";
            this.cmsDoc.Size = new System.Drawing.Size(187, 120);
            this.cmsDoc.Opening += new System.ComponentModel.CancelEventHandler(this.cmsDoc_Opening);
            // 
            // mnuDocOpen
            // 
            this.mnuDocOpen.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.mnuDocOpen.Name = "mnuDocOpen";
            this.mnuDocOpen.Size = new System.Drawing.Size(186, 22);
            this.mnuDocOpen.Text = "Ouvrir";
            this.mnuDocOpen.Click += new System.EventHandler(this.mnuDocOpen_Click);
            // 
            // mnuDocRename
            // 
            this.mnuDocRename.Name = "mnuDocRename";
            this.mnuDocRename.Size = new System.Drawing.Size(186, 22);
            this.mnuDocRename.Text = "Rename";
            this.mnuDocRename.Click += new System.EventHandler(this.mnuDocRename_Click);
            // 
            // mnuDocAdd
            // 
            this.mnuDocAdd.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuDocAddLink,
            this.mnuDocAddCopy,
            this.urlToolStripMenuItem,
            this.toolStripSeparator1,
            this.mnuDocNewSheet});
            this.mnuDocAdd.Name = "mnuDocAdd";
            this.mnuDocAdd.Size = new System.Drawing.Size(186, 22);
            this.mnuDocAdd.Text = "Ajouter";
            // 
            // mnuDocAddLink
            // 
            this.mnuDocAddLink.Name = "mnuDocAddLink";
            this.mnuDocAddLink.Size = new System.Drawing.Size(127, 22);
            this.mnuDocAddLink.Text = "Lien";
            this.mnuDocAddLink.Click += new System.EventHandler(this.mnuDocAddLink_Click);
            // 
            // mnuDocAddCopy
            // 
            this.mnuDocAddCopy.Name = "mnuDocAddCopy";
            this.mnuDocAddCopy.Size = new System.Drawing.Size(127, 22);
            this.mnuDocAddCopy.Text = "Copie";
            this.mnuDocAddCopy.Click += new System.EventHandler(this.mnuDocAddCopy_Click);
            // 
            // urlToolStripMenuItem
            // 
            this.urlToolStripMenuItem.Name = "urlToolStripMenuItem";
            this.urlToolStripMenuItem.Size = new System.Drawing.Size(127, 22);
            this.urlToolStripMenuItem.Text = "Url";
            this.urlToolStripMenuItem.Click += new System.EventHandler(this.mnuDocAddUrl_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(124, 6);
            // 
            // mnuDocNewSheet
            // 
            this.mnuDocNewSheet.Name = "mnuDocNewSheet";
            this.mnuDocNewSheet.Size = new System.Drawing.Size(127, 22);
            this.mnuDocNewSheet.Text = "NewSheet";
            this.mnuDocNewSheet.Click += new System.EventHandler(this.mnuDocNewSheet_Click);
            // 
            // mnuDocDelete
            // 
            this.mnuDocDelete.Name = "mnuDocDelete";
            this.mnuDocDelete.Size = new System.Drawing.Size(186, 22);
            this.mnuDocDelete.Text = "Supprimer";
            this.mnuDocDelete.Click += new System.EventHandler(this.mnuDocDelete_Click);
            // 
            // mnuDocPartSeparator
            // 
            this.mnuDocPartSeparator.Name = "mnuDocPartSeparator";
            this.mnuDocPartSeparator.Size = new System.Drawing.Size(183, 6);
            // 
            // mnuDocTbDecoManagement
            // 
            this.mnuDocTbDecoManagement.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuDocTbDecoNew,
            this.mnuDocTbDecoCopy,
            this.mnuDocTbDecoManagementSeparator,
            this.mnuDocTbDecoImport,
            this.mnuDocTbDecoExport});
            this.mnuDocTbDecoManagement.Name = "mnuDocTbDecoManagement";
            this.mnuDocTbDecoManagement.Size = new System.Drawing.Size(186, 22);
            this.mnuDocTbDecoManagement.Text = "TbDecoManagement";
            // 
            // mnuDocTbDecoNew
            // 
            this.mnuDocTbDecoNew.Name = "mnuDocTbDecoNew";
            this.mnuDocTbDecoNew.Size = new System.Drawing.Size(151, 22);
            this.mnuDocTbDecoNew.Text = "TbDecoNew";
            this.mnuDocTbDecoNew.Click += new System.EventHandler(this.mnuDocTbDecoNew_Click);
            // 
            // mnuDocTbDecoCopy
            // 
            this.mnuDocTbDecoCopy.Name = "mnuDocTbDecoCopy";
            this.mnuDocTbDecoCopy.Size = new System.Drawing.Size(151, 22);
            this.mnuDocTbDecoCopy.Text = "TbDecoCopy";
            this.mnuDocTbDecoCopy.Click += new System.EventHandler(this.mnuDocTbDecoCopy_Click);
            // 
            // mnuDocTbDecoManagementSeparator
            // 
            this.mnuDocTbDecoManagementSeparator.Name = "mnuDocTbDecoManagementSeparator";
            this.mnuDocTbDecoManagementSeparator.Size = new System.Drawing.Size(148, 6);
            // 
            // mnuDocTbDecoImport
            // 
            this.mnuDocTbDecoImport.Name = "mnuDocTbDecoImport";
            this.mnuDocTbDecoImport.Size = new System.Drawing.Size(151, 22);
            this.mnuDocTbDecoImport.Text = "TbDecoImport";
            this.mnuDocTbDecoImport.Click += new System.EventHandler(this.mnuDocTbDecoImport_Click);
            // 
            // mnuDocTbDecoExport
            // 
            this.mnuDocTbDecoExport.Name = "mnuDocTbDecoExport";
            this.mnuDocTbDecoExport.Size = new System.Drawing.Size(151, 22);
            this.mnuDocTbDecoExport.Text = "TbDecoExport";
            this.mnuDocTbDecoExport.Click += new System.EventHandler(this.mnuDocTbDecoExport_Click);
            // 
            // imgLstDoc
            // 
            this.imgLstDoc.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgLstDoc.ImageStream")));
            this.imgLstDoc.TransparentColor = System.Drawing.Color.Transparent;
            this.imgLstDoc.Images.SetKeyName(0, "doc.ico");
            this.imgLstDoc.Images.SetKeyName(1, "xls.ico");
            this.imgLstDoc.Images.SetKeyName(2, "ppt.ico");
            this.imgLstDoc.Images.SetKeyName(3, "pdf.png");
            this.imgLstDoc.Images.SetKeyName(4, "part.ico");
            this.imgLstDoc.Images.SetKeyName(5, "file.ico");
            this.imgLstDoc.Images.SetKeyName(6, "doclnk.ico");
            this.imgLstDoc.Images.SetKeyName(7, "xlslnk.ico");
            this.imgLstDoc.Images.SetKeyName(8, "pptlnk.ico");
            this.imgLstDoc.Images.SetKeyName(9, "pdflnk.png");
            this.imgLstDoc.Images.SetKeyName(10, "link.png");
            this.imgLstDoc.Images.SetKeyName(11, "PartLnk.ico");
            // 
            // imgLstTab
            // 
            this.imgLstTab.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgLstTab.ImageStream")));
            this.imgLstTab.TransparentColor = System.Drawing.Color.Transparent;
            this.imgLstTab.Images.SetKeyName(0, "iso.png");
            this.imgLstTab.Images.SetKeyName(1, "note_outils.png");
            this.imgLstTab.Images.SetKeyName(2, "image.png");
            this.imgLstTab.Images.SetKeyName(3, "info.png");
            this.imgLstTab.Images.SetKeyName(4, "del.ico");
            // 
            // pLeft
            // 
            this.pLeft.Controls.Add(this.pMiddle);
            this.pLeft.Controls.Add(this.pTop);
            this.pLeft.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pLeft.Location = new System.Drawing.Point(0, 0);
            this.pLeft.Name = "pLeft";
            this.pLeft.Size = new System.Drawing.Size(807, 459);
            this.pLeft.TabIndex = 0;
            // 
            // pRight
            // 
            this.pRight.Controls.Add(this.gbDouble);
            this.pRight.Controls.Add(this.gbError);
            this.pRight.Controls.Add(this.gbAnonym);
            this.pRight.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pRight.Location = new System.Drawing.Point(0, 0);
            this.pRight.Name = "pRight";
            this.pRight.Size = new System.Drawing.Size(181, 459);
            this.pRight.TabIndex = 3;
            // 
            // splitMain
            // 
            this.splitMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.splitMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitMain.Location = new System.Drawing.Point(0, 24);
            this.splitMain.Name = "splitMain";
            this.splitMain.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitMain.Panel1
            // 
            this.splitMain.Panel1.Controls.Add(this.splitTop);
            this.splitMain.Panel1MinSize = 150;
            // 
            // splitMain.Panel2
            // 
            this.splitMain.Panel2.Controls.Add(this.tabCMessages);
            this.splitMain.Panel2MinSize = 120;
            this.splitMain.Size = new System.Drawing.Size(1000, 646);
            this.splitMain.SplitterDistance = 461;
            this.splitMain.SplitterWidth = 8;
            this.splitMain.TabIndex = 4;
            this.splitMain.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.splitMain_SplitterMoved);
            // 
            // splitTop
            // 
            this.splitTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.splitTop.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitTop.Location = new System.Drawing.Point(0, 0);
            this.splitTop.Name = "splitTop";
            // 
            // splitTop.Panel1
            // 
            this.splitTop.Panel1.Controls.Add(this.pLeft);
            this.splitTop.Panel1MinSize = 150;
            // 
            // splitTop.Panel2
            // 
            this.splitTop.Panel2.Controls.Add(this.pRight);
            this.splitTop.Panel2.Resize += new System.EventHandler(this.splitTop_Panel2_Resize);
            this.splitTop.Panel2MinSize = 140;
            this.splitTop.Size = new System.Drawing.Size(1000, 461);
            this.splitTop.SplitterDistance = 809;
            this.splitTop.SplitterWidth = 8;
            this.splitTop.TabIndex = 0;
            this.splitTop.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.splitTop_SplitterMoved);
            // 
            // tabCMessages
            // 
            this.tabCMessages.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabCMessages.ImageList = this.imgLServerState;
            this.tabCMessages.Location = new System.Drawing.Point(0, 0);
            this.tabCMessages.Name = "tabCMessages";
            this.tabCMessages.SelectedIndex = 0;
            this.tabCMessages.Size = new System.Drawing.Size(998, 175);
            this.tabCMessages.TabIndex = 12;
            // 
            // imgLServerState
            // 
            this.imgLServerState.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgLServerState.ImageStream")));
            this.imgLServerState.TransparentColor = System.Drawing.Color.Transparent;
            this.imgLServerState.Images.SetKeyName(0, "no.png");
            this.imgLServerState.Images.SetKeyName(1, "ok.png");
            // 
            // imgLstMessages
            // 
            this.imgLstMessages.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgLstMessages.ImageStream")));
            this.imgLstMessages.TransparentColor = System.Drawing.Color.Transparent;
            this.imgLstMessages.Images.SetKeyName(0, "info.png");
            this.imgLstMessages.Images.SetKeyName(1, "double.ico");
            this.imgLstMessages.Images.SetKeyName(2, "keepnew.ico");
            this.imgLstMessages.Images.SetKeyName(3, "keepold.ico");
            this.imgLstMessages.Images.SetKeyName(4, "trash.ico");
            this.imgLstMessages.Images.SetKeyName(5, "101.ico");
            this.imgLstMessages.Images.SetKeyName(6, "102.ico");
            this.imgLstMessages.Images.SetKeyName(7, "103.ico");
            this.imgLstMessages.Images.SetKeyName(8, "104.ico");
            this.imgLstMessages.Images.SetKeyName(9, "107.ico");
            // 
            // mainMenu
            // 
            this.mainMenu.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.mainMenu.Dock = System.Windows.Forms.DockStyle.Fill;
            this.mainMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuFile,
            this.mnuAdmin,
            this.mnuSearch,
            this.mnuView});
            this.mainMenu.Location = new System.Drawing.Point(0, 0);
            this.mainMenu.Name = "mainMenu";
            this.mainMenu.Size = new System.Drawing.Size(650, 24);
            this.mainMenu.TabIndex = 5;
            this.mainMenu.Text = "menuStrip1";
            // 
            // mnuFile
            // 
            this.mnuFile.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuFileOpen,
            this.mnuFileCompareReplace,
            this.mnuFileCopy,
            this.mnuFileDuplicate,
            this.mnuFileDelete,
            this.mnuFileRecover,
            this.mnuFileSeparator1,
            this.mnuFileImport,
            this.mnuFileExport,
            this.mnuFileSeparator2,
            this.mnuFilePrintFile,
            this.mnuFilePrintList,
            this.mnuFileNCSend,
            this.mnuFileNCReceive,
            this.mnuFileSeparator3,
            this.mnuFileLock,
            this.mnuFileUnlock,
            this.mnuFileSeparator4,
            this.mnuFileSiteSpecific,
            this.mnuFileSeparator5,
            this.mnuFileResetReference,
            this.mnuFileSeparator6,
            this.mnuFileRefresh});
            this.mnuFile.Name = "mnuFile";
            this.mnuFile.Size = new System.Drawing.Size(54, 20);
            this.mnuFile.Text = "Fichier";
            this.mnuFile.Click += new System.EventHandler(this.mnuFile_Click);
            // 
            // mnuFileOpen
            // 
            this.mnuFileOpen.Name = "mnuFileOpen";
            this.mnuFileOpen.Size = new System.Drawing.Size(172, 22);
            this.mnuFileOpen.Text = "Ouvrir";
            this.mnuFileOpen.Click += new System.EventHandler(this.mnuFileOpen_Click);
            // 
            // mnuFileCompareReplace
            // 
            this.mnuFileCompareReplace.Name = "mnuFileCompareReplace";
            this.mnuFileCompareReplace.Size = new System.Drawing.Size(172, 22);
            this.mnuFileCompareReplace.Text = "CompareReplace";
            this.mnuFileCompareReplace.Click += new System.EventHandler(this.mnuFileCompareReplace_Click);
            // 
            // mnuFileCopy
            // 
            this.mnuFileCopy.Name = "mnuFileCopy";
            this.mnuFileCopy.Size = new System.Drawing.Size(172, 22);
            this.mnuFileCopy.Text = "Copier en tant que";
            this.mnuFileCopy.Click += new System.EventHandler(this.mnuFileCopy_Click);
            // 
            // mnuFileDuplicate
            // 
            this.mnuFileDuplicate.Name = "mnuFileDuplicate";
            this.mnuFileDuplicate.Size = new System.Drawing.Size(172, 22);
            this.mnuFileDuplicate.Text = "Dupliquer";
            this.mnuFileDuplicate.Click += new System.EventHandler(this.mnuFileDuplicate_Click);
            // 
            // mnuFileDelete
            // 
            this.mnuFileDelete.Name = "mnuFileDelete";
            this.mnuFileDelete.Size = new System.Drawing.Size(172, 22);
            this.mnuFileDelete.Text = "Supprimer";
            this.mnuFileDelete.Click += new System.EventHandler(this.mnuFileDelete_Click);
            // 
            // mnuFileRecover
            // 
            this.mnuFileRecover.Name = "mnuFileRecover";
            this.mnuFileRecover.Size = new System.Drawing.Size(172, 22);
            this.mnuFileRecover.Text = "Récupérer";
            this.mnuFileRecover.Click += new System.EventHandler(this.mnuFileRecover_Click);
            // 
            // mnuFileSeparator1
            // 
            this.mnuFileSeparator1.Name = "mnuFileSeparator1";
            this.mnuFileSeparator1.Size = new System.Drawing.Size(169, 6);
            // 
            // mnuFileImport
            // 
            this.mnuFileImport.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.mnuFileImport.Name = "mnuFileImport";
            this.mnuFileImport.Size = new System.Drawing.Size(172, 22);
            this.mnuFileImport.Text = "Importer";
            this.mnuFileImport.Click += new System.EventHandler(this.mnuFileImport_Click);
            // 
            // mnuFileExport
            // 
            this.mnuFileExport.Name = "mnuFileExport";
            this.mnuFileExport.Size = new System.Drawing.Size(172, 22);
            this.mnuFileExport.Text = "Exporter";
            this.mnuFileExport.Click += new System.EventHandler(this.mnuFileExport_Click);
            // 
            // mnuFileSeparator2
            // 
            this.mnuFileSeparator2.Name = "mnuFileSeparator2";
            this.mnuFileSeparator2.Size = new System.Drawing.Size(169, 6);
            // 
            // mnuFilePrintFile
            // 
            this.mnuFilePrintFile.Name = "mnuFilePrintFile";
            this.mnuFilePrintFile.Size = new System.Drawing.Size(172, 22);
            this.mnuFilePrintFile.Text = "ImprimerFichier";
            this.mnuFilePrintFile.Click += new System.EventHandler(this.mnuFilePrintFile_Click);
            // 
            // mnuFilePrintList
            // 
            this.mnuFilePrintList.Name = "mnuFilePrintList";
            this.mnuFilePrintList.Size = new System.Drawing.Size(172, 22);
            this.mnuFilePrintList.Text = "ImprimerListe";
            this.mnuFilePrintList.Click += new System.EventHandler(this.mnuFilePrintList_Click);
            // 
            // mnuFileNCSend
            // 
            this.mnuFileNCSend.Name = "mnuFileNCSend";
            this.mnuFileNCSend.Size = new System.Drawing.Size(172, 22);
            this.mnuFileNCSend.Text = "Emettre";
            this.mnuFileNCSend.Click += new System.EventHandler(this.mnuNCSend_Click);
            // 
            // mnuFileNCReceive
            // 
            this.mnuFileNCReceive.Name = "mnuFileNCReceive";
            this.mnuFileNCReceive.Size = new System.Drawing.Size(172, 22);
            this.mnuFileNCReceive.Text = "Recevoir";
            this.mnuFileNCReceive.Click += new System.EventHandler(this.mnuNCReceive_Click);
            // 
            // mnuFileSeparator3
            // 
            this.mnuFileSeparator3.Name = "mnuFileSeparator3";
            this.mnuFileSeparator3.Size = new System.Drawing.Size(169, 6);
            // 
            // mnuFileLock
            // 
            this.mnuFileLock.Name = "mnuFileLock";
            this.mnuFileLock.Size = new System.Drawing.Size(172, 22);
            this.mnuFileLock.Text = "Vérouiller";
            this.mnuFileLock.Click += new System.EventHandler(this.mnuFileLock_Click);
            // 
            // mnuFileUnlock
            // 
            this.mnuFileUnlock.AutoSize = false;
            this.mnuFileUnlock.Name = "mnuFileUnlock";
            this.mnuFileUnlock.Size = new System.Drawing.Size(152, 22);
            this.mnuFileUnlock.Text = "Dévérouiller";
            this.mnuFileUnlock.Click += new System.EventHandler(this.mnuFileUnlock_Click);
            // 
            // mnuFileSeparator4
            // 
            this.mnuFileSeparator4.Name = "mnuFileSeparator4";
            this.mnuFileSeparator4.Size = new System.Drawing.Size(169, 6);
            // 
            // mnuFileSiteSpecific
            // 
            this.mnuFileSiteSpecific.Name = "mnuFileSiteSpecific";
            this.mnuFileSiteSpecific.Size = new System.Drawing.Size(172, 22);
            this.mnuFileSiteSpecific.Text = "Spécifique site";
            this.mnuFileSiteSpecific.Click += new System.EventHandler(this.mnuFileSiteSpecific_Click);
            // 
            // mnuFileSeparator5
            // 
            this.mnuFileSeparator5.Name = "mnuFileSeparator5";
            this.mnuFileSeparator5.Size = new System.Drawing.Size(169, 6);
            // 
            // mnuFileResetReference
            // 
            this.mnuFileResetReference.Name = "mnuFileResetReference";
            this.mnuFileResetReference.Size = new System.Drawing.Size(172, 22);
            this.mnuFileResetReference.Text = "RAZ Référence";
            this.mnuFileResetReference.Click += new System.EventHandler(this.mnuFileResetReference_Click);
            // 
            // mnuFileSeparator6
            // 
            this.mnuFileSeparator6.Name = "mnuFileSeparator6";
            this.mnuFileSeparator6.Size = new System.Drawing.Size(169, 6);
            // 
            // mnuFileRefresh
            // 
            this.mnuFileRefresh.Name = "mnuFileRefresh";
            this.mnuFileRefresh.Size = new System.Drawing.Size(172, 22);
            this.mnuFileRefresh.Text = "Rafraîchir";
            this.mnuFileRefresh.Click += new System.EventHandler(this.mnuFileRefresh_Click);
            // 
            // mnuAdmin
            // 
            this.mnuAdmin.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuEditor,
            this.mnuEditPar});
            this.mnuAdmin.Name = "mnuAdmin";
            this.mnuAdmin.Size = new System.Drawing.Size(55, 20);
            this.mnuAdmin.Text = "Admin";
            // 
            // mnuEditor
            // 
            this.mnuEditor.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.mnuEditor.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuDncnetEdit,
            this.mnuOtherEditor});
            this.mnuEditor.Name = "mnuEditor";
            this.mnuEditor.Size = new System.Drawing.Size(111, 22);
            this.mnuEditor.Text = "Editeur";
            // 
            // mnuDncnetEdit
            // 
            this.mnuDncnetEdit.CheckOnClick = true;
            this.mnuDncnetEdit.Name = "mnuDncnetEdit";
            this.mnuDncnetEdit.Size = new System.Drawing.Size(132, 22);
            this.mnuDncnetEdit.Text = "DncnetEdit";
            this.mnuDncnetEdit.Click += new System.EventHandler(this.mnuDncnetEdit_Click);
            // 
            // mnuOtherEditor
            // 
            this.mnuOtherEditor.CheckOnClick = true;
            this.mnuOtherEditor.Name = "mnuOtherEditor";
            this.mnuOtherEditor.Size = new System.Drawing.Size(132, 22);
            this.mnuOtherEditor.Text = "Autre";
            this.mnuOtherEditor.Click += new System.EventHandler(this.mnuOtherEditor_Click);
            // 
            // mnuEditPar
            // 
            this.mnuEditPar.Name = "mnuEditPar";
            this.mnuEditPar.Size = new System.Drawing.Size(111, 22);
            this.mnuEditPar.Text = "EditPar";
            this.mnuEditPar.Click += new System.EventHandler(this.mnuEditPar_Click);
            // 
            // mnuSearch
            // 
            this.mnuSearch.Name = "mnuSearch";
            this.mnuSearch.Size = new System.Drawing.Size(78, 20);
            this.mnuSearch.Text = "Rechercher";
            this.mnuSearch.Click += new System.EventHandler(this.mnuSearch_Click);
            // 
            // mnuView
            // 
            this.mnuView.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuViewSimple,
            this.mnuViewFull});
            this.mnuView.Enabled = false;
            this.mnuView.Name = "mnuView";
            this.mnuView.Size = new System.Drawing.Size(39, 20);
            this.mnuView.Text = "Vue";
            // 
            // mnuViewSimple
            // 
            this.mnuViewSimple.Checked = true;
            this.mnuViewSimple.CheckOnClick = true;
            this.mnuViewSimple.CheckState = System.Windows.Forms.CheckState.Checked;
            this.mnuViewSimple.Name = "mnuViewSimple";
            this.mnuViewSimple.Size = new System.Drawing.Size(126, 22);
            this.mnuViewSimple.Text = "Simple";
            this.mnuViewSimple.Click += new System.EventHandler(this.mnuViewMode_Click);
            // 
            // mnuViewFull
            // 
            this.mnuViewFull.CheckOnClick = true;
            this.mnuViewFull.Name = "mnuViewFull";
            this.mnuViewFull.Size = new System.Drawing.Size(126, 22);
            this.mnuViewFull.Text = "Complète";
            this.mnuViewFull.Click += new System.EventHandler(this.mnuViewMode_Click);
            // 
            // pMainTop
            // 
            this.pMainTop.Controls.Add(this.mainMenu);
            this.pMainTop.Controls.Add(this.pServerState);
            this.pMainTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pMainTop.Location = new System.Drawing.Point(0, 0);
            this.pMainTop.Name = "pMainTop";
            this.pMainTop.Size = new System.Drawing.Size(1000, 24);
            this.pMainTop.TabIndex = 6;
            // 
            // pServerState
            // 
            this.pServerState.Controls.Add(this.lServerState);
            this.pServerState.Controls.Add(this.pbServerState);
            this.pServerState.Controls.Add(this.btnRefresh);
            this.pServerState.Controls.Add(this.lLogin);
            this.pServerState.Dock = System.Windows.Forms.DockStyle.Right;
            this.pServerState.Location = new System.Drawing.Point(650, 0);
            this.pServerState.Name = "pServerState";
            this.pServerState.Size = new System.Drawing.Size(350, 24);
            this.pServerState.TabIndex = 6;
            // 
            // lServerState
            // 
            this.lServerState.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lServerState.Location = new System.Drawing.Point(252, 0);
            this.lServerState.Name = "lServerState";
            this.lServerState.Size = new System.Drawing.Size(98, 24);
            this.lServerState.TabIndex = 2;
            this.lServerState.Text = "Dncnet server";
            this.lServerState.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lServerState.Click += new System.EventHandler(this.pbServerState_Click);
            // 
            // pbServerState
            // 
            this.pbServerState.Dock = System.Windows.Forms.DockStyle.Left;
            this.pbServerState.Location = new System.Drawing.Point(228, 0);
            this.pbServerState.Name = "pbServerState";
            this.pbServerState.Size = new System.Drawing.Size(24, 24);
            this.pbServerState.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pbServerState.TabIndex = 3;
            this.pbServerState.TabStop = false;
            this.pbServerState.Click += new System.EventHandler(this.pbServerState_Click);
            // 
            // lLogin
            // 
            this.lLogin.Dock = System.Windows.Forms.DockStyle.Left;
            this.lLogin.Location = new System.Drawing.Point(0, 0);
            this.lLogin.Margin = new System.Windows.Forms.Padding(3, 0, 6, 0);
            this.lLogin.Name = "lLogin";
            this.lLogin.Size = new System.Drawing.Size(190, 24);
            this.lLogin.TabIndex = 2;
            this.lLogin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // timerServerState
            // 
            this.timerServerState.Interval = 180000;
            this.timerServerState.Tick += new System.EventHandler(this.timerServerState_Tick);
            // 
            // bgwDncnetInput
            // 
            this.bgwDncnetInput.WorkerReportsProgress = true;
            this.bgwDncnetInput.WorkerSupportsCancellation = true;
            // 
            // MainInterface
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CausesValidation = false;
            this.Controls.Add(this.splitMain);
            this.Controls.Add(this.pMainTop);
            this.Name = "MainInterface";
            this.Size = new System.Drawing.Size(1000, 670);
            this.Load += new System.EventHandler(this.MainInterface_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.MainInterface_KeyDown);
            this.pTop.ResumeLayout(false);
            this.pTop.PerformLayout();
            this.flowLayoutTop.ResumeLayout(false);
            this.flowLayoutTop.PerformLayout();
            this.pInfoDataHistoric.ResumeLayout(false);
            this.gbDouble.ResumeLayout(false);
            this.gbAnonym.ResumeLayout(false);
            this.gbError.ResumeLayout(false);
            this.pMiddle.ResumeLayout(false);
            this.splitFiles.Panel1.ResumeLayout(false);
            this.splitFiles.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitFiles)).EndInit();
            this.splitFiles.ResumeLayout(false);
            this.spcFilesIsoList.Panel1.ResumeLayout(false);
            this.spcFilesIsoList.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.spcFilesIsoList)).EndInit();
            this.spcFilesIsoList.ResumeLayout(false);
            this.cmsDirTree.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvIso)).EndInit();
            this.cmsIso.ResumeLayout(false);
            this.pFileInfo.ResumeLayout(false);
            this.pFileInfo.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.PboChangeIsoView)).EndInit();
            this.tabCFiles.ResumeLayout(false);
            this.tpIso.ResumeLayout(false);
            this.panel3.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.pFilesMsg.ResumeLayout(false);
            this.pFilesMsg.PerformLayout();
            this.tpNote.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.tpImg.ResumeLayout(false);
            this.splitImg.Panel1.ResumeLayout(false);
            this.splitImg.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitImg)).EndInit();
            this.splitImg.ResumeLayout(false);
            this.cmsImg.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pbApercu)).EndInit();
            this.tpDoc.ResumeLayout(false);
            this.cmsDoc.ResumeLayout(false);
            this.pLeft.ResumeLayout(false);
            this.pRight.ResumeLayout(false);
            this.splitMain.Panel1.ResumeLayout(false);
            this.splitMain.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitMain)).EndInit();
            this.splitMain.ResumeLayout(false);
            this.splitTop.Panel1.ResumeLayout(false);
            this.splitTop.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitTop)).EndInit();
            this.splitTop.ResumeLayout(false);
            this.mainMenu.ResumeLayout(false);
            this.mainMenu.PerformLayout();
            this.pMainTop.ResumeLayout(false);
            this.pMainTop.PerformLayout();
            this.pServerState.ResumeLayout(false);
            this.pServerState.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbServerState)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
