namespace GarbeNex
{
    partial class MdeInterface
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

        #region Code généré par le Concepteur de composants

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MdeInterface));
            this.mainMenuStrip = new System.Windows.Forms.MenuStrip();
            this.mnuLogin = new System.Windows.Forms.ToolStripMenuItem();
            this.mAffichage = new System.Windows.Forms.ToolStripMenuItem();
            this.mMoveMach = new System.Windows.Forms.ToolStripMenuItem();
            this.mModifPlan = new System.Windows.Forms.ToolStripMenuItem();
            this.mPlanMobile = new System.Windows.Forms.ToolStripMenuItem();
            this.mCalendrier = new System.Windows.Forms.ToolStripMenuItem();
            this.mCalView = new System.Windows.Forms.ToolStripMenuItem();
            this.mCalSetup = new System.Windows.Forms.ToolStripMenuItem();
            this.mMdeLogs = new System.Windows.Forms.ToolStripMenuItem();
            this.mMdeGraphMde = new System.Windows.Forms.ToolStripMenuItem();
            this.mMdeLogsSearch = new System.Windows.Forms.ToolStripMenuItem();
            this.mMdeLogsExcel01 = new System.Windows.Forms.ToolStripMenuItem();
            this.mMdeLogsExcel02 = new System.Windows.Forms.ToolStripMenuItem();
            this.mMdeLogsExcel03 = new System.Windows.Forms.ToolStripMenuItem();
            this.mMdeLogsExcel04 = new System.Windows.Forms.ToolStripMenuItem();
            this.mMdeLogsExcel05 = new System.Windows.Forms.ToolStripMenuItem();
            this.pMainTop = new System.Windows.Forms.Panel();
            this.pServerState = new System.Windows.Forms.Panel();
            this.lServerState = new System.Windows.Forms.Label();
            this.pbServerState = new System.Windows.Forms.PictureBox();
            this.btnRefresh = new System.Windows.Forms.Button();
            this.lLogin = new System.Windows.Forms.Label();
            this.imgLServerState = new System.Windows.Forms.ImageList(this.components);
            this.timerServerState = new System.Windows.Forms.Timer(this.components);
            this.pParent = new System.Windows.Forms.Panel();
            this.toolLogin = new System.Windows.Forms.ToolTip(this.components);
            this.mainMenuStrip.SuspendLayout();
            this.pMainTop.SuspendLayout();
            this.pServerState.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbServerState)).BeginInit();
            this.SuspendLayout();
            // 
            // mainMenuStrip
            // 
            this.mainMenuStrip.Dock = System.Windows.Forms.DockStyle.Fill;
            this.mainMenuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuLogin,
            this.mAffichage,
            this.mCalendrier,
            this.mMdeLogs});
            this.mainMenuStrip.Location = new System.Drawing.Point(0, 0);
            this.mainMenuStrip.Name = "mainMenuStrip";
            this.mainMenuStrip.Size = new System.Drawing.Size(336, 24);
            this.mainMenuStrip.TabIndex = 26;
            this.mainMenuStrip.Text = "menuStrip1";
            // 
            // mnuLogin
            // 
            this.mnuLogin.Name = "mnuLogin";
            this.mnuLogin.Size = new System.Drawing.Size(49, 20);
            this.mnuLogin.Text = "Login";
            this.mnuLogin.Click += new System.EventHandler(this.mnuLogin_Click);
            // 
            // mAffichage
            // 
            this.mAffichage.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mMoveMach,
            this.mModifPlan,
            this.mPlanMobile});
            this.mAffichage.Name = "mAffichage";
            this.mAffichage.Size = new System.Drawing.Size(70, 20);
            this.mAffichage.Text = "Affichage";
            this.mAffichage.DropDownOpening += new System.EventHandler(this.mAffichage_DropDownOpening);
            // 
            // mMoveMach
            // 
            this.mMoveMach.Name = "mMoveMach";
            this.mMoveMach.Size = new System.Drawing.Size(174, 22);
            this.mMoveMach.Text = "Déplacer machines";
            // 
            // mModifPlan
            // 
            this.mModifPlan.Name = "mModifPlan";
            this.mModifPlan.Size = new System.Drawing.Size(174, 22);
            this.mModifPlan.Text = "Modifier le plan";
            // 
            // mPlanMobile
            // 
            this.mPlanMobile.CheckOnClick = true;
            this.mPlanMobile.Name = "mPlanMobile";
            this.mPlanMobile.Size = new System.Drawing.Size(174, 22);
            this.mPlanMobile.Text = "Plan mobile";
            // 
            // mCalendrier
            // 
            this.mCalendrier.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mCalView,
            this.mCalSetup});
            this.mCalendrier.Name = "mCalendrier";
            this.mCalendrier.Size = new System.Drawing.Size(73, 20);
            this.mCalendrier.Text = "Calendrier";
            this.mCalendrier.DropDownOpening += new System.EventHandler(this.mCalendrier_DropDownOpening);
            // 
            // mCalView
            // 
            this.mCalView.Name = "mCalView";
            this.mCalView.Size = new System.Drawing.Size(123, 22);
            this.mCalView.Text = "Visualiser";
            this.mCalView.Click += new System.EventHandler(this.mCalView_Click);
            // 
            // mCalSetup
            // 
            this.mCalSetup.Name = "mCalSetup";
            this.mCalSetup.Size = new System.Drawing.Size(123, 22);
            this.mCalSetup.Text = "Modifier";
            this.mCalSetup.Click += new System.EventHandler(this.mCalSetup_Click);
            // 
            // mMdeLogs
            // 
            this.mMdeLogs.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mMdeGraphMde,
            this.mMdeLogsSearch,
            this.mMdeLogsExcel01,
            this.mMdeLogsExcel02,
            this.mMdeLogsExcel03,
            this.mMdeLogsExcel04,
            this.mMdeLogsExcel05});
            this.mMdeLogs.Name = "mMdeLogs";
            this.mMdeLogs.Size = new System.Drawing.Size(79, 20);
            this.mMdeLogs.Text = "mMdeLogs";
            this.mMdeLogs.DropDownOpening += new System.EventHandler(this.mMdeLogs_DropDownOpening);
            // 
            // mMdeGraphMde
            // 
            this.mMdeGraphMde.Name = "mMdeGraphMde";
            this.mMdeGraphMde.Size = new System.Drawing.Size(172, 22);
            this.mMdeGraphMde.Text = "mMdeGraphMde";
            this.mMdeGraphMde.Click += new System.EventHandler(this.mMdeGraphMde_Click);
            // 
            // mMdeLogsSearch
            // 
            this.mMdeLogsSearch.Name = "mMdeLogsSearch";
            this.mMdeLogsSearch.Size = new System.Drawing.Size(172, 22);
            this.mMdeLogsSearch.Text = "mMdeLogsSearch";
            this.mMdeLogsSearch.Click += new System.EventHandler(this.mMdeLogsSearch_Click);
            // 
            // mMdeLogsExcel01
            // 
            this.mMdeLogsExcel01.Name = "mMdeLogsExcel01";
            this.mMdeLogsExcel01.Size = new System.Drawing.Size(172, 22);
            this.mMdeLogsExcel01.Text = "mMdeLogsExcel01";
            this.mMdeLogsExcel01.Click += new System.EventHandler(this.mMdeLogsExcelXX_Click);
            // 
            // mMdeLogsExcel02
            // 
            this.mMdeLogsExcel02.Name = "mMdeLogsExcel02";
            this.mMdeLogsExcel02.Size = new System.Drawing.Size(172, 22);
            this.mMdeLogsExcel02.Text = "mMdeLogsExcel02";
            this.mMdeLogsExcel02.Click += new System.EventHandler(this.mMdeLogsExcelXX_Click);
            // 
            // mMdeLogsExcel03
            // 
            this.mMdeLogsExcel03.Name = "mMdeLogsExcel03";
            this.mMdeLogsExcel03.Size = new System.Drawing.Size(172, 22);
            this.mMdeLogsExcel03.Text = "mMdeLogsExcel03";
            this.mMdeLogsExcel03.Click += new System.EventHandler(this.mMdeLogsExcelXX_Click);
            // 
            // mMdeLogsExcel04
            // 
            this.mMdeLogsExcel04.Name = "mMdeLogsExcel04";
            this.mMdeLogsExcel04.Size = new System.Drawing.Size(172, 22);
            this.mMdeLogsExcel04.Text = "mMdeLogsExcel04";
            this.mMdeLogsExcel04.Click += new System.EventHandler(this.mMdeLogsExcelXX_Click);
            // 
            // mMdeLogsExcel05
            // 
            this.mMdeLogsExcel05.Name = "mMdeLogsExcel05";
            this.mMdeLogsExcel05.Size = new System.Drawing.Size(172, 22);
            this.mMdeLogsExcel05.Text = "mMdeLogsExcel05";
            this.mMdeLogsExcel05.Click += new System.EventHandler(this.mMdeLogsExcelXX_Click);
            // 
            // pMainTop
            // 
            this.pMainTop.Controls.Add(this.mainMenuStrip);
            this.pMainTop.Controls.Add(this.pServerState);
            this.pMainTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pMainTop.Location = new System.Drawing.Point(0, 0);
            this.pMainTop.Name = "pMainTop";
            this.pMainTop.Size = new System.Drawing.Size(661, 24);
            this.pMainTop.TabIndex = 27;
            // 
            // pServerState
            // 
            this.pServerState.Controls.Add(this.lServerState);
            this.pServerState.Controls.Add(this.pbServerState);
            this.pServerState.Controls.Add(this.btnRefresh);
            this.pServerState.Controls.Add(this.lLogin);
            this.pServerState.Dock = System.Windows.Forms.DockStyle.Right;
            this.pServerState.Location = new System.Drawing.Point(336, 0);
            this.pServerState.Name = "pServerState";
            this.pServerState.Size = new System.Drawing.Size(325, 24);
            this.pServerState.TabIndex = 27;
            // 
            // lServerState
            // 
            this.lServerState.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lServerState.Location = new System.Drawing.Point(234, 0);
            this.lServerState.Name = "lServerState";
            this.lServerState.Size = new System.Drawing.Size(91, 24);
            this.lServerState.TabIndex = 3;
            this.lServerState.Text = "Bdenet server";
            this.lServerState.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lServerState.Click += new System.EventHandler(this.pbServerState_Click);
            this.lServerState.DoubleClick += new System.EventHandler(this.lServerState_DoubleClick);
            // 
            // pbServerState
            // 
            this.pbServerState.Dock = System.Windows.Forms.DockStyle.Left;
            this.pbServerState.Location = new System.Drawing.Point(210, 0);
            this.pbServerState.Name = "pbServerState";
            this.pbServerState.Size = new System.Drawing.Size(24, 24);
            this.pbServerState.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pbServerState.TabIndex = 0;
            this.pbServerState.TabStop = false;
            this.pbServerState.Click += new System.EventHandler(this.pbServerState_Click);
            // 
            // btnRefresh
            // 
            this.btnRefresh.AutoSize = true;
            this.btnRefresh.Dock = System.Windows.Forms.DockStyle.Left;
            this.btnRefresh.Image = global::GarbeNex.Properties.Resources.arrow_refresh;
            this.btnRefresh.Location = new System.Drawing.Point(172, 0);
            this.btnRefresh.Margin = new System.Windows.Forms.Padding(6, 3, 6, 3);
            this.btnRefresh.Name = "btnRefresh";
            this.btnRefresh.Size = new System.Drawing.Size(38, 24);
            this.btnRefresh.TabIndex = 5;
            this.btnRefresh.UseVisualStyleBackColor = true;
            this.btnRefresh.Click += new System.EventHandler(this.btnRefresh_Click);
            // 
            // lLogin
            // 
            this.lLogin.Dock = System.Windows.Forms.DockStyle.Left;
            this.lLogin.Location = new System.Drawing.Point(0, 0);
            this.lLogin.Name = "lLogin";
            this.lLogin.Size = new System.Drawing.Size(172, 24);
            this.lLogin.TabIndex = 4;
            this.lLogin.Text = "lLogin";
            this.lLogin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // imgLServerState
            // 
            this.imgLServerState.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgLServerState.ImageStream")));
            this.imgLServerState.TransparentColor = System.Drawing.Color.Transparent;
            this.imgLServerState.Images.SetKeyName(0, "no.png");
            this.imgLServerState.Images.SetKeyName(1, "ok.png");
            // 
            // timerServerState
            // 
            this.timerServerState.Interval = 120000;
            this.timerServerState.Tick += new System.EventHandler(this.timerServerState_Tick);
            // 
            // pParent
            // 
            this.pParent.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pParent.Location = new System.Drawing.Point(0, 24);
            this.pParent.Name = "pParent";
            this.pParent.Size = new System.Drawing.Size(661, 474);
            this.pParent.TabIndex = 28;
            // 
            // MdeInterface
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.pParent);
            this.Controls.Add(this.pMainTop);
            this.Name = "MdeInterface";
            this.Size = new System.Drawing.Size(661, 498);
            this.Load += new System.EventHandler(this.MdeInterface_Load);
            this.mainMenuStrip.ResumeLayout(false);
            this.mainMenuStrip.PerformLayout();
            this.pMainTop.ResumeLayout(false);
            this.pMainTop.PerformLayout();
            this.pServerState.ResumeLayout(false);
            this.pServerState.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbServerState)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        protected System.Windows.Forms.MenuStrip mainMenuStrip;
        protected System.Windows.Forms.ToolStripMenuItem mnuLogin;
        protected System.Windows.Forms.ToolStripMenuItem mAffichage;
        protected System.Windows.Forms.ToolStripMenuItem mPlanMobile;
        private System.Windows.Forms.Panel pMainTop;
        private System.Windows.Forms.Panel pServerState;
        private System.Windows.Forms.PictureBox pbServerState;
        private System.Windows.Forms.ImageList imgLServerState;
        private System.Windows.Forms.Timer timerServerState;
        private System.Windows.Forms.Label lLogin;
        protected System.Windows.Forms.Panel pParent;
        private System.Windows.Forms.Label lServerState;
        private System.Windows.Forms.ToolStripMenuItem mCalView;
        private System.Windows.Forms.ToolStripMenuItem mCalSetup;
        protected System.Windows.Forms.ToolStripMenuItem mCalendrier;
        private System.Windows.Forms.ToolTip toolLogin;
        public System.Windows.Forms.ToolStripMenuItem mMoveMach;
        public System.Windows.Forms.ToolStripMenuItem mModifPlan;
        protected System.Windows.Forms.ToolStripMenuItem mMdeLogs;
        private System.Windows.Forms.ToolStripMenuItem mMdeLogsSearch;
        private System.Windows.Forms.ToolStripMenuItem mMdeGraphMde;
        private System.Windows.Forms.Button btnRefresh;
        private System.Windows.Forms.ToolStripMenuItem mMdeLogsExcel01;
        private System.Windows.Forms.ToolStripMenuItem mMdeLogsExcel02;
        private System.Windows.Forms.ToolStripMenuItem mMdeLogsExcel03;
        private System.Windows.Forms.ToolStripMenuItem mMdeLogsExcel04;
        private System.Windows.Forms.ToolStripMenuItem mMdeLogsExcel05;
    }
}
