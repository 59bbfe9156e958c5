namespace GarbeNex
{
    partial class FormSearchLogsOnArticle
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormSearchLogsOnArticle));
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.checkBoxTCMmin = new System.Windows.Forms.CheckBox();
            this.btnExcelReport = new System.Windows.Forms.Button();
            this.btnShowGraph = new System.Windows.Forms.Button();
            this.btnSearch = new System.Windows.Forms.Button();
            this.gbDateInterval = new System.Windows.Forms.GroupBox();
            this.lbDateBegin = new System.Windows.Forms.Label();
            this.dtpDateBegin = new System.Windows.Forms.DateTimePicker();
            this.lbDateEnd = new System.Windows.Forms.Label();
            this.dtpDateEnd = new System.Windows.Forms.DateTimePicker();
            this.gbArticlePart = new System.Windows.Forms.GroupBox();
            this.lbArticlePart1 = new System.Windows.Forms.Label();
            this.tblbArticlePart1 = new System.Windows.Forms.TextBox();
            this.lbArticlePart2 = new System.Windows.Forms.Label();
            this.tblbArticlePart2 = new System.Windows.Forms.TextBox();
            this.lbArticlePart3 = new System.Windows.Forms.Label();
            this.tblbArticlePart3 = new System.Windows.Forms.TextBox();
            this.lbArticlePart4 = new System.Windows.Forms.Label();
            this.tblbArticlePart4 = new System.Windows.Forms.TextBox();
            this.lbArticlePart5 = new System.Windows.Forms.Label();
            this.tblbArticlePart5 = new System.Windows.Forms.TextBox();
            this.lbArticlePart6 = new System.Windows.Forms.Label();
            this.tblbArticlePart6 = new System.Windows.Forms.TextBox();
            this.lbArticlePart7 = new System.Windows.Forms.Label();
            this.tblbArticlePart7 = new System.Windows.Forms.TextBox();
            this.lbArticlePart8 = new System.Windows.Forms.Label();
            this.tblbArticlePart8 = new System.Windows.Forms.TextBox();
            this.lbArticlePart9 = new System.Windows.Forms.Label();
            this.tblbArticlePart9 = new System.Windows.Forms.TextBox();
            this.lbArticlePart10 = new System.Windows.Forms.Label();
            this.tblbArticlePart10 = new System.Windows.Forms.TextBox();
            this.olvProductionDate = new BrightIdeasSoftware.ObjectListView();
            this.olvColMdeLogDayDateMin = new BrightIdeasSoftware.OLVColumn();
            this.olvColMachines = new BrightIdeasSoftware.OLVColumn();
            this.olvColArticlePart1 = new BrightIdeasSoftware.OLVColumn();
            this.olvColArticlePart2 = new BrightIdeasSoftware.OLVColumn();
            this.olvColArticlePart3 = new BrightIdeasSoftware.OLVColumn();
            this.olvColArticlePart4 = new BrightIdeasSoftware.OLVColumn();
            this.olvColArticlePart5 = new BrightIdeasSoftware.OLVColumn();
            this.olvColArticlePart6 = new BrightIdeasSoftware.OLVColumn();
            this.olvColArticlePart7 = new BrightIdeasSoftware.OLVColumn();
            this.olvColArticlePart8 = new BrightIdeasSoftware.OLVColumn();
            this.olvColArticlePart9 = new BrightIdeasSoftware.OLVColumn();
            this.olvColArticlePart10 = new BrightIdeasSoftware.OLVColumn();
            this.olvColTCMMin = new BrightIdeasSoftware.OLVColumn();
            this.olvColTCMAvg = new BrightIdeasSoftware.OLVColumn();
            this.olvColTCMMax = new BrightIdeasSoftware.OLVColumn();
            this.olvColTCG = new BrightIdeasSoftware.OLVColumn();
            this.olvColNbrPieces = new BrightIdeasSoftware.OLVColumn();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.gbDateInterval.SuspendLayout();
            this.gbArticlePart.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.olvProductionDate)).BeginInit();
            this.SuspendLayout();
            // 
            // splitContainer1
            // 
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.Location = new System.Drawing.Point(0, 0);
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.checkBoxTCMmin);
            this.splitContainer1.Panel1.Controls.Add(this.btnExcelReport);
            this.splitContainer1.Panel1.Controls.Add(this.btnShowGraph);
            this.splitContainer1.Panel1.Controls.Add(this.btnSearch);
            this.splitContainer1.Panel1.Controls.Add(this.gbDateInterval);
            this.splitContainer1.Panel1.Controls.Add(this.gbArticlePart);
            this.splitContainer1.Panel1MinSize = 314;
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.olvProductionDate);
            this.splitContainer1.Size = new System.Drawing.Size(1034, 512);
            this.splitContainer1.SplitterDistance = 314;
            this.splitContainer1.TabIndex = 0;
            // 
            // checkBoxTCMmin
            // 
            this.checkBoxTCMmin.AutoSize = true;
            this.checkBoxTCMmin.Checked = true;
            this.checkBoxTCMmin.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkBoxTCMmin.Location = new System.Drawing.Point(12, 390);
            this.checkBoxTCMmin.Name = "checkBoxTCMmin";
            this.checkBoxTCMmin.Size = new System.Drawing.Size(77, 17);
            this.checkBoxTCMmin.TabIndex = 5;
            this.checkBoxTCMmin.Text = "TCMmin>0";
            this.checkBoxTCMmin.UseVisualStyleBackColor = true;
            // 
            // btnExcelReport
            // 
            this.btnExcelReport.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.btnExcelReport.Enabled = false;
            this.btnExcelReport.Location = new System.Drawing.Point(12, 449);
            this.btnExcelReport.Name = "btnExcelReport";
            this.btnExcelReport.Size = new System.Drawing.Size(294, 27);
            this.btnExcelReport.TabIndex = 4;
            this.btnExcelReport.Text = "Export";
            this.btnExcelReport.UseVisualStyleBackColor = true;
            this.btnExcelReport.Click += new System.EventHandler(this.btnExcelReport_Click);
            // 
            // btnShowGraph
            // 
            this.btnShowGraph.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.btnShowGraph.Enabled = false;
            this.btnShowGraph.Location = new System.Drawing.Point(12, 482);
            this.btnShowGraph.Name = "btnShowGraph";
            this.btnShowGraph.Size = new System.Drawing.Size(294, 27);
            this.btnShowGraph.TabIndex = 3;
            this.btnShowGraph.Text = "ShowGraph";
            this.btnShowGraph.UseVisualStyleBackColor = true;
            this.btnShowGraph.Click += new System.EventHandler(this.btnShowGraph_Click);
            // 
            // btnSearch
            // 
            this.btnSearch.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.btnSearch.Location = new System.Drawing.Point(12, 416);
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Size = new System.Drawing.Size(294, 27);
            this.btnSearch.TabIndex = 2;
            this.btnSearch.Text = "Search";
            this.btnSearch.UseVisualStyleBackColor = true;
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            // 
            // gbDateInterval
            // 
            this.gbDateInterval.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbDateInterval.Controls.Add(this.lbDateBegin);
            this.gbDateInterval.Controls.Add(this.dtpDateBegin);
            this.gbDateInterval.Controls.Add(this.lbDateEnd);
            this.gbDateInterval.Controls.Add(this.dtpDateEnd);
            this.gbDateInterval.Location = new System.Drawing.Point(12, 12);
            this.gbDateInterval.Name = "gbDateInterval";
            this.gbDateInterval.Size = new System.Drawing.Size(294, 78);
            this.gbDateInterval.TabIndex = 0;
            this.gbDateInterval.TabStop = false;
            this.gbDateInterval.Text = "DateInterval";
            // 
            // lbDateBegin
            // 
            this.lbDateBegin.AutoSize = true;
            this.lbDateBegin.Location = new System.Drawing.Point(6, 25);
            this.lbDateBegin.Name = "lbDateBegin";
            this.lbDateBegin.Size = new System.Drawing.Size(57, 13);
            this.lbDateBegin.TabIndex = 0;
            this.lbDateBegin.Text = "DateBegin";
            // 
            // dtpDateBegin
            // 
            this.dtpDateBegin.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dtpDateBegin.Location = new System.Drawing.Point(117, 25);
            this.dtpDateBegin.Name = "dtpDateBegin";
            this.dtpDateBegin.Size = new System.Drawing.Size(171, 20);
            this.dtpDateBegin.TabIndex = 1;
            // 
            // lbDateEnd
            // 
            this.lbDateEnd.AutoSize = true;
            this.lbDateEnd.Location = new System.Drawing.Point(6, 51);
            this.lbDateEnd.Name = "lbDateEnd";
            this.lbDateEnd.Size = new System.Drawing.Size(49, 13);
            this.lbDateEnd.TabIndex = 2;
            this.lbDateEnd.Text = "DateEnd";
            // 
            // dtpDateEnd
            // 
            this.dtpDateEnd.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dtpDateEnd.Location = new System.Drawing.Point(117, 45);
            this.dtpDateEnd.Name = "dtpDateEnd";
            this.dtpDateEnd.Size = new System.Drawing.Size(171, 20);
            this.dtpDateEnd.TabIndex = 3;
            // 
            // gbArticlePart
            // 
            this.gbArticlePart.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbArticlePart.Controls.Add(this.lbArticlePart1);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart1);
            this.gbArticlePart.Controls.Add(this.lbArticlePart2);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart2);
            this.gbArticlePart.Controls.Add(this.lbArticlePart3);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart3);
            this.gbArticlePart.Controls.Add(this.lbArticlePart4);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart4);
            this.gbArticlePart.Controls.Add(this.lbArticlePart5);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart5);
            this.gbArticlePart.Controls.Add(this.lbArticlePart6);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart6);
            this.gbArticlePart.Controls.Add(this.lbArticlePart7);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart7);
            this.gbArticlePart.Controls.Add(this.lbArticlePart8);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart8);
            this.gbArticlePart.Controls.Add(this.lbArticlePart9);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart9);
            this.gbArticlePart.Controls.Add(this.lbArticlePart10);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart10);
            this.gbArticlePart.Location = new System.Drawing.Point(12, 96);
            this.gbArticlePart.Name = "gbArticlePart";
            this.gbArticlePart.Size = new System.Drawing.Size(294, 286);
            this.gbArticlePart.TabIndex = 1;
            this.gbArticlePart.TabStop = false;
            this.gbArticlePart.Text = "ArticlePart";
            // 
            // lbArticlePart1
            // 
            this.lbArticlePart1.AutoSize = true;
            this.lbArticlePart1.Location = new System.Drawing.Point(6, 22);
            this.lbArticlePart1.Name = "lbArticlePart1";
            this.lbArticlePart1.Size = new System.Drawing.Size(61, 13);
            this.lbArticlePart1.TabIndex = 0;
            this.lbArticlePart1.Text = "ArticlePart1";
            // 
            // tblbArticlePart1
            // 
            this.tblbArticlePart1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tblbArticlePart1.Location = new System.Drawing.Point(117, 19);
            this.tblbArticlePart1.MaxLength = 50;
            this.tblbArticlePart1.Name = "tblbArticlePart1";
            this.tblbArticlePart1.Size = new System.Drawing.Size(171, 20);
            this.tblbArticlePart1.TabIndex = 1;
            // 
            // lbArticlePart2
            // 
            this.lbArticlePart2.AutoSize = true;
            this.lbArticlePart2.Location = new System.Drawing.Point(6, 48);
            this.lbArticlePart2.Name = "lbArticlePart2";
            this.lbArticlePart2.Size = new System.Drawing.Size(61, 13);
            this.lbArticlePart2.TabIndex = 2;
            this.lbArticlePart2.Text = "ArticlePart2";
            // 
            // tblbArticlePart2
            // 
            this.tblbArticlePart2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tblbArticlePart2.Location = new System.Drawing.Point(117, 45);
            this.tblbArticlePart2.MaxLength = 50;
            this.tblbArticlePart2.Name = "tblbArticlePart2";
            this.tblbArticlePart2.Size = new System.Drawing.Size(171, 20);
            this.tblbArticlePart2.TabIndex = 3;
            // 
            // lbArticlePart3
            // 
            this.lbArticlePart3.AutoSize = true;
            this.lbArticlePart3.Location = new System.Drawing.Point(6, 74);
            this.lbArticlePart3.Name = "lbArticlePart3";
            this.lbArticlePart3.Size = new System.Drawing.Size(61, 13);
            this.lbArticlePart3.TabIndex = 4;
            this.lbArticlePart3.Text = "ArticlePart3";
            // 
            // tblbArticlePart3
            // 
            this.tblbArticlePart3.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tblbArticlePart3.Location = new System.Drawing.Point(117, 71);
            this.tblbArticlePart3.MaxLength = 50;
            this.tblbArticlePart3.Name = "tblbArticlePart3";
            this.tblbArticlePart3.Size = new System.Drawing.Size(171, 20);
            this.tblbArticlePart3.TabIndex = 5;
            // 
            // lbArticlePart4
            // 
            this.lbArticlePart4.AutoSize = true;
            this.lbArticlePart4.Location = new System.Drawing.Point(6, 100);
            this.lbArticlePart4.Name = "lbArticlePart4";
            this.lbArticlePart4.Size = new System.Drawing.Size(61, 13);
            this.lbArticlePart4.TabIndex = 6;
            this.lbArticlePart4.Text = "ArticlePart4";
            // 
            // tblbArticlePart4
            // 
            this.tblbArticlePart4.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tblbArticlePart4.Location = new System.Drawing.Point(117, 97);
            this.tblbArticlePart4.MaxLength = 50;
            this.tblbArticlePart4.Name = "tblbArticlePart4";
            this.tblbArticlePart4.Size = new System.Drawing.Size(171, 20);
            this.tblbArticlePart4.TabIndex = 7;
            // 
            // lbArticlePart5
            // 
            this.lbArticlePart5.AutoSize = true;
            this.lbArticlePart5.Location = new System.Drawing.Point(6, 126);
            this.lbArticlePart5.Name = "lbArticlePart5";
            this.lbArticlePart5.Size = new System.Drawing.Size(61, 13);
            this.lbArticlePart5.TabIndex = 8;
            this.lbArticlePart5.Text = "ArticlePart5";
            // 
            // tblbArticlePart5
            // 
            this.tblbArticlePart5.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tblbArticlePart5.Location = new System.Drawing.Point(117, 123);
            this.tblbArticlePart5.MaxLength = 50;
            this.tblbArticlePart5.Name = "tblbArticlePart5";
            this.tblbArticlePart5.Size = new System.Drawing.Size(171, 20);
            this.tblbArticlePart5.TabIndex = 9;
            // 
            // lbArticlePart6
            // 
            this.lbArticlePart6.AutoSize = true;
            this.lbArticlePart6.Location = new System.Drawing.Point(6, 152);
            this.lbArticlePart6.Name = "lbArticlePart6";
            this.lbArticlePart6.Size = new System.Drawing.Size(61, 13);
            this.lbArticlePart6.TabIndex = 10;
            this.lbArticlePart6.Text = "ArticlePart6";
            // 
            // tblbArticlePart6
            // 
            this.tblbArticlePart6.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tblbArticlePart6.Location = new System.Drawing.Point(117, 149);
            this.tblbArticlePart6.MaxLength = 50;
            this.tblbArticlePart6.Name = "tblbArticlePart6";
            this.tblbArticlePart6.Size = new System.Drawing.Size(171, 20);
            this.tblbArticlePart6.TabIndex = 11;
            // 
            // lbArticlePart7
            // 
            this.lbArticlePart7.AutoSize = true;
            this.lbArticlePart7.Location = new System.Drawing.Point(6, 178);
            this.lbArticlePart7.Name = "lbArticlePart7";
            this.lbArticlePart7.Size = new System.Drawing.Size(61, 13);
            this.lbArticlePart7.TabIndex = 12;
            this.lbArticlePart7.Text = "ArticlePart7";
            // 
            // tblbArticlePart7
            // 
            this.tblbArticlePart7.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tblbArticlePart7.Location = new System.Drawing.Point(117, 175);
            this.tblbArticlePart7.MaxLength = 50;
            this.tblbArticlePart7.Name = "tblbArticlePart7";
            this.tblbArticlePart7.Size = new System.Drawing.Size(171, 20);
            this.tblbArticlePart7.TabIndex = 13;
            // 
            // lbArticlePart8
            // 
            this.lbArticlePart8.AutoSize = true;
            this.lbArticlePart8.Location = new System.Drawing.Point(6, 204);
            this.lbArticlePart8.Name = "lbArticlePart8";
            this.lbArticlePart8.Size = new System.Drawing.Size(61, 13);
            this.lbArticlePart8.TabIndex = 14;
            this.lbArticlePart8.Text = "ArticlePart8";
            // 
            // tblbArticlePart8
            // 
            this.tblbArticlePart8.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tblbArticlePart8.Location = new System.Drawing.Point(117, 201);
            this.tblbArticlePart8.MaxLength = 50;
            this.tblbArticlePart8.Name = "tblbArticlePart8";
            this.tblbArticlePart8.Size = new System.Drawing.Size(171, 20);
            this.tblbArticlePart8.TabIndex = 15;
            // 
            // lbArticlePart9
            // 
            this.lbArticlePart9.AutoSize = true;
            this.lbArticlePart9.Location = new System.Drawing.Point(6, 230);
            this.lbArticlePart9.Name = "lbArticlePart9";
            this.lbArticlePart9.Size = new System.Drawing.Size(61, 13);
            this.lbArticlePart9.TabIndex = 16;
            this.lbArticlePart9.Text = "ArticlePart9";
            // 
            // tblbArticlePart9
            // 
            this.tblbArticlePart9.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tblbArticlePart9.Location = new System.Drawing.Point(117, 227);
            this.tblbArticlePart9.MaxLength = 50;
            this.tblbArticlePart9.Name = "tblbArticlePart9";
            this.tblbArticlePart9.Size = new System.Drawing.Size(171, 20);
            this.tblbArticlePart9.TabIndex = 17;
            // 
            // lbArticlePart10
            // 
            this.lbArticlePart10.AutoSize = true;
            this.lbArticlePart10.Location = new System.Drawing.Point(6, 256);
            this.lbArticlePart10.Name = "lbArticlePart10";
            this.lbArticlePart10.Size = new System.Drawing.Size(67, 13);
            this.lbArticlePart10.TabIndex = 18;
            this.lbArticlePart10.Text = "ArticlePart10";
            // 
            // tblbArticlePart10
            // 
            this.tblbArticlePart10.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tblbArticlePart10.Location = new System.Drawing.Point(117, 253);
            this.tblbArticlePart10.MaxLength = 50;
            this.tblbArticlePart10.Name = "tblbArticlePart10";
            this.tblbArticlePart10.Size = new System.Drawing.Size(171, 20);
            this.tblbArticlePart10.TabIndex = 19;
            // 
            // olvProductionDate
            // 
            this.olvProductionDate.AllColumns.Add(this.olvColMdeLogDayDateMin);
            this.olvProductionDate.AllColumns.Add(this.olvColMachines);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart1);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart2);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart3);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart4);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart5);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart6);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart7);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart8);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart9);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart10);
            this.olvProductionDate.AllColumns.Add(this.olvColTCMMin);
            this.olvProductionDate.AllColumns.Add(this.olvColTCMAvg);
            this.olvProductionDate.AllColumns.Add(this.olvColTCMMax);
            this.olvProductionDate.AllColumns.Add(this.olvColTCG);
            this.olvProductionDate.AllColumns.Add(this.olvColNbrPieces);
            this.olvProductionDate.CellEditUseWholeCell = false;
            this.olvProductionDate.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.olvColMdeLogDayDateMin,
            this.olvColMachines,
            this.olvColArticlePart1,
            this.olvColArticlePart2,
            this.olvColArticlePart3,
            this.olvColArticlePart4,
            this.olvColArticlePart5,
            this.olvColArticlePart6,
            this.olvColArticlePart7,
            this.olvColArticlePart8,
            this.olvColArticlePart9,
            this.olvColArticlePart10,
            this.olvColTCMMin,
            this.olvColTCMAvg,
            this.olvColTCMMax,
            this.olvColTCG,
            this.olvColNbrPieces});
            this.olvProductionDate.Cursor = System.Windows.Forms.Cursors.Default;
            this.olvProductionDate.Dock = System.Windows.Forms.DockStyle.Fill;
            this.olvProductionDate.FullRowSelect = true;
            this.olvProductionDate.GridLines = true;
            this.olvProductionDate.Location = new System.Drawing.Point(0, 0);
            this.olvProductionDate.Name = "olvProductionDate";
            this.olvProductionDate.ShowGroups = false;
            this.olvProductionDate.Size = new System.Drawing.Size(716, 512);
            this.olvProductionDate.TabIndex = 0;
            this.olvProductionDate.UseCompatibleStateImageBehavior = false;
            this.olvProductionDate.View = System.Windows.Forms.View.Details;
            // 
            // olvColMdeLogDayDateMin
            // 
            this.olvColMdeLogDayDateMin.AspectName = "MdeLogDayDateMin";
            this.olvColMdeLogDayDateMin.AspectToStringFormat = "{0:d}";
            this.olvColMdeLogDayDateMin.Text = "MdeLogDayDateMin";
            this.olvColMdeLogDayDateMin.Width = 90;
            // 
            // olvColMachines
            // 
            this.olvColMachines.AspectName = "Machines";
            this.olvColMachines.Text = "Machines";
            this.olvColMachines.Width = 120;
            // 
            // olvColArticlePart1
            // 
            this.olvColArticlePart1.AspectName = "ArticlePart1";
            this.olvColArticlePart1.Text = "ArticlePart1";
            this.olvColArticlePart1.Width = 100;
            // 
            // olvColArticlePart2
            // 
            this.olvColArticlePart2.AspectName = "ArticlePart2";
            this.olvColArticlePart2.Text = "ArticlePart2";
            this.olvColArticlePart2.Width = 100;
            // 
            // olvColArticlePart3
            // 
            this.olvColArticlePart3.AspectName = "ArticlePart3";
            this.olvColArticlePart3.Text = "ArticlePart3";
            this.olvColArticlePart3.Width = 100;
            // 
            // olvColArticlePart4
            // 
            this.olvColArticlePart4.AspectName = "ArticlePart4";
            this.olvColArticlePart4.Text = "ArticlePart4";
            this.olvColArticlePart4.Width = 100;
            // 
            // olvColArticlePart5
            // 
            this.olvColArticlePart5.AspectName = "ArticlePart5";
            this.olvColArticlePart5.Text = "ArticlePart5";
            this.olvColArticlePart5.Width = 100;
            // 
            // olvColArticlePart6
            // 
            this.olvColArticlePart6.AspectName = "ArticlePart6";
            this.olvColArticlePart6.Text = "ArticlePart6";
            this.olvColArticlePart6.Width = 100;
            // 
            // olvColArticlePart7
            // 
            this.olvColArticlePart7.AspectName = "ArticlePart7";
            this.olvColArticlePart7.Text = "ArticlePart7";
            this.olvColArticlePart7.Width = 100;
            // 
            // olvColArticlePart8
            // 
            this.olvColArticlePart8.AspectName = "ArticlePart8";
            this.olvColArticlePart8.Text = "ArticlePart8";
            this.olvColArticlePart8.Width = 100;
            // 
            // olvColArticlePart9
            // 
            this.olvColArticlePart9.AspectName = "ArticlePart9";
            this.olvColArticlePart9.Text = "ArticlePart9";
            this.olvColArticlePart9.Width = 100;
            // 
            // olvColArticlePart10
            // 
            this.olvColArticlePart10.AspectName = "ArticlePart10";
            this.olvColArticlePart10.Text = "ArticlePart10";
            this.olvColArticlePart10.Width = 100;
            // 
            // olvColTCMMin
            // 
            this.olvColTCMMin.AspectName = "TCMMin";
            this.olvColTCMMin.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.olvColTCMMin.Tag = "";
            this.olvColTCMMin.Text = "TCMMin";
            this.olvColTCMMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.olvColTCMMin.Width = 80;
            // 
            // olvColTCMAvg
            // 
            this.olvColTCMAvg.AspectName = "TCMAvg";
            this.olvColTCMAvg.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.olvColTCMAvg.Text = "TCMAvg";
            this.olvColTCMAvg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.olvColTCMAvg.Width = 80;
            // 
            // olvColTCMMax
            // 
            this.olvColTCMMax.AspectName = "TCMMax";
            this.olvColTCMMax.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.olvColTCMMax.Text = "TCMMax";
            this.olvColTCMMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.olvColTCMMax.Width = 80;
            // 
            // olvColTCG
            // 
            this.olvColTCG.AspectName = "TCG";
            this.olvColTCG.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.olvColTCG.Text = "TCG";
            this.olvColTCG.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.olvColTCG.Width = 80;
            // 
            // olvColNbrPieces
            // 
            this.olvColNbrPieces.AspectName = "NbrPieces";
            this.olvColNbrPieces.Text = "NbrPieces";
            this.olvColNbrPieces.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // FormSearchLogsOnArticle
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1034, 512);
            this.Controls.Add(this.splitContainer1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(1050, 550);
            this.Name = "FormSearchLogsOnArticle";
            this.Text = "FormSearchProduction";
            this.Load += new System.EventHandler(this.FormSearchProduction_Load);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel1.PerformLayout();
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.gbDateInterval.ResumeLayout(false);
            this.gbDateInterval.PerformLayout();
            this.gbArticlePart.ResumeLayout(false);
            this.gbArticlePart.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.olvProductionDate)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.TextBox tblbArticlePart1;
        private System.Windows.Forms.Label lbArticlePart1;
        private System.Windows.Forms.Label lbArticlePart2;
        private System.Windows.Forms.TextBox tblbArticlePart2;
        private System.Windows.Forms.DateTimePicker dtpDateEnd;
        private System.Windows.Forms.GroupBox gbDateInterval;
        private System.Windows.Forms.Label lbDateEnd;
        private System.Windows.Forms.DateTimePicker dtpDateBegin;
        private System.Windows.Forms.Label lbDateBegin;
        private System.Windows.Forms.GroupBox gbArticlePart;
        private System.Windows.Forms.Label lbArticlePart9;
        private System.Windows.Forms.TextBox tblbArticlePart9;
        private System.Windows.Forms.Label lbArticlePart10;
        private System.Windows.Forms.Label lbArticlePart7;
        private System.Windows.Forms.TextBox tblbArticlePart4;
        private System.Windows.Forms.Label lbArticlePart8;
        private System.Windows.Forms.TextBox tblbArticlePart3;
        private System.Windows.Forms.Label lbArticlePart5;
        private System.Windows.Forms.TextBox tblbArticlePart10;
        private System.Windows.Forms.Label lbArticlePart6;
        private System.Windows.Forms.TextBox tblbArticlePart6;
        private System.Windows.Forms.Label lbArticlePart3;
        private System.Windows.Forms.TextBox tblbArticlePart7;
        private System.Windows.Forms.Label lbArticlePart4;
        private System.Windows.Forms.TextBox tblbArticlePart5;
        private System.Windows.Forms.TextBox tblbArticlePart8;
        private System.Windows.Forms.Button btnSearch;
        private BrightIdeasSoftware.ObjectListView olvProductionDate;
        private BrightIdeasSoftware.OLVColumn olvColMdeLogDayDateMin;
        private BrightIdeasSoftware.OLVColumn olvColMachines;
        private BrightIdeasSoftware.OLVColumn olvColArticlePart1;
        private BrightIdeasSoftware.OLVColumn olvColArticlePart2;
        private BrightIdeasSoftware.OLVColumn olvColArticlePart3;
        private BrightIdeasSoftware.OLVColumn olvColArticlePart4;
        private BrightIdeasSoftware.OLVColumn olvColArticlePart5;
        private BrightIdeasSoftware.OLVColumn olvColArticlePart6;
        private BrightIdeasSoftware.OLVColumn olvColArticlePart7;
        private BrightIdeasSoftware.OLVColumn olvColArticlePart8;
        private BrightIdeasSoftware.OLVColumn olvColArticlePart9;
        private BrightIdeasSoftware.OLVColumn olvColArticlePart10;
        private System.Windows.Forms.Button btnShowGraph;
        private BrightIdeasSoftware.OLVColumn olvColTCMMin;
        private BrightIdeasSoftware.OLVColumn olvColTCMAvg;
        private BrightIdeasSoftware.OLVColumn olvColTCMMax;
        private System.Windows.Forms.Button btnExcelReport;
        private System.Windows.Forms.CheckBox checkBoxTCMmin;
        private BrightIdeasSoftware.OLVColumn olvColTCG;
        private BrightIdeasSoftware.OLVColumn olvColNbrPieces;
    }
}
