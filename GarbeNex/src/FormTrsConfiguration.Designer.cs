namespace GarbeNex
{
    partial class FormTrsConfiguration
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormTrsConfiguration));
            this.OlvTrsCategory = new BrightIdeasSoftware.ObjectListView();
            this.OlvColTCode = new BrightIdeasSoftware.OLVColumn();
            this.OlvColCode = new BrightIdeasSoftware.OLVColumn();
            this.OlvColCause = new BrightIdeasSoftware.OLVColumn();
            this.OlvColName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColIsTF = new BrightIdeasSoftware.OLVColumn();
            this.OlvColIsDOAP = new BrightIdeasSoftware.OLVColumn();
            this.OlvColIsDOAI = new BrightIdeasSoftware.OLVColumn();
            this.OlvColIsTC = new BrightIdeasSoftware.OLVColumn();
            this.OlvColIsTS = new BrightIdeasSoftware.OLVColumn();
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.TFToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.DOAPToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.DOAIToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.TCToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.TSToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.LblObjective = new System.Windows.Forms.Label();
            this.TxtObjective = new System.Windows.Forms.TextBox();
            this.LblPerCent = new System.Windows.Forms.Label();
            this.LblBonusNightProd = new System.Windows.Forms.Label();
            this.CboBonusNightProd = new System.Windows.Forms.CheckBox();
            this.CboShowWeeksTrs = new System.Windows.Forms.CheckBox();
            this.LblShowWeeksTrs = new System.Windows.Forms.Label();
            this.CboProdWithoutCount = new System.Windows.Forms.CheckBox();
            this.LblProdWithoutCount = new System.Windows.Forms.Label();
            this.CboNightTrs = new System.Windows.Forms.CheckBox();
            this.LblNightTrs = new System.Windows.Forms.Label();
            this.LblPerCentLow = new System.Windows.Forms.Label();
            this.TxtObjectiveLow = new System.Windows.Forms.TextBox();
            this.LblObjectiveLow = new System.Windows.Forms.Label();
            this.LblWithTCG = new System.Windows.Forms.Label();
            this.CboWithTCG = new System.Windows.Forms.CheckBox();
            ((System.ComponentModel.ISupportInitialize)(this.OlvTrsCategory)).BeginInit();
            this.contextMenuStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // OlvTrsCategory
            // 
            this.OlvTrsCategory.AllColumns.Add(this.OlvColTCode);
            this.OlvTrsCategory.AllColumns.Add(this.OlvColCode);
            this.OlvTrsCategory.AllColumns.Add(this.OlvColCause);
            this.OlvTrsCategory.AllColumns.Add(this.OlvColName);
            this.OlvTrsCategory.AllColumns.Add(this.OlvColIsTF);
            this.OlvTrsCategory.AllColumns.Add(this.OlvColIsDOAP);
            this.OlvTrsCategory.AllColumns.Add(this.OlvColIsDOAI);
            this.OlvTrsCategory.AllColumns.Add(this.OlvColIsTC);
            this.OlvTrsCategory.AllColumns.Add(this.OlvColIsTS);
            this.OlvTrsCategory.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.OlvTrsCategory.CellEditUseWholeCell = false;
            this.OlvTrsCategory.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColTCode,
            this.OlvColName,
            this.OlvColIsTF,
            this.OlvColIsDOAP,
            this.OlvColIsDOAI,
            this.OlvColIsTC,
            this.OlvColIsTS});
            this.OlvTrsCategory.ContextMenuStrip = this.contextMenuStrip1;
            this.OlvTrsCategory.Cursor = System.Windows.Forms.Cursors.Default;
            this.OlvTrsCategory.FullRowSelect = true;
            this.OlvTrsCategory.GridLines = true;
            this.OlvTrsCategory.HeaderMinimumHeight = 40;
            this.OlvTrsCategory.HeaderWordWrap = true;
            this.OlvTrsCategory.Location = new System.Drawing.Point(214, 12);
            this.OlvTrsCategory.MultiSelect = false;
            this.OlvTrsCategory.Name = "OlvTrsCategory";
            this.OlvTrsCategory.ShowGroups = false;
            this.OlvTrsCategory.Size = new System.Drawing.Size(758, 409);
            this.OlvTrsCategory.TabIndex = 16;
            this.OlvTrsCategory.UseCompatibleStateImageBehavior = false;
            this.OlvTrsCategory.View = System.Windows.Forms.View.Details;
            this.OlvTrsCategory.FormatRow += new System.EventHandler<BrightIdeasSoftware.FormatRowEventArgs>(this.OlvTrsCategory_FormatRow);
            // 
            // OlvColTCode
            // 
            this.OlvColTCode.AspectName = "TCode";
            this.OlvColTCode.Text = "TCode";
            this.OlvColTCode.Width = 101;
            // 
            // OlvColCode
            // 
            this.OlvColCode.AspectName = "Code";
            this.OlvColCode.IsVisible = false;
            this.OlvColCode.Text = "Code";
            // 
            // OlvColCause
            // 
            this.OlvColCause.AspectName = "Cause";
            this.OlvColCause.IsVisible = false;
            this.OlvColCause.Text = "Cause";
            // 
            // OlvColName
            // 
            this.OlvColName.AspectName = "Name";
            this.OlvColName.Text = "Name";
            this.OlvColName.Width = 150;
            // 
            // OlvColIsTF
            // 
            this.OlvColIsTF.AspectName = "IsTF";
            this.OlvColIsTF.Text = "IsTF";
            this.OlvColIsTF.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColIsTF.Width = 100;
            // 
            // OlvColIsDOAP
            // 
            this.OlvColIsDOAP.AspectName = "IsDOAP";
            this.OlvColIsDOAP.Text = "IsDOAP";
            this.OlvColIsDOAP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColIsDOAP.Width = 100;
            // 
            // OlvColIsDOAI
            // 
            this.OlvColIsDOAI.AspectName = "IsDOAI";
            this.OlvColIsDOAI.Text = "IsDOAI";
            this.OlvColIsDOAI.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColIsDOAI.Width = 100;
            // 
            // OlvColIsTC
            // 
            this.OlvColIsTC.AspectName = "IsTC";
            this.OlvColIsTC.Text = "IsTC";
            this.OlvColIsTC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColIsTC.Width = 100;
            // 
            // OlvColIsTS
            // 
            this.OlvColIsTS.AspectName = "IsTS";
            this.OlvColIsTS.Text = "IsTS";
            this.OlvColIsTS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColIsTS.Width = 100;
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.TFToolStripMenuItem,
            this.DOAPToolStripMenuItem,
            this.DOAIToolStripMenuItem,
            this.TCToolStripMenuItem,
            this.TSToolStripMenuItem});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new System.Drawing.Size(107, 114);
            this.contextMenuStrip1.Opening += new System.ComponentModel.CancelEventHandler(this.contextMenuStrip1_Opening);
            // 
            // TFToolStripMenuItem
            // 
            this.TFToolStripMenuItem.Name = "TFToolStripMenuItem";
            this.TFToolStripMenuItem.Size = new System.Drawing.Size(106, 22);
            this.TFToolStripMenuItem.Text = "TF";
            this.TFToolStripMenuItem.Click += new System.EventHandler(this.tFToolStripMenuItem_Click);
            // 
            // DOAPToolStripMenuItem
            // 
            this.DOAPToolStripMenuItem.Name = "DOAPToolStripMenuItem";
            this.DOAPToolStripMenuItem.Size = new System.Drawing.Size(106, 22);
            this.DOAPToolStripMenuItem.Text = "DOAP";
            this.DOAPToolStripMenuItem.Click += new System.EventHandler(this.DOAPToolStripMenuItem_Click);
            // 
            // DOAIToolStripMenuItem
            // 
            this.DOAIToolStripMenuItem.Name = "DOAIToolStripMenuItem";
            this.DOAIToolStripMenuItem.Size = new System.Drawing.Size(106, 22);
            this.DOAIToolStripMenuItem.Text = "DOAI";
            this.DOAIToolStripMenuItem.Click += new System.EventHandler(this.DOAIToolStripMenuItem_Click);
            // 
            // TCToolStripMenuItem
            // 
            this.TCToolStripMenuItem.Name = "TCToolStripMenuItem";
            this.TCToolStripMenuItem.Size = new System.Drawing.Size(106, 22);
            this.TCToolStripMenuItem.Text = "TC";
            this.TCToolStripMenuItem.Click += new System.EventHandler(this.TCToolStripMenuItem_Click);
            // 
            // TSToolStripMenuItem
            // 
            this.TSToolStripMenuItem.Name = "TSToolStripMenuItem";
            this.TSToolStripMenuItem.Size = new System.Drawing.Size(106, 22);
            this.TSToolStripMenuItem.Text = "TS";
            this.TSToolStripMenuItem.Click += new System.EventHandler(this.TSToolStripMenuItem_Click);
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(897, 427);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 15;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(12, 427);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 14;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // LblObjective
            // 
            this.LblObjective.AutoSize = true;
            this.LblObjective.Location = new System.Drawing.Point(3, 17);
            this.LblObjective.Name = "LblObjective";
            this.LblObjective.Size = new System.Drawing.Size(52, 13);
            this.LblObjective.TabIndex = 0;
            this.LblObjective.Text = "Objective";
            // 
            // TxtObjective
            // 
            this.TxtObjective.Location = new System.Drawing.Point(40, 33);
            this.TxtObjective.Name = "TxtObjective";
            this.TxtObjective.Size = new System.Drawing.Size(81, 20);
            this.TxtObjective.TabIndex = 1;
            this.TxtObjective.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // LblPerCent
            // 
            this.LblPerCent.AutoSize = true;
            this.LblPerCent.Location = new System.Drawing.Point(127, 36);
            this.LblPerCent.Name = "LblPerCent";
            this.LblPerCent.Size = new System.Drawing.Size(15, 13);
            this.LblPerCent.TabIndex = 2;
            this.LblPerCent.Text = "%";
            // 
            // LblBonusNightProd
            // 
            this.LblBonusNightProd.AutoSize = true;
            this.LblBonusNightProd.Location = new System.Drawing.Point(3, 95);
            this.LblBonusNightProd.Name = "LblBonusNightProd";
            this.LblBonusNightProd.Size = new System.Drawing.Size(84, 13);
            this.LblBonusNightProd.TabIndex = 6;
            this.LblBonusNightProd.Text = "BonusNightProd";
            // 
            // CboBonusNightProd
            // 
            this.CboBonusNightProd.AutoSize = true;
            this.CboBonusNightProd.Location = new System.Drawing.Point(71, 111);
            this.CboBonusNightProd.Name = "CboBonusNightProd";
            this.CboBonusNightProd.Size = new System.Drawing.Size(15, 14);
            this.CboBonusNightProd.TabIndex = 7;
            this.CboBonusNightProd.UseVisualStyleBackColor = true;
            // 
            // CboShowWeeksTrs
            // 
            this.CboShowWeeksTrs.AutoSize = true;
            this.CboShowWeeksTrs.Location = new System.Drawing.Point(72, 177);
            this.CboShowWeeksTrs.Name = "CboShowWeeksTrs";
            this.CboShowWeeksTrs.Size = new System.Drawing.Size(15, 14);
            this.CboShowWeeksTrs.TabIndex = 11;
            this.CboShowWeeksTrs.UseVisualStyleBackColor = true;
            // 
            // LblShowWeeksTrs
            // 
            this.LblShowWeeksTrs.AutoSize = true;
            this.LblShowWeeksTrs.Location = new System.Drawing.Point(4, 161);
            this.LblShowWeeksTrs.Name = "LblShowWeeksTrs";
            this.LblShowWeeksTrs.Size = new System.Drawing.Size(83, 13);
            this.LblShowWeeksTrs.TabIndex = 10;
            this.LblShowWeeksTrs.Text = "ShowWeeksTrs";
            // 
            // CboProdWithoutCount
            // 
            this.CboProdWithoutCount.AutoSize = true;
            this.CboProdWithoutCount.Location = new System.Drawing.Point(72, 210);
            this.CboProdWithoutCount.Name = "CboProdWithoutCount";
            this.CboProdWithoutCount.Size = new System.Drawing.Size(15, 14);
            this.CboProdWithoutCount.TabIndex = 13;
            this.CboProdWithoutCount.UseVisualStyleBackColor = true;
            this.CboProdWithoutCount.MouseClick += new System.Windows.Forms.MouseEventHandler(this.CboProdWithoutCount_MouseClick);
            // 
            // LblProdWithoutCount
            // 
            this.LblProdWithoutCount.AutoSize = true;
            this.LblProdWithoutCount.Location = new System.Drawing.Point(4, 194);
            this.LblProdWithoutCount.Name = "LblProdWithoutCount";
            this.LblProdWithoutCount.Size = new System.Drawing.Size(94, 13);
            this.LblProdWithoutCount.TabIndex = 12;
            this.LblProdWithoutCount.Text = "ProdWithoutCount";
            // 
            // CboNightTrs
            // 
            this.CboNightTrs.AutoSize = true;
            this.CboNightTrs.Location = new System.Drawing.Point(71, 144);
            this.CboNightTrs.Name = "CboNightTrs";
            this.CboNightTrs.Size = new System.Drawing.Size(15, 14);
            this.CboNightTrs.TabIndex = 9;
            this.CboNightTrs.UseVisualStyleBackColor = true;
            // 
            // LblNightTrs
            // 
            this.LblNightTrs.AutoSize = true;
            this.LblNightTrs.Location = new System.Drawing.Point(3, 128);
            this.LblNightTrs.Name = "LblNightTrs";
            this.LblNightTrs.Size = new System.Drawing.Size(47, 13);
            this.LblNightTrs.TabIndex = 8;
            this.LblNightTrs.Text = "NightTrs";
            // 
            // LblPerCentLow
            // 
            this.LblPerCentLow.AutoSize = true;
            this.LblPerCentLow.Location = new System.Drawing.Point(127, 75);
            this.LblPerCentLow.Name = "LblPerCentLow";
            this.LblPerCentLow.Size = new System.Drawing.Size(15, 13);
            this.LblPerCentLow.TabIndex = 5;
            this.LblPerCentLow.Text = "%";
            // 
            // TxtObjectiveLow
            // 
            this.TxtObjectiveLow.Location = new System.Drawing.Point(40, 72);
            this.TxtObjectiveLow.Name = "TxtObjectiveLow";
            this.TxtObjectiveLow.Size = new System.Drawing.Size(81, 20);
            this.TxtObjectiveLow.TabIndex = 4;
            this.TxtObjectiveLow.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // LblObjectiveLow
            // 
            this.LblObjectiveLow.AutoSize = true;
            this.LblObjectiveLow.Location = new System.Drawing.Point(3, 56);
            this.LblObjectiveLow.Name = "LblObjectiveLow";
            this.LblObjectiveLow.Size = new System.Drawing.Size(72, 13);
            this.LblObjectiveLow.TabIndex = 3;
            this.LblObjectiveLow.Text = "ObjectiveLow";
            // 
            // LblWithTCG
            // 
            this.LblWithTCG.AutoSize = true;
            this.LblWithTCG.Location = new System.Drawing.Point(9, 230);
            this.LblWithTCG.Name = "LblWithTCG";
            this.LblWithTCG.Size = new System.Drawing.Size(51, 13);
            this.LblWithTCG.TabIndex = 17;
            this.LblWithTCG.Text = "WithTCG";
            // 
            // CboWithTCG
            // 
            this.CboWithTCG.AutoSize = true;
            this.CboWithTCG.Location = new System.Drawing.Point(72, 244);
            this.CboWithTCG.Name = "CboWithTCG";
            this.CboWithTCG.Size = new System.Drawing.Size(15, 14);
            this.CboWithTCG.TabIndex = 18;
            this.CboWithTCG.UseVisualStyleBackColor = true;
            // 
            // FormTrsConfiguration
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(984, 462);
            this.Controls.Add(this.CboWithTCG);
            this.Controls.Add(this.LblWithTCG);
            this.Controls.Add(this.LblPerCentLow);
            this.Controls.Add(this.TxtObjectiveLow);
            this.Controls.Add(this.LblObjectiveLow);
            this.Controls.Add(this.CboNightTrs);
            this.Controls.Add(this.LblNightTrs);
            this.Controls.Add(this.CboProdWithoutCount);
            this.Controls.Add(this.LblProdWithoutCount);
            this.Controls.Add(this.CboShowWeeksTrs);
            this.Controls.Add(this.LblShowWeeksTrs);
            this.Controls.Add(this.CboBonusNightProd);
            this.Controls.Add(this.LblBonusNightProd);
            this.Controls.Add(this.LblPerCent);
            this.Controls.Add(this.TxtObjective);
            this.Controls.Add(this.LblObjective);
            this.Controls.Add(this.BtnOk);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.OlvTrsCategory);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormTrsConfiguration";
            this.Text = "FormTrsConfiguration";
            this.Load += new System.EventHandler(this.FormTrsConfiguration_Load);
            ((System.ComponentModel.ISupportInitialize)(this.OlvTrsCategory)).EndInit();
            this.contextMenuStrip1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private BrightIdeasSoftware.ObjectListView OlvTrsCategory;
        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnOk;
        private BrightIdeasSoftware.OLVColumn OlvColTCode;
        private BrightIdeasSoftware.OLVColumn OlvColName;
        private BrightIdeasSoftware.OLVColumn OlvColIsDOAI;
        private BrightIdeasSoftware.OLVColumn OlvColIsTC;
        private BrightIdeasSoftware.OLVColumn OlvColIsTS;
        private BrightIdeasSoftware.OLVColumn OlvColIsDOAP;
        private BrightIdeasSoftware.OLVColumn OlvColCause;
        private BrightIdeasSoftware.OLVColumn OlvColCode;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private System.Windows.Forms.ToolStripMenuItem DOAPToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem DOAIToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem TCToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem TSToolStripMenuItem;
        private System.Windows.Forms.Label LblObjective;
        private System.Windows.Forms.TextBox TxtObjective;
        private System.Windows.Forms.Label LblPerCent;
        private System.Windows.Forms.Label LblBonusNightProd;
        private System.Windows.Forms.CheckBox CboBonusNightProd;
        private System.Windows.Forms.CheckBox CboShowWeeksTrs;
        private System.Windows.Forms.Label LblShowWeeksTrs;
        private System.Windows.Forms.CheckBox CboProdWithoutCount;
        private System.Windows.Forms.Label LblProdWithoutCount;
        private BrightIdeasSoftware.OLVColumn OlvColIsTF;
        private System.Windows.Forms.ToolStripMenuItem TFToolStripMenuItem;
        private System.Windows.Forms.CheckBox CboNightTrs;
        private System.Windows.Forms.Label LblNightTrs;
        private System.Windows.Forms.Label LblPerCentLow;
        private System.Windows.Forms.TextBox TxtObjectiveLow;
        private System.Windows.Forms.Label LblObjectiveLow;
        private System.Windows.Forms.Label LblWithTCG;
        private System.Windows.Forms.CheckBox CboWithTCG;
    }
}
