namespace GarbeNex
{
    partial class FormMde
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

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormMde));
            this.pTop = new System.Windows.Forms.Panel();
            this.pTrack = new System.Windows.Forms.Panel();
            this.cbDisplayCause = new System.Windows.Forms.CheckBox();
            this.label1 = new System.Windows.Forms.Label();
            this.btnShowGraph = new System.Windows.Forms.Button();
            this.cbPoints = new System.Windows.Forms.CheckBox();
            this.btnDayToday = new System.Windows.Forms.Button();
            this.btnDayIncrease = new System.Windows.Forms.Button();
            this.btnDayDecrease = new System.Windows.Forms.Button();
            this.dtpEndDate = new System.Windows.Forms.DateTimePicker();
            this.cbTwoDays = new System.Windows.Forms.CheckBox();
            this.pDesigner = new System.Windows.Forms.Panel();
            this.mdeDesigner = new MdeDesigner();
            this.colDlg = new System.Windows.Forms.ColorDialog();
            this.mainMenu = new System.Windows.Forms.MenuStrip();
            this.optionsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuBackGroundColor = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuAutoRefresh = new System.Windows.Forms.ToolStripMenuItem();
            this.timerRefresh = new System.Windows.Forms.Timer(this.components);
            this.pTop.SuspendLayout();
            this.pTrack.SuspendLayout();
            this.pDesigner.SuspendLayout();
            this.mainMenu.SuspendLayout();
            this.SuspendLayout();
            // 
            // pTop
            // 
            this.pTop.Controls.Add(this.pTrack);
            this.pTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pTop.Location = new System.Drawing.Point(0, 24);
            this.pTop.Name = "pTop";
            this.pTop.Size = new System.Drawing.Size(959, 42);
            this.pTop.TabIndex = 0;
            // 
            // pTrack
            // 
            this.pTrack.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.pTrack.Controls.Add(this.cbDisplayCause);
            this.pTrack.Controls.Add(this.label1);
            this.pTrack.Controls.Add(this.btnShowGraph);
            this.pTrack.Controls.Add(this.cbPoints);
            this.pTrack.Controls.Add(this.btnDayToday);
            this.pTrack.Controls.Add(this.btnDayIncrease);
            this.pTrack.Controls.Add(this.btnDayDecrease);
            this.pTrack.Controls.Add(this.dtpEndDate);
            this.pTrack.Controls.Add(this.cbTwoDays);
            this.pTrack.Location = new System.Drawing.Point(0, 2);
            this.pTrack.Name = "pTrack";
            this.pTrack.Size = new System.Drawing.Size(959, 40);
            this.pTrack.TabIndex = 6;
            // 
            // cbDisplayCause
            // 
            this.cbDisplayCause.AutoSize = true;
            this.cbDisplayCause.Location = new System.Drawing.Point(525, 13);
            this.cbDisplayCause.Name = "cbDisplayCause";
            this.cbDisplayCause.Size = new System.Drawing.Size(130, 17);
            this.cbDisplayCause.TabIndex = 6;
            this.cbDisplayCause.Text = "Différentier les causes";
            this.cbDisplayCause.UseVisualStyleBackColor = true;
            this.cbDisplayCause.CheckedChanged += new System.EventHandler(this.cbDisplayCause_CheckedChanged);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(811, 16);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(35, 13);
            this.label1.TabIndex = 5;
            this.label1.Text = "label1";
            this.label1.Visible = false;
            this.label1.Click += new System.EventHandler(this.label1_Click);
            // 
            // btnShowGraph
            // 
            this.btnShowGraph.Location = new System.Drawing.Point(705, 11);
            this.btnShowGraph.Name = "btnShowGraph";
            this.btnShowGraph.Size = new System.Drawing.Size(75, 23);
            this.btnShowGraph.TabIndex = 4;
            this.btnShowGraph.Text = "Graphiques";
            this.btnShowGraph.UseVisualStyleBackColor = true;
            this.btnShowGraph.Click += new System.EventHandler(this.btnShowGraph_Click);
            // 
            // cbPoints
            // 
            this.cbPoints.AutoSize = true;
            this.cbPoints.Location = new System.Drawing.Point(372, 13);
            this.cbPoints.Name = "cbPoints";
            this.cbPoints.Size = new System.Drawing.Size(112, 17);
            this.cbPoints.TabIndex = 3;
            this.cbPoints.Text = "Afficher les pièces";
            this.cbPoints.UseVisualStyleBackColor = true;
            this.cbPoints.CheckedChanged += new System.EventHandler(this.cbPoints_CheckedChanged);
            // 
            // btnDayToday
            // 
            this.btnDayToday.AllowDrop = true;
            this.btnDayToday.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnDayToday.Image = ((System.Drawing.Image)(resources.GetObject("btnDayToday.Image")));
            this.btnDayToday.Location = new System.Drawing.Point(919, 0);
            this.btnDayToday.Name = "btnDayToday";
            this.btnDayToday.Size = new System.Drawing.Size(40, 40);
            this.btnDayToday.TabIndex = 2;
            this.btnDayToday.UseVisualStyleBackColor = true;
            this.btnDayToday.Click += new System.EventHandler(this.btnDayToday_Click);
            // 
            // btnDayIncrease
            // 
            this.btnDayIncrease.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnDayIncrease.Image = ((System.Drawing.Image)(resources.GetObject("btnDayIncrease.Image")));
            this.btnDayIncrease.Location = new System.Drawing.Point(882, 0);
            this.btnDayIncrease.Name = "btnDayIncrease";
            this.btnDayIncrease.Size = new System.Drawing.Size(40, 40);
            this.btnDayIncrease.TabIndex = 1;
            this.btnDayIncrease.UseVisualStyleBackColor = true;
            this.btnDayIncrease.Click += new System.EventHandler(this.btnDayIncrease_Click);
            // 
            // btnDayDecrease
            // 
            this.btnDayDecrease.Image = ((System.Drawing.Image)(resources.GetObject("btnDayDecrease.Image")));
            this.btnDayDecrease.Location = new System.Drawing.Point(0, 0);
            this.btnDayDecrease.Name = "btnDayDecrease";
            this.btnDayDecrease.Size = new System.Drawing.Size(40, 40);
            this.btnDayDecrease.TabIndex = 0;
            this.btnDayDecrease.UseVisualStyleBackColor = true;
            this.btnDayDecrease.Click += new System.EventHandler(this.btnDayDecrease_Click);
            // 
            // dtpEndDate
            // 
            this.dtpEndDate.Location = new System.Drawing.Point(46, 10);
            this.dtpEndDate.Name = "dtpEndDate";
            this.dtpEndDate.Size = new System.Drawing.Size(200, 20);
            this.dtpEndDate.TabIndex = 2;
            this.dtpEndDate.CloseUp += new System.EventHandler(this.dtpEndDate_CloseUp);
            // 
            // cbTwoDays
            // 
            this.cbTwoDays.AutoSize = true;
            this.cbTwoDays.Location = new System.Drawing.Point(268, 13);
            this.cbTwoDays.Name = "cbTwoDays";
            this.cbTwoDays.Size = new System.Drawing.Size(76, 17);
            this.cbTwoDays.TabIndex = 2;
            this.cbTwoDays.Text = "Deux jours";
            this.cbTwoDays.UseVisualStyleBackColor = true;
            this.cbTwoDays.CheckedChanged += new System.EventHandler(this.cbTwoDays_CheckedChanged);
            // 
            // pDesigner
            // 
            this.pDesigner.Controls.Add(this.mdeDesigner);
            this.pDesigner.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pDesigner.Location = new System.Drawing.Point(0, 66);
            this.pDesigner.Name = "pDesigner";
            this.pDesigner.Size = new System.Drawing.Size(959, 610);
            this.pDesigner.TabIndex = 1;
            // 
            // mdeDesigner
            // 
            this.mdeDesigner.BackColor = System.Drawing.SystemColors.Info;
            this.mdeDesigner.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.mdeDesigner.CanDraw = true;
            this.mdeDesigner.DBData = null;
            this.mdeDesigner.DisplayPoints = false;
            this.mdeDesigner.DrawType = DrawType.Machine;
            this.mdeDesigner.DtpEndDate = new System.DateTime(2012, 9, 28, 13, 34, 19, 781);
            this.mdeDesigner.FirstDate = new System.DateTime(2010, 7, 21, 14, 16, 24, 204);
            this.mdeDesigner.HourStart = 0;
            this.mdeDesigner.HourStop = 0;
            this.mdeDesigner.Location = new System.Drawing.Point(0, 0);
            this.mdeDesigner.MainObject = null;
            this.mdeDesigner.Name = "mdeDesigner";
            this.mdeDesigner.SelRect = new System.Drawing.Rectangle(0, 0, 0, 0);
            this.mdeDesigner.Serveur = null;
            this.mdeDesigner.Size = new System.Drawing.Size(959, 610);
            this.mdeDesigner.TabIndex = 0;
            this.mdeDesigner.MouseMove += new System.Windows.Forms.MouseEventHandler(this.mdeDesigner_MouseMove);
            // 
            // mainMenu
            // 
            this.mainMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.optionsToolStripMenuItem});
            this.mainMenu.Location = new System.Drawing.Point(0, 0);
            this.mainMenu.Name = "mainMenu";
            this.mainMenu.Size = new System.Drawing.Size(959, 24);
            this.mainMenu.TabIndex = 2;
            this.mainMenu.Text = "menuStrip1";
            // 
            // optionsToolStripMenuItem
            // 
            this.optionsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuBackGroundColor,
            this.mnuAutoRefresh});
            this.optionsToolStripMenuItem.Name = "optionsToolStripMenuItem";
            this.optionsToolStripMenuItem.Size = new System.Drawing.Size(61, 20);
            this.optionsToolStripMenuItem.Text = "Options";
            // 
            // mnuBackGroundColor
            // 
            this.mnuBackGroundColor.Name = "mnuBackGroundColor";
            this.mnuBackGroundColor.Size = new System.Drawing.Size(235, 22);
            this.mnuBackGroundColor.Text = "Couleur d'arrière plan";
            this.mnuBackGroundColor.Click += new System.EventHandler(this.mnuBackColor_Click);
            // 
            // mnuAutoRefresh
            // 
            this.mnuAutoRefresh.CheckOnClick = true;
            this.mnuAutoRefresh.Name = "mnuAutoRefresh";
            this.mnuAutoRefresh.Size = new System.Drawing.Size(235, 22);
            this.mnuAutoRefresh.Text = "Rafraichissement automatique";
            this.mnuAutoRefresh.CheckStateChanged += new System.EventHandler(this.mnuAutoRefresh_CheckStateChanged);
            // 
            // timerRefresh
            // 
            this.timerRefresh.Enabled = true;
            this.timerRefresh.Interval = 180000;
            this.timerRefresh.Tick += new System.EventHandler(this.timerRefresh_Tick);
            // 
            // FormMde
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(959, 676);
            this.Controls.Add(this.pDesigner);
            this.Controls.Add(this.pTop);
            this.Controls.Add(this.mainMenu);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormMde";
            this.ShowInTaskbar = false;
            this.Text = "FormMde";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.FormMde_FormClosed);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormMde_KeyDown);
            this.pTop.ResumeLayout(false);
            this.pTrack.ResumeLayout(false);
            this.pTrack.PerformLayout();
            this.pDesigner.ResumeLayout(false);
            this.mainMenu.ResumeLayout(false);
            this.mainMenu.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private System.Windows.Forms.Panel pTop;
        private System.Windows.Forms.Panel pDesigner;
        private System.Windows.Forms.DateTimePicker dtpEndDate;
        private System.Windows.Forms.CheckBox cbTwoDays;
        private System.Windows.Forms.Panel pTrack;
        private System.Windows.Forms.Button btnDayIncrease;
        private System.Windows.Forms.Button btnDayDecrease;
        private System.Windows.Forms.Button btnDayToday;
        private System.Windows.Forms.ColorDialog colDlg;
        private System.Windows.Forms.MenuStrip mainMenu;
        private System.Windows.Forms.ToolStripMenuItem optionsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem mnuBackGroundColor;
        private System.Windows.Forms.CheckBox cbPoints;
        private System.Windows.Forms.Button btnShowGraph;
        private MdeDesigner mdeDesigner;
        private System.Windows.Forms.Timer timerRefresh;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.CheckBox cbDisplayCause;
        private System.Windows.Forms.ToolStripMenuItem mnuAutoRefresh;
    }
}
