namespace GarbeNex
{
    partial class MdeViewInterface
    {
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.StatusStrip statStrip;
        private System.Windows.Forms.ToolStripStatusLabel lstatDataMachine;
        private System.Windows.Forms.GroupBox gbTools;
        private System.Windows.Forms.Panel pCmdDisplayMde;
        private System.Windows.Forms.Button btnEndMove;
        private System.Windows.Forms.Button btn100;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Button btnMoins;
        private System.Windows.Forms.Button btnPlus;
        private System.Windows.Forms.GroupBox gbPlan;
        public System.Windows.Forms.Panel pPlan;
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.ContextMenuStrip cmsAtelier;
        private System.Windows.Forms.ToolStripMenuItem mnuMde;
        private System.Windows.Forms.Panel pCodes;
        private System.Windows.Forms.Panel pMain;
        private System.Windows.Forms.Timer refreshPanierPlein;

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MdeViewInterface));
            this.statStrip = new System.Windows.Forms.StatusStrip();
            this.lstatDataMachine = new System.Windows.Forms.ToolStripStatusLabel();
            this.gbTools = new System.Windows.Forms.GroupBox();
            this.button1 = new System.Windows.Forms.Button();
            this.pCmdDisplayMde = new System.Windows.Forms.Panel();
            this.btnEndMove = new System.Windows.Forms.Button();
            this.btn100 = new System.Windows.Forms.Button();
            this.label3 = new System.Windows.Forms.Label();
            this.btnMoins = new System.Windows.Forms.Button();
            this.btnPlus = new System.Windows.Forms.Button();
            this.gbPlan = new System.Windows.Forms.GroupBox();
            this.pPlan = new System.Windows.Forms.Panel();
            this.pCodes = new System.Windows.Forms.Panel();
            this.cmsAtelier = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuMde = new System.Windows.Forms.ToolStripMenuItem();
            this.pMain = new System.Windows.Forms.Panel();
            this.refreshPanierPlein = new System.Windows.Forms.Timer(this.components);
            this.pParent.SuspendLayout();
            this.statStrip.SuspendLayout();
            this.gbTools.SuspendLayout();
            this.pCmdDisplayMde.SuspendLayout();
            this.gbPlan.SuspendLayout();
            this.cmsAtelier.SuspendLayout();
            this.pMain.SuspendLayout();
            this.SuspendLayout();
            // 
            // pParent
            // 
            this.pParent.Controls.Add(this.pMain);
            this.pParent.Controls.Add(this.statStrip);
            this.pParent.Size = new System.Drawing.Size(632, 524);
            // 
            // statStrip
            // 
            this.statStrip.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.statStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.lstatDataMachine});
            this.statStrip.Location = new System.Drawing.Point(0, 502);
            this.statStrip.Name = "statStrip";
            this.statStrip.Size = new System.Drawing.Size(632, 22);
            this.statStrip.TabIndex = 23;
            this.statStrip.Text = "statusStrip1";
            // 
            // lstatDataMachine
            // 
            this.lstatDataMachine.Name = "lstatDataMachine";
            this.lstatDataMachine.Size = new System.Drawing.Size(11, 17);
            this.lstatDataMachine.Text = "l";
            // 
            // gbTools
            // 
            this.gbTools.Controls.Add(this.button1);
            this.gbTools.Controls.Add(this.pCmdDisplayMde);
            this.gbTools.Dock = System.Windows.Forms.DockStyle.Top;
            this.gbTools.Location = new System.Drawing.Point(0, 0);
            this.gbTools.Name = "gbTools";
            this.gbTools.Size = new System.Drawing.Size(632, 50);
            this.gbTools.TabIndex = 26;
            this.gbTools.TabStop = false;
            // 
            // button1
            // 
            this.button1.Location = new System.Drawing.Point(474, 17);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(75, 23);
            this.button1.TabIndex = 28;
            this.button1.Text = "button1";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Visible = false;
            // 
            // pCmdDisplayMde
            // 
            this.pCmdDisplayMde.Controls.Add(this.btnEndMove);
            this.pCmdDisplayMde.Controls.Add(this.btn100);
            this.pCmdDisplayMde.Controls.Add(this.label3);
            this.pCmdDisplayMde.Controls.Add(this.btnMoins);
            this.pCmdDisplayMde.Controls.Add(this.btnPlus);
            this.pCmdDisplayMde.Location = new System.Drawing.Point(3, 13);
            this.pCmdDisplayMde.Name = "pCmdDisplayMde";
            this.pCmdDisplayMde.Size = new System.Drawing.Size(377, 31);
            this.pCmdDisplayMde.TabIndex = 22;
            // 
            // btnEndMove
            // 
            this.btnEndMove.Location = new System.Drawing.Point(187, 4);
            this.btnEndMove.Name = "btnEndMove";
            this.btnEndMove.Size = new System.Drawing.Size(180, 23);
            this.btnEndMove.TabIndex = 21;
            this.btnEndMove.Text = "Fin déplacement machines";
            this.btnEndMove.UseVisualStyleBackColor = true;
            this.btnEndMove.Visible = false;
            this.btnEndMove.Click += new System.EventHandler(this.btnEndMove_Click);
            // 
            // btn100
            // 
            this.btn100.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btn100.Location = new System.Drawing.Point(123, 4);
            this.btn100.Name = "btn100";
            this.btn100.Size = new System.Drawing.Size(48, 23);
            this.btn100.TabIndex = 20;
            this.btn100.Text = "100%";
            this.btn100.UseVisualStyleBackColor = true;
            this.btn100.Click += new System.EventHandler(this.btn100_Click);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label3.Location = new System.Drawing.Point(6, 7);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(49, 16);
            this.label3.TabIndex = 19;
            this.label3.Text = "Zoom :";
            // 
            // btnMoins
            // 
            this.btnMoins.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnMoins.Location = new System.Drawing.Point(91, 4);
            this.btnMoins.Name = "btnMoins";
            this.btnMoins.Size = new System.Drawing.Size(25, 23);
            this.btnMoins.TabIndex = 18;
            this.btnMoins.Text = "-";
            this.btnMoins.UseVisualStyleBackColor = true;
            this.btnMoins.Click += new System.EventHandler(this.btnMoins_Click);
            // 
            // btnPlus
            // 
            this.btnPlus.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnPlus.Location = new System.Drawing.Point(63, 4);
            this.btnPlus.Name = "btnPlus";
            this.btnPlus.Size = new System.Drawing.Size(25, 23);
            this.btnPlus.TabIndex = 17;
            this.btnPlus.Text = "+";
            this.btnPlus.UseVisualStyleBackColor = true;
            this.btnPlus.Click += new System.EventHandler(this.btnPlus_Click);
            // 
            // gbPlan
            // 
            this.gbPlan.Controls.Add(this.pPlan);
            this.gbPlan.Controls.Add(this.pCodes);
            this.gbPlan.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gbPlan.Location = new System.Drawing.Point(0, 50);
            this.gbPlan.Name = "gbPlan";
            this.gbPlan.Size = new System.Drawing.Size(632, 452);
            this.gbPlan.TabIndex = 27;
            this.gbPlan.TabStop = false;
            this.gbPlan.SizeChanged += new System.EventHandler(this.gbPlan_SizeChanged);
            // 
            // pPlan
            // 
            this.pPlan.AutoScroll = true;
            this.pPlan.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.pPlan.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pPlan.Location = new System.Drawing.Point(3, 16);
            this.pPlan.Name = "pPlan";
            this.pPlan.Size = new System.Drawing.Size(626, 408);
            this.pPlan.TabIndex = 3;
            this.pPlan.Resize += new System.EventHandler(this.pPlan_Resize);
            // 
            // pCodes
            // 
            this.pCodes.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pCodes.Location = new System.Drawing.Point(3, 424);
            this.pCodes.Name = "pCodes";
            this.pCodes.Size = new System.Drawing.Size(626, 25);
            this.pCodes.TabIndex = 4;
            // 
            // cmsAtelier
            // 
            this.cmsAtelier.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuMde});
            this.cmsAtelier.Name = "cmsAtelier";
            this.cmsAtelier.Size = new System.Drawing.Size(100, 26);
            this.cmsAtelier.Opening += new System.ComponentModel.CancelEventHandler(this.cmsAtelier_Opening);
            // 
            // mnuMde
            // 
            this.mnuMde.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.mnuMde.Image = ((System.Drawing.Image)(resources.GetObject("mnuMde.Image")));
            this.mnuMde.Name = "mnuMde";
            this.mnuMde.Size = new System.Drawing.Size(99, 22);
            this.mnuMde.Text = "MDE";
            this.mnuMde.Click += new System.EventHandler(this.mnuMde_Click);
            // 
            // pMain
            // 
            this.pMain.Controls.Add(this.gbPlan);
            this.pMain.Controls.Add(this.gbTools);
            this.pMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pMain.Location = new System.Drawing.Point(0, 0);
            this.pMain.Name = "pMain";
            this.pMain.Size = new System.Drawing.Size(632, 502);
            this.pMain.TabIndex = 28;
            // 
            // refreshPanierPlein
            // 
            this.refreshPanierPlein.Enabled = true;
            this.refreshPanierPlein.Interval = 180000;
            this.refreshPanierPlein.Tick += new System.EventHandler(this.refreshPanierPlein_Tick);
            // 
            // MdeViewInterface
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.DoubleBuffered = true;
            this.Name = "MdeViewInterface";
            this.Size = new System.Drawing.Size(632, 548);
            this.Load += new System.EventHandler(this.MainInterface_Load);
            this.VisibleChanged += new System.EventHandler(this.MdeViewInterface_VisibleChanged);
            this.Controls.SetChildIndex(this.pParent, 0);
            this.pParent.ResumeLayout(false);
            this.pParent.PerformLayout();
            this.statStrip.ResumeLayout(false);
            this.statStrip.PerformLayout();
            this.gbTools.ResumeLayout(false);
            this.pCmdDisplayMde.ResumeLayout(false);
            this.pCmdDisplayMde.PerformLayout();
            this.gbPlan.ResumeLayout(false);
            this.cmsAtelier.ResumeLayout(false);
            this.pMain.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
