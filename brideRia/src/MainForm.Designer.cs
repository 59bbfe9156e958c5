using System.Collections.Generic;
using System.Windows.Forms;
using syreTix;

namespace brideRia
{
    partial class MainForm
    {
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        
        private StatusStrip mainStatusStrip;
        private MenuStrip mainMenuStrip;
        private SplitContainer scVertical;
        private SplitContainer scHorizontalG;
        private ToolStripMenuItem quitterToolStripMenuItem;
        private ToolStripMenuItem mDisplayAteliers;
        private ToolStripMenuItem mMoveMach;
        private ToolStripMenuItem configurerToolStripMenuItem;
        private ToolStripMenuItem cheminsToolStripMenuItem;
        private ToolStripMenuItem adresseLocaleToolStripMenuItem;
        private ToolStripMenuItem planMobileToolStripMenuItem;
        private ToolStripMenuItem fichierLogToolStripMenuItem;
        private ToolStripMenuItem tsmiFichier;
        private ToolStripMenuItem tsmiQuitter;
        private ToolStripMenuItem tsmiView;
        private ToolStripMenuItem tsmiAdmin;
        private ToolStripMenuItem tsmiConfig;
        private ToolStripMenuItem tsmiLocalAdr;
        private ToolStripMenuItem configurerToolStripMenuItem1;
        private TabPage tpStandard;
        private TabPage tpGroupes;
        private TabPage tpPots;
        private TabPage tpPerso;
        private Panel pPlugins;
        private TabControl tabCPlugins;
        private PictureBox pictureBox1;
        private ImageList ilImagesTreeView;
        private TabControl tabCTrees;
        private ToolStripMenuItem mnuLang;
        private ToolStripMenuItem mnuFr;
        private ToolStripMenuItem mnuEn;
        private ToolStripMenuItem mnuDe;
        private ToolStripMenuItem mnuIt;
        private Label lDescrMachine;
        private ImageList imgLPlugins;
        private IcamTreeView tvStandard;
        private IcamTreeView tvGroupes;
        private IcamTreeView tvPotsCommuns;
        private IcamTreeView tvPerso;
        private ToolStripMenuItem tsmiLogFiles;
        private ToolStripMenuItem mnuHelp;
        private ToolStripMenuItem mnuAbout;
        private ImageList imgLServerState;
        private TabPage tpTEM;
        private IcamTreeView tvTEM;
        private TreeViewContextMenu tvContextMenu;
        private ToolStripMenuItem toolStripMenuItemOpenAll;
        private ToolStripMenuItem toolStripMenuItemCloseAll;
        private ToolStripMenuItem mAfficherTousLesGroupes;
        private ToolStripSeparator mnuAdminSeparator1;
        private ToolStripMenuItem mnuMdenetHw;
        private ToolStripMenuItem mnuMdenetHwPing;
        private ToolStripMenuItem mnuMdenetHwSetup;
        private ToolStripMenuItem mnuMdenetHwReset;
        private ToolStripSeparator mnuAdminSeparator2;
        private ToolStripMenuItem mnuBoxInvent;
        private ToolStripMenuItem mnuDncnetHw;
        private ToolStripMenuItem mnuDncnetHwPing;
        private ToolStripMenuItem mnuDncnetHwSetup;
        private ToolStripMenuItem mnuDncnetHwReset;
        private ToolStripSeparator mnuDncnetHwSeparator1;
        private ToolStripMenuItem mnuDncnetHwMonitor;
        private ToolStripMenuItem mnuNet1Restart;
        private ToolStripMenuItem mnuDncServerRestart;
        private ToolStripMenuItem mnuMdenetHwRemote;
        private ToolStripMenuItem toolStripMenuItemSelectMachine;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripMenuItem mnuMdenetHwRemoteF;
        private ToolStripSeparator mnuMdenetHwSeparator1;
        private System.ComponentModel.BackgroundWorker bgwInputFile;

        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        /// <param name="disposing">true si les ressources managées doivent être supprimées ; sinon, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Code généré par le Concepteur Windows Form

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
            this.mainStatusStrip = new System.Windows.Forms.StatusStrip();
            this.mainMenuStrip = new System.Windows.Forms.MenuStrip();
            this.tsmiFichier = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiLogFiles = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiQuitter = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiView = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemOpenAll = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemCloseAll = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.toolStripMenuItemSelectMachine = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiAdmin = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiConfig = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiLocalAdr = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuLang = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuFr = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuEn = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDe = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuIt = new System.Windows.Forms.ToolStripMenuItem();
            this.mAfficherTousLesGroupes = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuAdminSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuDncnetHw = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDncnetHwPing = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDncnetHwSetup = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDncnetHwReset = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDncnetHwSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuDncnetHwMonitor = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuMdenetHw = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuMdenetHwPing = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuMdenetHwSetup = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuMdenetHwReset = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuMdenetHwSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuMdenetHwRemote = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuMdenetHwRemoteF = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuAdminSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuBoxInvent = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuNet1Restart = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDncServerRestart = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuHelp = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuAbout = new System.Windows.Forms.ToolStripMenuItem();
            this.scVertical = new System.Windows.Forms.SplitContainer();
            this.scHorizontalG = new System.Windows.Forms.SplitContainer();
            this.tabCTrees = new System.Windows.Forms.TabControl();
            this.tpStandard = new System.Windows.Forms.TabPage();
            this.tvStandard = new IcamTreeView();
            this.ilImagesTreeView = new System.Windows.Forms.ImageList(this.components);
            this.tpGroupes = new System.Windows.Forms.TabPage();
            this.tvGroupes = new IcamTreeView();
            this.tpPots = new System.Windows.Forms.TabPage();
            this.tvPotsCommuns = new IcamTreeView();
            this.tpPerso = new System.Windows.Forms.TabPage();
            this.tvPerso = new IcamTreeView();
            this.tpTEM = new System.Windows.Forms.TabPage();
            this.tvTEM = new IcamTreeView();
            this.lDescrMachine = new System.Windows.Forms.Label();
            this.pPlugins = new System.Windows.Forms.Panel();
            this.tabCPlugins = new System.Windows.Forms.TabControl();
            this.imgLPlugins = new System.Windows.Forms.ImageList(this.components);
            this.quitterToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.mDisplayAteliers = new System.Windows.Forms.ToolStripMenuItem();
            this.mMoveMach = new System.Windows.Forms.ToolStripMenuItem();
            this.configurerToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cheminsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.adresseLocaleToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.planMobileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.fichierLogToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.configurerToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.imgLServerState = new System.Windows.Forms.ImageList(this.components);
            this.tvContextMenu = new TreeViewContextMenu();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.bgwInputFile = new System.ComponentModel.BackgroundWorker();
            this.mainMenuStrip.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.scVertical)).BeginInit();
            this.scVertical.Panel1.SuspendLayout();
            this.scVertical.Panel2.SuspendLayout();
            this.scVertical.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.scHorizontalG)).BeginInit();
            this.scHorizontalG.Panel1.SuspendLayout();
            this.scHorizontalG.Panel2.SuspendLayout();
            this.scHorizontalG.SuspendLayout();
            this.tabCTrees.SuspendLayout();
            this.tpStandard.SuspendLayout();
            this.tpGroupes.SuspendLayout();
            this.tpPots.SuspendLayout();
            this.tpPerso.SuspendLayout();
            this.tpTEM.SuspendLayout();
            this.pPlugins.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // mainStatusStrip
            // 
            this.mainStatusStrip.Location = new System.Drawing.Point(0, 601);
            this.mainStatusStrip.Name = "mainStatusStrip";
            this.mainStatusStrip.Size = new System.Drawing.Size(988, 22);
            this.mainStatusStrip.TabIndex = 0;
            this.mainStatusStrip.Text = "statusStrip1";
            // 
            // mainMenuStrip
            // 
            this.mainMenuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiFichier,
            this.tsmiView,
            this.tsmiAdmin,
            this.mnuHelp});
            this.mainMenuStrip.Location = new System.Drawing.Point(0, 0);
            this.mainMenuStrip.Name = "mainMenuStrip";
            this.mainMenuStrip.Size = new System.Drawing.Size(988, 24);
            this.mainMenuStrip.TabIndex = 11;
            this.mainMenuStrip.Text = "menuStrip1";
            // 
            // tsmiFichier
            // 
            this.tsmiFichier.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiLogFiles,
            this.tsmiQuitter});
            this.tsmiFichier.Name = "tsmiFichier";
            this.tsmiFichier.Size = new System.Drawing.Size(54, 20);
            this.tsmiFichier.Text = "Fichier";
            // 
            // tsmiLogFiles
            // 
            this.tsmiLogFiles.Name = "tsmiLogFiles";
            this.tsmiLogFiles.Size = new System.Drawing.Size(134, 22);
            this.tsmiLogFiles.Text = "Fichiers log";
            this.tsmiLogFiles.Click += new System.EventHandler(this.tsmiLogFiles_Click);
            // 
            // tsmiQuitter
            // 
            this.tsmiQuitter.Name = "tsmiQuitter";
            this.tsmiQuitter.Size = new System.Drawing.Size(134, 22);
            this.tsmiQuitter.Text = "Quitter";
            this.tsmiQuitter.Click += new System.EventHandler(this.tsmiQuitter_Click);
            // 
            // tsmiView
            // 
            this.tsmiView.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMenuItemOpenAll,
            this.toolStripMenuItemCloseAll,
            this.toolStripSeparator1,
            this.toolStripMenuItemSelectMachine});
            this.tsmiView.Name = "tsmiView";
            this.tsmiView.Size = new System.Drawing.Size(39, 20);
            this.tsmiView.Text = "Vue";
            // 
            // toolStripMenuItemOpenAll
            // 
            this.toolStripMenuItemOpenAll.Name = "toolStripMenuItemOpenAll";
            this.toolStripMenuItemOpenAll.Size = new System.Drawing.Size(151, 22);
            this.toolStripMenuItemOpenAll.Text = "+++";
            this.toolStripMenuItemOpenAll.Click += new System.EventHandler(this.toolStripMenuItemOpenAll_Click);
            // 
            // toolStripMenuItemCloseAll
            // 
            this.toolStripMenuItemCloseAll.Name = "toolStripMenuItemCloseAll";
            this.toolStripMenuItemCloseAll.Size = new System.Drawing.Size(151, 22);
            this.toolStripMenuItemCloseAll.Text = "- - -";
            this.toolStripMenuItemCloseAll.Click += new System.EventHandler(this.toolStripMenuItemCloseAll_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(148, 6);
            // 
            // toolStripMenuItemSelectMachine
            // 
            this.toolStripMenuItemSelectMachine.Name = "toolStripMenuItemSelectMachine";
            this.toolStripMenuItemSelectMachine.Size = new System.Drawing.Size(151, 22);
            this.toolStripMenuItemSelectMachine.Text = "SelectMachine";
            this.toolStripMenuItemSelectMachine.Click += new System.EventHandler(this.toolStripMenuItemSelectMachine_Click);
            // 
            // tsmiAdmin
            // 
            this.tsmiAdmin.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiConfig,
            this.mAfficherTousLesGroupes,
            this.mnuAdminSeparator1,
            this.mnuDncnetHw,
            this.mnuMdenetHw,
            this.mnuAdminSeparator2,
            this.mnuBoxInvent,
            this.mnuNet1Restart,
            this.mnuDncServerRestart});
            this.tsmiAdmin.Name = "tsmiAdmin";
            this.tsmiAdmin.Size = new System.Drawing.Size(55, 20);
            this.tsmiAdmin.Text = "Admin";
            this.tsmiAdmin.DropDownOpened += new System.EventHandler(this.tsmiAdmin_DropDownOpened);
            // 
            // tsmiConfig
            // 
            this.tsmiConfig.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiLocalAdr,
            this.mnuLang});
            this.tsmiConfig.Name = "tsmiConfig";
            this.tsmiConfig.Size = new System.Drawing.Size(205, 22);
            this.tsmiConfig.Text = "Configurer";
            // 
            // tsmiLocalAdr
            // 
            this.tsmiLocalAdr.Name = "tsmiLocalAdr";
            this.tsmiLocalAdr.Size = new System.Drawing.Size(149, 22);
            this.tsmiLocalAdr.Text = "Adresse locale";
            this.tsmiLocalAdr.Click += new System.EventHandler(this.tsmiLocalAdr_Click);
            // 
            // mnuLang
            // 
            this.mnuLang.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuFr,
            this.mnuEn,
            this.mnuDe,
            this.mnuIt});
            this.mnuLang.Name = "mnuLang";
            this.mnuLang.Size = new System.Drawing.Size(149, 22);
            this.mnuLang.Text = "Langue";
            // 
            // mnuFr
            // 
            this.mnuFr.Name = "mnuFr";
            this.mnuFr.Size = new System.Drawing.Size(117, 22);
            this.mnuFr.Text = "Français";
            this.mnuFr.Click += new System.EventHandler(this.mnuLangue_Click);
            // 
            // mnuEn
            // 
            this.mnuEn.Name = "mnuEn";
            this.mnuEn.Size = new System.Drawing.Size(117, 22);
            this.mnuEn.Text = "English";
            this.mnuEn.Click += new System.EventHandler(this.mnuLangue_Click);
            // 
            // mnuDe
            // 
            this.mnuDe.Name = "mnuDe";
            this.mnuDe.Size = new System.Drawing.Size(117, 22);
            this.mnuDe.Text = "Deutsch";
            this.mnuDe.Click += new System.EventHandler(this.mnuLangue_Click);
            // 
            // mnuIt
            // 
            this.mnuIt.Name = "mnuIt";
            this.mnuIt.Size = new System.Drawing.Size(117, 22);
            this.mnuIt.Text = "Italiano";
            this.mnuIt.Click += new System.EventHandler(this.mnuLangue_Click);
            // 
            // mAfficherTousLesGroupes
            // 
            this.mAfficherTousLesGroupes.CheckOnClick = true;
            this.mAfficherTousLesGroupes.Name = "mAfficherTousLesGroupes";
            this.mAfficherTousLesGroupes.Size = new System.Drawing.Size(205, 22);
            this.mAfficherTousLesGroupes.Text = "Afficher tous les groupes";
            this.mAfficherTousLesGroupes.Click += new System.EventHandler(this.mAfficherTousLesGroupes_Click);
            // 
            // mnuAdminSeparator1
            // 
            this.mnuAdminSeparator1.Name = "mnuAdminSeparator1";
            this.mnuAdminSeparator1.Size = new System.Drawing.Size(202, 6);
            // 
            // mnuDncnetHw
            // 
            this.mnuDncnetHw.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuDncnetHwPing,
            this.mnuDncnetHwSetup,
            this.mnuDncnetHwReset,
            this.mnuDncnetHwSeparator1,
            this.mnuDncnetHwMonitor});
            this.mnuDncnetHw.Name = "mnuDncnetHw";
            this.mnuDncnetHw.Size = new System.Drawing.Size(205, 22);
            this.mnuDncnetHw.Text = "DncNet HW";
            // 
            // mnuDncnetHwPing
            // 
            this.mnuDncnetHwPing.Name = "mnuDncnetHwPing";
            this.mnuDncnetHwPing.Size = new System.Drawing.Size(117, 22);
            this.mnuDncnetHwPing.Text = "Ping";
            this.mnuDncnetHwPing.Click += new System.EventHandler(this.mnuDncnetHwPing_Click);
            // 
            // mnuDncnetHwSetup
            // 
            this.mnuDncnetHwSetup.Name = "mnuDncnetHwSetup";
            this.mnuDncnetHwSetup.Size = new System.Drawing.Size(117, 22);
            this.mnuDncnetHwSetup.Text = "Setup";
            this.mnuDncnetHwSetup.Click += new System.EventHandler(this.mnuDncnetHwSetup_Click);
            // 
            // mnuDncnetHwReset
            // 
            this.mnuDncnetHwReset.Name = "mnuDncnetHwReset";
            this.mnuDncnetHwReset.Size = new System.Drawing.Size(117, 22);
            this.mnuDncnetHwReset.Text = "Reset";
            this.mnuDncnetHwReset.Click += new System.EventHandler(this.mnuDncnetHwReset_Click);
            // 
            // mnuDncnetHwSeparator1
            // 
            this.mnuDncnetHwSeparator1.Name = "mnuDncnetHwSeparator1";
            this.mnuDncnetHwSeparator1.Size = new System.Drawing.Size(114, 6);
            // 
            // mnuDncnetHwMonitor
            // 
            this.mnuDncnetHwMonitor.Name = "mnuDncnetHwMonitor";
            this.mnuDncnetHwMonitor.Size = new System.Drawing.Size(117, 22);
            this.mnuDncnetHwMonitor.Text = "Monitor";
            this.mnuDncnetHwMonitor.Click += new System.EventHandler(this.mnuDncnetHwMonitor_Click);
            // 
            // mnuMdenetHw
            // 
            this.mnuMdenetHw.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuMdenetHwPing,
            this.mnuMdenetHwSetup,
            this.mnuMdenetHwReset,
            this.mnuMdenetHwSeparator1,
            this.mnuMdenetHwRemote,
            this.mnuMdenetHwRemoteF});
            this.mnuMdenetHw.Name = "mnuMdenetHw";
            this.mnuMdenetHw.Size = new System.Drawing.Size(205, 22);
            this.mnuMdenetHw.Text = "MdeNet HW";
            // 
            // mnuMdenetHwPing
            // 
            this.mnuMdenetHwPing.Name = "mnuMdenetHwPing";
            this.mnuMdenetHwPing.Size = new System.Drawing.Size(125, 22);
            this.mnuMdenetHwPing.Text = "Ping";
            this.mnuMdenetHwPing.Click += new System.EventHandler(this.mnuMdenetHwPing_Click);
            // 
            // mnuMdenetHwSetup
            // 
            this.mnuMdenetHwSetup.Name = "mnuMdenetHwSetup";
            this.mnuMdenetHwSetup.Size = new System.Drawing.Size(125, 22);
            this.mnuMdenetHwSetup.Text = "Setup";
            this.mnuMdenetHwSetup.Click += new System.EventHandler(this.mnuMdenetHwSetup_Click);
            // 
            // mnuMdenetHwReset
            // 
            this.mnuMdenetHwReset.Name = "mnuMdenetHwReset";
            this.mnuMdenetHwReset.Size = new System.Drawing.Size(125, 22);
            this.mnuMdenetHwReset.Text = "Reset";
            this.mnuMdenetHwReset.Click += new System.EventHandler(this.mnuMdenetHwReset_Click);
            // 
            // mnuMdenetHwSeparator1
            // 
            this.mnuMdenetHwSeparator1.Name = "mnuMdenetHwSeparator1";
            this.mnuMdenetHwSeparator1.Size = new System.Drawing.Size(122, 6);
            // 
            // mnuMdenetHwRemote
            // 
            this.mnuMdenetHwRemote.Name = "mnuMdenetHwRemote";
            this.mnuMdenetHwRemote.Size = new System.Drawing.Size(125, 22);
            this.mnuMdenetHwRemote.Text = "Remote V";
            this.mnuMdenetHwRemote.Click += new System.EventHandler(this.mnuMdenetHwRemote_Click);
            // 
            // mnuMdenetHwRemoteF
            // 
            this.mnuMdenetHwRemoteF.Name = "mnuMdenetHwRemoteF";
            this.mnuMdenetHwRemoteF.Size = new System.Drawing.Size(125, 22);
            this.mnuMdenetHwRemoteF.Text = "Remote F";
            this.mnuMdenetHwRemoteF.Click += new System.EventHandler(this.mnuMdenetHwRemoteF_Click);
            // 
            // mnuAdminSeparator2
            // 
            this.mnuAdminSeparator2.Name = "mnuAdminSeparator2";
            this.mnuAdminSeparator2.Size = new System.Drawing.Size(202, 6);
            // 
            // mnuBoxInvent
            // 
            this.mnuBoxInvent.Name = "mnuBoxInvent";
            this.mnuBoxInvent.Size = new System.Drawing.Size(205, 22);
            this.mnuBoxInvent.Text = "Box Invent";
            this.mnuBoxInvent.Click += new System.EventHandler(this.mnuBoxInvent_Click);
            // 
            // mnuNet1Restart
            // 
            this.mnuNet1Restart.Name = "mnuNet1Restart";
            this.mnuNet1Restart.Size = new System.Drawing.Size(205, 22);
            this.mnuNet1Restart.Text = "NET1 Restart";
            this.mnuNet1Restart.Click += new System.EventHandler(this.mnuNet1Restart_Click);
            // 
            // mnuDncServerRestart
            // 
            this.mnuDncServerRestart.Name = "mnuDncServerRestart";
            this.mnuDncServerRestart.Size = new System.Drawing.Size(205, 22);
            this.mnuDncServerRestart.Text = "DncServer Restart";
            this.mnuDncServerRestart.Click += new System.EventHandler(this.mnuDncServerRestart_Click);
            // 
            // mnuHelp
            // 
            this.mnuHelp.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuAbout});
            this.mnuHelp.Name = "mnuHelp";
            this.mnuHelp.Size = new System.Drawing.Size(24, 20);
            this.mnuHelp.Text = "?";
            // 
            // mnuAbout
            // 
            this.mnuAbout.Name = "mnuAbout";
            this.mnuAbout.Size = new System.Drawing.Size(107, 22);
            this.mnuAbout.Text = "About";
            this.mnuAbout.Click += new System.EventHandler(this.mnuAbout_Click);
            // 
            // scVertical
            // 
            this.scVertical.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.scVertical.Dock = System.Windows.Forms.DockStyle.Fill;
            this.scVertical.Location = new System.Drawing.Point(0, 24);
            this.scVertical.Name = "scVertical";
            // 
            // scVertical.Panel1
            // 
            this.scVertical.Panel1.Controls.Add(this.scHorizontalG);
            // 
            // scVertical.Panel2
            // 
            this.scVertical.Panel2.Controls.Add(this.pPlugins);
            this.scVertical.Size = new System.Drawing.Size(988, 577);
            this.scVertical.SplitterDistance = 369;
            this.scVertical.SplitterWidth = 7;
            this.scVertical.TabIndex = 1;
            // 
            // scHorizontalG
            // 
            this.scHorizontalG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.scHorizontalG.Dock = System.Windows.Forms.DockStyle.Fill;
            this.scHorizontalG.Location = new System.Drawing.Point(0, 0);
            this.scHorizontalG.Name = "scHorizontalG";
            this.scHorizontalG.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // scHorizontalG.Panel1
            // 
            this.scHorizontalG.Panel1.Controls.Add(this.tabCTrees);
            // 
            // scHorizontalG.Panel2
            // 
            this.scHorizontalG.Panel2.Controls.Add(this.lDescrMachine);
            this.scHorizontalG.Size = new System.Drawing.Size(369, 577);
            this.scHorizontalG.SplitterDistance = 504;
            this.scHorizontalG.SplitterWidth = 7;
            this.scHorizontalG.TabIndex = 0;
            // 
            // tabCTrees
            // 
            this.tabCTrees.Controls.Add(this.tpStandard);
            this.tabCTrees.Controls.Add(this.tpGroupes);
            this.tabCTrees.Controls.Add(this.tpPots);
            this.tabCTrees.Controls.Add(this.tpPerso);
            this.tabCTrees.Controls.Add(this.tpTEM);
            this.tabCTrees.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabCTrees.ImageList = this.ilImagesTreeView;
            this.tabCTrees.Location = new System.Drawing.Point(0, 0);
            this.tabCTrees.Name = "tabCTrees";
            this.tabCTrees.SelectedIndex = 0;
            this.tabCTrees.Size = new System.Drawing.Size(365, 500);
            this.tabCTrees.TabIndex = 0;
            this.tabCTrees.Tag = "";
            this.tabCTrees.Selected += new System.Windows.Forms.TabControlEventHandler(this.tabCTrees_Selected);
            // 
            // tpStandard
            // 
            this.tpStandard.BackColor = System.Drawing.Color.Transparent;
            this.tpStandard.Controls.Add(this.tvStandard);
            this.tpStandard.ImageIndex = 7;
            this.tpStandard.Location = new System.Drawing.Point(4, 23);
            this.tpStandard.Name = "tpStandard";
            this.tpStandard.Padding = new System.Windows.Forms.Padding(3);
            this.tpStandard.Size = new System.Drawing.Size(357, 473);
            this.tpStandard.TabIndex = 0;
            this.tpStandard.Text = "Standard";
            this.tpStandard.UseVisualStyleBackColor = true;
            // 
            // tvStandard
            // 
            this.tvStandard.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tvStandard.HideSelection = false;
            this.tvStandard.ImageIndex = 7;
            this.tvStandard.ImageList = this.ilImagesTreeView;
            this.tvStandard.Location = new System.Drawing.Point(3, 3);
            this.tvStandard.Name = "tvStandard";
            this.tvStandard.SelectedImageIndex = 0;
            this.tvStandard.Size = new System.Drawing.Size(351, 467);
            this.tvStandard.TabIndex = 0;
            this.tvStandard.ViewType = syreTix.DisplayType.Standard;
            this.tvStandard.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.tv_AfterSelect);
            this.tvStandard.KeyDown += new System.Windows.Forms.KeyEventHandler(this.tvStandard_KeyDown);
            this.tvStandard.MouseDown += new System.Windows.Forms.MouseEventHandler(this.tv_MouseDown);
            this.tvStandard.MouseUp += new System.Windows.Forms.MouseEventHandler(this.tv_MouseUp);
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
            // tpGroupes
            // 
            this.tpGroupes.BackColor = System.Drawing.Color.Transparent;
            this.tpGroupes.Controls.Add(this.tvGroupes);
            this.tpGroupes.ImageIndex = 5;
            this.tpGroupes.Location = new System.Drawing.Point(4, 23);
            this.tpGroupes.Name = "tpGroupes";
            this.tpGroupes.Padding = new System.Windows.Forms.Padding(3);
            this.tpGroupes.Size = new System.Drawing.Size(357, 473);
            this.tpGroupes.TabIndex = 1;
            this.tpGroupes.Text = "Groupes";
            this.tpGroupes.UseVisualStyleBackColor = true;
            // 
            // tvGroupes
            // 
            this.tvGroupes.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tvGroupes.HideSelection = false;
            this.tvGroupes.ImageIndex = 0;
            this.tvGroupes.ImageList = this.ilImagesTreeView;
            this.tvGroupes.Location = new System.Drawing.Point(3, 3);
            this.tvGroupes.Name = "tvGroupes";
            this.tvGroupes.SelectedImageIndex = 0;
            this.tvGroupes.Size = new System.Drawing.Size(351, 467);
            this.tvGroupes.TabIndex = 0;
            this.tvGroupes.ViewType = syreTix.DisplayType.Groupes;
            this.tvGroupes.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.tv_AfterSelect);
            this.tvGroupes.MouseDown += new System.Windows.Forms.MouseEventHandler(this.tv_MouseDown);
            this.tvGroupes.MouseUp += new System.Windows.Forms.MouseEventHandler(this.tv_MouseUp);
            // 
            // tpPots
            // 
            this.tpPots.BackColor = System.Drawing.Color.Transparent;
            this.tpPots.Controls.Add(this.tvPotsCommuns);
            this.tpPots.ImageIndex = 6;
            this.tpPots.Location = new System.Drawing.Point(4, 23);
            this.tpPots.Name = "tpPots";
            this.tpPots.Padding = new System.Windows.Forms.Padding(3);
            this.tpPots.Size = new System.Drawing.Size(357, 473);
            this.tpPots.TabIndex = 2;
            this.tpPots.Text = "Pots communs";
            this.tpPots.UseVisualStyleBackColor = true;
            // 
            // tvPotsCommuns
            // 
            this.tvPotsCommuns.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tvPotsCommuns.HideSelection = false;
            this.tvPotsCommuns.ImageIndex = 0;
            this.tvPotsCommuns.ImageList = this.ilImagesTreeView;
            this.tvPotsCommuns.Location = new System.Drawing.Point(3, 3);
            this.tvPotsCommuns.Name = "tvPotsCommuns";
            this.tvPotsCommuns.SelectedImageIndex = 0;
            this.tvPotsCommuns.Size = new System.Drawing.Size(351, 467);
            this.tvPotsCommuns.TabIndex = 0;
            this.tvPotsCommuns.ViewType = syreTix.DisplayType.Pots;
            this.tvPotsCommuns.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.tv_AfterSelect);
            this.tvPotsCommuns.MouseDown += new System.Windows.Forms.MouseEventHandler(this.tv_MouseDown);
            this.tvPotsCommuns.MouseUp += new System.Windows.Forms.MouseEventHandler(this.tv_MouseUp);
            // 
            // tpPerso
            // 
            this.tpPerso.BackColor = System.Drawing.Color.Transparent;
            this.tpPerso.Controls.Add(this.tvPerso);
            this.tpPerso.ImageIndex = 8;
            this.tpPerso.Location = new System.Drawing.Point(4, 23);
            this.tpPerso.Name = "tpPerso";
            this.tpPerso.Padding = new System.Windows.Forms.Padding(3);
            this.tpPerso.Size = new System.Drawing.Size(357, 473);
            this.tpPerso.TabIndex = 3;
            this.tpPerso.Text = "Personnalisé";
            this.tpPerso.UseVisualStyleBackColor = true;
            // 
            // tvPerso
            // 
            this.tvPerso.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tvPerso.HideSelection = false;
            this.tvPerso.ImageIndex = 0;
            this.tvPerso.ImageList = this.ilImagesTreeView;
            this.tvPerso.Location = new System.Drawing.Point(3, 3);
            this.tvPerso.Name = "tvPerso";
            this.tvPerso.SelectedImageIndex = 0;
            this.tvPerso.Size = new System.Drawing.Size(351, 467);
            this.tvPerso.TabIndex = 0;
            this.tvPerso.ViewType = syreTix.DisplayType.Perso;
            this.tvPerso.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.tv_AfterSelect);
            this.tvPerso.MouseDown += new System.Windows.Forms.MouseEventHandler(this.tv_MouseDown);
            this.tvPerso.MouseUp += new System.Windows.Forms.MouseEventHandler(this.tv_MouseUp);
            // 
            // tpTEM
            // 
            this.tpTEM.Controls.Add(this.tvTEM);
            this.tpTEM.ImageIndex = 9;
            this.tpTEM.Location = new System.Drawing.Point(4, 23);
            this.tpTEM.Name = "tpTEM";
            this.tpTEM.Size = new System.Drawing.Size(357, 473);
            this.tpTEM.TabIndex = 4;
            this.tpTEM.Text = "TEM";
            this.tpTEM.UseVisualStyleBackColor = true;
            // 
            // tvTEM
            // 
            this.tvTEM.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tvTEM.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.tvTEM.HideSelection = false;
            this.tvTEM.ItemHeight = 16;
            this.tvTEM.Location = new System.Drawing.Point(0, 0);
            this.tvTEM.Name = "tvTEM";
            this.tvTEM.Size = new System.Drawing.Size(357, 473);
            this.tvTEM.TabIndex = 0;
            this.tvTEM.ViewType = syreTix.DisplayType.Tem;
            this.tvTEM.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.tv_AfterSelect);
            this.tvTEM.MouseDown += new System.Windows.Forms.MouseEventHandler(this.tv_MouseDown);
            this.tvTEM.MouseUp += new System.Windows.Forms.MouseEventHandler(this.tv_MouseUp);
            // 
            // lDescrMachine
            // 
            this.lDescrMachine.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lDescrMachine.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lDescrMachine.Location = new System.Drawing.Point(0, 0);
            this.lDescrMachine.Name = "lDescrMachine";
            this.lDescrMachine.Size = new System.Drawing.Size(365, 62);
            this.lDescrMachine.TabIndex = 0;
            this.lDescrMachine.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pPlugins
            // 
            this.pPlugins.AutoScroll = true;
            this.pPlugins.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.pPlugins.Controls.Add(this.tabCPlugins);
            this.pPlugins.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pPlugins.Location = new System.Drawing.Point(0, 0);
            this.pPlugins.Name = "pPlugins";
            this.pPlugins.Size = new System.Drawing.Size(608, 573);
            this.pPlugins.TabIndex = 4;
            // 
            // tabCPlugins
            // 
            this.tabCPlugins.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabCPlugins.ImageList = this.imgLPlugins;
            this.tabCPlugins.Location = new System.Drawing.Point(0, 0);
            this.tabCPlugins.Name = "tabCPlugins";
            this.tabCPlugins.SelectedIndex = 0;
            this.tabCPlugins.Size = new System.Drawing.Size(604, 569);
            this.tabCPlugins.TabIndex = 0;
            this.tabCPlugins.Selected += new System.Windows.Forms.TabControlEventHandler(this.tabCPlugins_Selected);
            // 
            // imgLPlugins
            // 
            this.imgLPlugins.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.imgLPlugins.ImageSize = new System.Drawing.Size(16, 16);
            this.imgLPlugins.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // quitterToolStripMenuItem
            // 
            this.quitterToolStripMenuItem.Name = "quitterToolStripMenuItem";
            this.quitterToolStripMenuItem.Size = new System.Drawing.Size(119, 22);
            this.quitterToolStripMenuItem.Text = "Quitter";
            // 
            // mDisplayAteliers
            // 
            this.mDisplayAteliers.Name = "mDisplayAteliers";
            this.mDisplayAteliers.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.M)));
            this.mDisplayAteliers.Size = new System.Drawing.Size(220, 22);
            this.mDisplayAteliers.Text = "Masquer les ateliers";
            // 
            // mMoveMach
            // 
            this.mMoveMach.Name = "mMoveMach";
            this.mMoveMach.Size = new System.Drawing.Size(174, 22);
            this.mMoveMach.Text = "Déplacer machines";
            // 
            // configurerToolStripMenuItem
            // 
            this.configurerToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.cheminsToolStripMenuItem,
            this.adresseLocaleToolStripMenuItem});
            this.configurerToolStripMenuItem.Name = "configurerToolStripMenuItem";
            this.configurerToolStripMenuItem.Size = new System.Drawing.Size(174, 22);
            this.configurerToolStripMenuItem.Text = "Configurer";
            // 
            // cheminsToolStripMenuItem
            // 
            this.cheminsToolStripMenuItem.Name = "cheminsToolStripMenuItem";
            this.cheminsToolStripMenuItem.Size = new System.Drawing.Size(149, 22);
            this.cheminsToolStripMenuItem.Text = "Chemins";
            // 
            // adresseLocaleToolStripMenuItem
            // 
            this.adresseLocaleToolStripMenuItem.Name = "adresseLocaleToolStripMenuItem";
            this.adresseLocaleToolStripMenuItem.Size = new System.Drawing.Size(149, 22);
            this.adresseLocaleToolStripMenuItem.Text = "Adresse locale";
            // 
            // planMobileToolStripMenuItem
            // 
            this.planMobileToolStripMenuItem.CheckOnClick = true;
            this.planMobileToolStripMenuItem.Name = "planMobileToolStripMenuItem";
            this.planMobileToolStripMenuItem.Size = new System.Drawing.Size(174, 22);
            this.planMobileToolStripMenuItem.Text = "Plan mobile";
            // 
            // fichierLogToolStripMenuItem
            // 
            this.fichierLogToolStripMenuItem.Name = "fichierLogToolStripMenuItem";
            this.fichierLogToolStripMenuItem.Size = new System.Drawing.Size(174, 22);
            this.fichierLogToolStripMenuItem.Text = "Fichier log";
            // 
            // configurerToolStripMenuItem1
            // 
            this.configurerToolStripMenuItem1.Name = "configurerToolStripMenuItem1";
            this.configurerToolStripMenuItem1.Size = new System.Drawing.Size(136, 22);
            this.configurerToolStripMenuItem1.Text = "Configurer";
            // 
            // imgLServerState
            // 
            this.imgLServerState.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgLServerState.ImageStream")));
            this.imgLServerState.TransparentColor = System.Drawing.Color.Transparent;
            this.imgLServerState.Images.SetKeyName(0, "no.png");
            this.imgLServerState.Images.SetKeyName(1, "ok.png");
            // 
            // tvContextMenu
            // 
            this.tvContextMenu.Name = "treeViewContextMenu1";
            this.tvContextMenu.Size = new System.Drawing.Size(61, 4);
            // 
            // pictureBox1
            // 
            this.pictureBox1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBox1.Image = global::brideRia.Properties.Resources.iCAMNet;
            this.pictureBox1.Location = new System.Drawing.Point(868, 0);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(120, 24);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox1.TabIndex = 21;
            this.pictureBox1.TabStop = false;
            // 
            // MainForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(988, 623);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.scVertical);
            this.Controls.Add(this.mainStatusStrip);
            this.Controls.Add(this.mainMenuStrip);
            this.DoubleBuffered = true;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MainMenuStrip = this.mainMenuStrip;
            this.MinimumSize = new System.Drawing.Size(999, 649);
            this.Name = "MainForm";
            this.Text = "iCAMNet";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.MainForm_FormClosing);
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.MainForm_FormClosed);
            this.Load += new System.EventHandler(this.MainForm_Load);
            this.mainMenuStrip.ResumeLayout(false);
            this.mainMenuStrip.PerformLayout();
            this.scVertical.Panel1.ResumeLayout(false);
            this.scVertical.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.scVertical)).EndInit();
            this.scVertical.ResumeLayout(false);
            this.scHorizontalG.Panel1.ResumeLayout(false);
            this.scHorizontalG.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.scHorizontalG)).EndInit();
            this.scHorizontalG.ResumeLayout(false);
            this.tabCTrees.ResumeLayout(false);
            this.tpStandard.ResumeLayout(false);
            this.tpGroupes.ResumeLayout(false);
            this.tpPots.ResumeLayout(false);
            this.tpPerso.ResumeLayout(false);
            this.tpTEM.ResumeLayout(false);
            this.pPlugins.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
