namespace GarbeNex
{
  partial class FormGraphs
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

    #region Windows Form Designer generated code
    private void InitializeComponent()
    {
      System.Windows.Forms.DataVisualization.Charting.ChartArea chartArea1 = new System.Windows.Forms.DataVisualization.Charting.ChartArea();
      System.Windows.Forms.DataVisualization.Charting.Legend legend1 = new System.Windows.Forms.DataVisualization.Charting.Legend();
      System.Windows.Forms.DataVisualization.Charting.Series series1 = new System.Windows.Forms.DataVisualization.Charting.Series();
      System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
      System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
      System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
      System.Windows.Forms.DataVisualization.Charting.ChartArea chartArea2 = new System.Windows.Forms.DataVisualization.Charting.ChartArea();
      System.Windows.Forms.DataVisualization.Charting.Legend legend2 = new System.Windows.Forms.DataVisualization.Charting.Legend();
      System.Windows.Forms.DataVisualization.Charting.Series series2 = new System.Windows.Forms.DataVisualization.Charting.Series();
      System.Windows.Forms.DataVisualization.Charting.ChartArea chartArea3 = new System.Windows.Forms.DataVisualization.Charting.ChartArea();
      System.Windows.Forms.DataVisualization.Charting.Legend legend3 = new System.Windows.Forms.DataVisualization.Charting.Legend();
      System.Windows.Forms.DataVisualization.Charting.Series series3 = new System.Windows.Forms.DataVisualization.Charting.Series();
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormGraphs));
      this.pTop = new System.Windows.Forms.Panel();
      this.lJours = new System.Windows.Forms.Label();
      this.lPlus = new System.Windows.Forms.Label();
      this.nudAddDays = new System.Windows.Forms.NumericUpDown();
      this.dtpTimeFrom = new System.Windows.Forms.DateTimePicker();
      this.dtpDateFrom = new System.Windows.Forms.DateTimePicker();
      this.btnRecalc = new System.Windows.Forms.Button();
      this.lTimeTo = new System.Windows.Forms.Label();
      this.lTimeFrom = new System.Windows.Forms.Label();
      this.lDateFrom = new System.Windows.Forms.Label();
      this.lDateTo = new System.Windows.Forms.Label();
      this.dtpDateTo = new System.Windows.Forms.DateTimePicker();
      this.dtpTimeTo = new System.Windows.Forms.DateTimePicker();
      this.pMiddle = new System.Windows.Forms.Panel();
      this.panel3 = new System.Windows.Forms.Panel();
      this.splitVert = new System.Windows.Forms.SplitContainer();
      this.splitDonutsGrid = new System.Windows.Forms.SplitContainer();
      this.chPieAll = new System.Windows.Forms.DataVisualization.Charting.Chart();
      this.dgvTotalSerie = new System.Windows.Forms.DataGridView();
      this.splitHoriz = new System.Windows.Forms.SplitContainer();
      this.chCol1 = new System.Windows.Forms.DataVisualization.Charting.Chart();
      this.chCol2 = new System.Windows.Forms.DataVisualization.Charting.Chart();
      this.panel1 = new System.Windows.Forms.Panel();
      this.panel4 = new System.Windows.Forms.Panel();
      this.clbMachines = new System.Windows.Forms.CheckedListBox();
      this.panel2 = new System.Windows.Forms.Panel();
      this.gbEquipes = new System.Windows.Forms.GroupBox();
      this.clbEquipes = new System.Windows.Forms.CheckedListBox();
      this.cbMachServer = new System.Windows.Forms.CheckBox();
      this.btnNone = new System.Windows.Forms.Button();
      this.btnAll = new System.Windows.Forms.Button();
      this.pBottom = new System.Windows.Forms.Panel();
      this.lArticle = new System.Windows.Forms.Label();
      this.cbArticle = new System.Windows.Forms.ComboBox();
      this.lTemplate = new System.Windows.Forms.Label();
      this.cbTemplate = new System.Windows.Forms.ComboBox();
      this.btnClose = new System.Windows.Forms.Button();
      this.btnClipboard = new System.Windows.Forms.Button();
      this.btnExport = new System.Windows.Forms.Button();
      this.folderBrowserDlg = new System.Windows.Forms.FolderBrowserDialog();
      this.Key = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.ValuePercent = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.ValueHours = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.pTop.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(this.nudAddDays)).BeginInit();
      this.pMiddle.SuspendLayout();
      this.panel3.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(this.splitVert)).BeginInit();
      this.splitVert.Panel1.SuspendLayout();
      this.splitVert.Panel2.SuspendLayout();
      this.splitVert.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(this.splitDonutsGrid)).BeginInit();
      this.splitDonutsGrid.Panel1.SuspendLayout();
      this.splitDonutsGrid.Panel2.SuspendLayout();
      this.splitDonutsGrid.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(this.chPieAll)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.dgvTotalSerie)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.splitHoriz)).BeginInit();
      this.splitHoriz.Panel1.SuspendLayout();
      this.splitHoriz.Panel2.SuspendLayout();
      this.splitHoriz.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(this.chCol1)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.chCol2)).BeginInit();
      this.panel1.SuspendLayout();
      this.panel4.SuspendLayout();
      this.panel2.SuspendLayout();
      this.gbEquipes.SuspendLayout();
      this.pBottom.SuspendLayout();
      this.SuspendLayout();
      // 
      // pTop
      // 
      this.pTop.Controls.Add(this.lJours);
      this.pTop.Controls.Add(this.lPlus);
      this.pTop.Controls.Add(this.nudAddDays);
      this.pTop.Controls.Add(this.dtpTimeFrom);
      this.pTop.Controls.Add(this.dtpDateFrom);
      this.pTop.Controls.Add(this.btnRecalc);
      this.pTop.Controls.Add(this.lTimeTo);
      this.pTop.Controls.Add(this.lTimeFrom);
      this.pTop.Controls.Add(this.lDateFrom);
      this.pTop.Controls.Add(this.lDateTo);
      this.pTop.Controls.Add(this.dtpDateTo);
      this.pTop.Controls.Add(this.dtpTimeTo);
      this.pTop.Dock = System.Windows.Forms.DockStyle.Top;
      this.pTop.Location = new System.Drawing.Point(0, 0);
      this.pTop.Name = "pTop";
      this.pTop.Size = new System.Drawing.Size(1008, 82);
      this.pTop.TabIndex = 9;
      // 
      // lJours
      // 
      this.lJours.AutoSize = true;
      this.lJours.Location = new System.Drawing.Point(521, 28);
      this.lJours.Name = "lJours";
      this.lJours.Size = new System.Drawing.Size(29, 13);
      this.lJours.TabIndex = 25;
      this.lJours.Text = "jours";
      // 
      // lPlus
      // 
      this.lPlus.AutoSize = true;
      this.lPlus.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.lPlus.Location = new System.Drawing.Point(442, 22);
      this.lPlus.Name = "lPlus";
      this.lPlus.Size = new System.Drawing.Size(22, 24);
      this.lPlus.TabIndex = 24;
      this.lPlus.Text = "+";
      // 
      // nudAddDays
      // 
      this.nudAddDays.Location = new System.Drawing.Point(466, 24);
      this.nudAddDays.Name = "nudAddDays";
      this.nudAddDays.Size = new System.Drawing.Size(49, 20);
      this.nudAddDays.TabIndex = 23;
      this.nudAddDays.ValueChanged += new System.EventHandler(this.nudAddDays_ValueChanged);
      this.nudAddDays.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.nudAddDays_KeyPress);
      // 
      // dtpTimeFrom
      // 
      this.dtpTimeFrom.Format = System.Windows.Forms.DateTimePickerFormat.Time;
      this.dtpTimeFrom.Location = new System.Drawing.Point(227, 24);
      this.dtpTimeFrom.Name = "dtpTimeFrom";
      this.dtpTimeFrom.ShowUpDown = true;
      this.dtpTimeFrom.Size = new System.Drawing.Size(200, 20);
      this.dtpTimeFrom.TabIndex = 22;
      // 
      // dtpDateFrom
      // 
      this.dtpDateFrom.Location = new System.Drawing.Point(12, 24);
      this.dtpDateFrom.Name = "dtpDateFrom";
      this.dtpDateFrom.Size = new System.Drawing.Size(200, 20);
      this.dtpDateFrom.TabIndex = 21;
      this.dtpDateFrom.ValueChanged += new System.EventHandler(this.dtpDateFrom_ValueChanged);
      // 
      // btnRecalc
      // 
      this.btnRecalc.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
      this.btnRecalc.Location = new System.Drawing.Point(13, 52);
      this.btnRecalc.Name = "btnRecalc";
      this.btnRecalc.Size = new System.Drawing.Size(983, 23);
      this.btnRecalc.TabIndex = 18;
      this.btnRecalc.Text = "Recalculer";
      this.btnRecalc.UseVisualStyleBackColor = true;
      this.btnRecalc.Click += new System.EventHandler(this.btnRecalc_Click);
      // 
      // lTimeTo
      // 
      this.lTimeTo.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
      this.lTimeTo.AutoSize = true;
      this.lTimeTo.Location = new System.Drawing.Point(792, 9);
      this.lTimeTo.Name = "lTimeTo";
      this.lTimeTo.Size = new System.Drawing.Size(19, 13);
      this.lTimeTo.TabIndex = 16;
      this.lTimeTo.Text = "à :";
      // 
      // lTimeFrom
      // 
      this.lTimeFrom.AutoSize = true;
      this.lTimeFrom.Location = new System.Drawing.Point(224, 8);
      this.lTimeFrom.Name = "lTimeFrom";
      this.lTimeFrom.Size = new System.Drawing.Size(19, 13);
      this.lTimeFrom.TabIndex = 15;
      this.lTimeFrom.Text = "à :";
      // 
      // lDateFrom
      // 
      this.lDateFrom.AutoSize = true;
      this.lDateFrom.Location = new System.Drawing.Point(10, 8);
      this.lDateFrom.Name = "lDateFrom";
      this.lDateFrom.Size = new System.Drawing.Size(25, 13);
      this.lDateFrom.TabIndex = 14;
      this.lDateFrom.Text = "du :";
      // 
      // lDateTo
      // 
      this.lDateTo.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
      this.lDateTo.AutoSize = true;
      this.lDateTo.Location = new System.Drawing.Point(577, 8);
      this.lDateTo.Name = "lDateTo";
      this.lDateTo.Size = new System.Drawing.Size(25, 13);
      this.lDateTo.TabIndex = 13;
      this.lDateTo.Text = "au :";
      // 
      // dtpDateTo
      // 
      this.dtpDateTo.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
      this.dtpDateTo.Location = new System.Drawing.Point(580, 24);
      this.dtpDateTo.Name = "dtpDateTo";
      this.dtpDateTo.Size = new System.Drawing.Size(200, 20);
      this.dtpDateTo.TabIndex = 12;
      this.dtpDateTo.ValueChanged += new System.EventHandler(this.dtpDateTo_ValueChanged);
      // 
      // dtpTimeTo
      // 
      this.dtpTimeTo.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
      this.dtpTimeTo.Format = System.Windows.Forms.DateTimePickerFormat.Time;
      this.dtpTimeTo.Location = new System.Drawing.Point(795, 24);
      this.dtpTimeTo.Name = "dtpTimeTo";
      this.dtpTimeTo.ShowUpDown = true;
      this.dtpTimeTo.Size = new System.Drawing.Size(200, 20);
      this.dtpTimeTo.TabIndex = 10;
      this.dtpTimeTo.ValueChanged += new System.EventHandler(this.dtpTimeTo_ValueChanged);
      // 
      // pMiddle
      // 
      this.pMiddle.Controls.Add(this.panel3);
      this.pMiddle.Controls.Add(this.panel1);
      this.pMiddle.Dock = System.Windows.Forms.DockStyle.Fill;
      this.pMiddle.Location = new System.Drawing.Point(0, 82);
      this.pMiddle.Name = "pMiddle";
      this.pMiddle.Size = new System.Drawing.Size(1008, 500);
      this.pMiddle.TabIndex = 10;
      // 
      // panel3
      // 
      this.panel3.Controls.Add(this.splitVert);
      this.panel3.Dock = System.Windows.Forms.DockStyle.Fill;
      this.panel3.Location = new System.Drawing.Point(174, 0);
      this.panel3.Name = "panel3";
      this.panel3.Size = new System.Drawing.Size(834, 500);
      this.panel3.TabIndex = 20;
      // 
      // splitVert
      // 
      this.splitVert.Dock = System.Windows.Forms.DockStyle.Fill;
      this.splitVert.Location = new System.Drawing.Point(0, 0);
      this.splitVert.Name = "splitVert";
      this.splitVert.Panel1.Controls.Add(this.splitDonutsGrid);
      this.splitVert.Panel2.Controls.Add(this.splitHoriz);
      this.splitVert.Size = new System.Drawing.Size(834, 500);
      this.splitVert.SplitterDistance = 291;
      this.splitVert.SplitterWidth = 8;
      this.splitVert.TabIndex = 0;
      // 
      // splitDonutsGrid
      // 
      this.splitDonutsGrid.Dock = System.Windows.Forms.DockStyle.Fill;
      this.splitDonutsGrid.Location = new System.Drawing.Point(0, 0);
      this.splitDonutsGrid.Name = "splitDonutsGrid";
      this.splitDonutsGrid.Panel1.Controls.Add(this.chPieAll);
      this.splitDonutsGrid.Panel2.Controls.Add(this.dgvTotalSerie);
      this.splitDonutsGrid.Panel2Collapsed = true;
      this.splitDonutsGrid.Size = new System.Drawing.Size(291, 500);
      this.splitDonutsGrid.SplitterDistance = 220;
      this.splitDonutsGrid.SplitterWidth = 2;
      this.splitDonutsGrid.TabIndex = 20;
      // 
      // chPieAll
      // 
      chartArea1.Name = "ChartArea1";
      this.chPieAll.ChartAreas.Add(chartArea1);
      this.chPieAll.Dock = System.Windows.Forms.DockStyle.Fill;
      legend1.Alignment = System.Drawing.StringAlignment.Center;
      legend1.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom;
      legend1.Name = "Legend1";
      this.chPieAll.Legends.Add(legend1);
      this.chPieAll.Location = new System.Drawing.Point(0, 0);
      this.chPieAll.Name = "chPieAll";
      series1.ChartArea = "ChartArea1";
      series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Doughnut;
      series1.CustomProperties = "DoughnutRadius=80, PieDrawingStyle=SoftEdge";
      series1.Legend = "Legend1";
      series1.Name = "Series1";
      this.chPieAll.Series.Add(series1);
      this.chPieAll.Size = new System.Drawing.Size(291, 500);
      this.chPieAll.TabIndex = 19;
      this.chPieAll.Text = "chart1";
      this.chPieAll.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.chPieAll_MouseDoubleClick);
      // 
      // dgvTotalSerie
      // 
      this.dgvTotalSerie.AllowUserToAddRows = false;
      this.dgvTotalSerie.AllowUserToDeleteRows = false;
      this.dgvTotalSerie.AllowUserToResizeRows = false;
      this.dgvTotalSerie.BackgroundColor = System.Drawing.Color.White;
      this.dgvTotalSerie.BorderStyle = System.Windows.Forms.BorderStyle.None;
      this.dgvTotalSerie.CausesValidation = false;
      this.dgvTotalSerie.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable;
      dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
      dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
      dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
      dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
      dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
      dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
      this.dgvTotalSerie.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
      this.dgvTotalSerie.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      this.dgvTotalSerie.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Key,
            this.ValuePercent,
            this.ValueHours});
      dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
      dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window;
      dataGridViewCellStyle2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText;
      dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Window;
      dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText;
      dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
      this.dgvTotalSerie.DefaultCellStyle = dataGridViewCellStyle2;
      this.dgvTotalSerie.Dock = System.Windows.Forms.DockStyle.Fill;
      this.dgvTotalSerie.EnableHeadersVisualStyles = false;
      this.dgvTotalSerie.Location = new System.Drawing.Point(0, 0);
      this.dgvTotalSerie.MultiSelect = false;
      this.dgvTotalSerie.Name = "dgvTotalSerie";
      this.dgvTotalSerie.ReadOnly = true;
      this.dgvTotalSerie.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None;
      this.dgvTotalSerie.RowHeadersVisible = false;
      dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
      this.dgvTotalSerie.RowsDefaultCellStyle = dataGridViewCellStyle3;
      this.dgvTotalSerie.RowTemplate.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
      this.dgvTotalSerie.ScrollBars = System.Windows.Forms.ScrollBars.None;
      this.dgvTotalSerie.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
      this.dgvTotalSerie.ShowCellErrors = false;
      this.dgvTotalSerie.ShowCellToolTips = false;
      this.dgvTotalSerie.ShowEditingIcon = false;
      this.dgvTotalSerie.ShowRowErrors = false;
      this.dgvTotalSerie.Size = new System.Drawing.Size(96, 100);
      this.dgvTotalSerie.TabIndex = 0;
      this.dgvTotalSerie.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.dgvTotalSerie_CellFormatting);
      // 
      // splitHoriz
      // 
      this.splitHoriz.Dock = System.Windows.Forms.DockStyle.Fill;
      this.splitHoriz.Location = new System.Drawing.Point(0, 0);
      this.splitHoriz.Name = "splitHoriz";
      this.splitHoriz.Orientation = System.Windows.Forms.Orientation.Horizontal;
      this.splitHoriz.Panel1.Controls.Add(this.chCol1);
      this.splitHoriz.Panel2.Controls.Add(this.chCol2);
      this.splitHoriz.Size = new System.Drawing.Size(535, 500);
      this.splitHoriz.SplitterDistance = 239;
      this.splitHoriz.SplitterWidth = 8;
      this.splitHoriz.TabIndex = 0;
      // 
      // chCol1
      // 
      chartArea2.Name = "ChartArea1";
      this.chCol1.ChartAreas.Add(chartArea2);
      this.chCol1.Dock = System.Windows.Forms.DockStyle.Fill;
      legend2.Name = "Legend1";
      this.chCol1.Legends.Add(legend2);
      this.chCol1.Location = new System.Drawing.Point(0, 0);
      this.chCol1.Name = "chCol1";
      series2.ChartArea = "ChartArea1";
      series2.Legend = "Legend1";
      series2.Name = "Series1";
      this.chCol1.Series.Add(series2);
      this.chCol1.Size = new System.Drawing.Size(535, 239);
      this.chCol1.TabIndex = 24;
      this.chCol1.Text = "chart3";
      this.chCol1.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.chCol1_MouseDoubleClick);
      // 
      // chCol2
      // 
      chartArea3.Name = "ChartArea1";
      this.chCol2.ChartAreas.Add(chartArea3);
      this.chCol2.Dock = System.Windows.Forms.DockStyle.Fill;
      legend3.Name = "Legend1";
      this.chCol2.Legends.Add(legend3);
      this.chCol2.Location = new System.Drawing.Point(0, 0);
      this.chCol2.Name = "chCol2";
      series3.ChartArea = "ChartArea1";
      series3.Legend = "Legend1";
      series3.Name = "Series1";
      this.chCol2.Series.Add(series3);
      this.chCol2.Size = new System.Drawing.Size(535, 253);
      this.chCol2.TabIndex = 23;
      this.chCol2.Text = "chart3";
      this.chCol2.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.chCol2_MouseDoubleClick);
      // 
      // panel1
      // 
      this.panel1.Controls.Add(this.panel4);
      this.panel1.Controls.Add(this.panel2);
      this.panel1.Dock = System.Windows.Forms.DockStyle.Left;
      this.panel1.Location = new System.Drawing.Point(0, 0);
      this.panel1.Name = "panel1";
      this.panel1.Size = new System.Drawing.Size(174, 500);
      this.panel1.TabIndex = 18;
      // 
      // panel4
      // 
      this.panel4.Controls.Add(this.clbMachines);
      this.panel4.Dock = System.Windows.Forms.DockStyle.Fill;
      this.panel4.Location = new System.Drawing.Point(0, 0);
      this.panel4.Name = "panel4";
      this.panel4.Padding = new System.Windows.Forms.Padding(3);
      this.panel4.Size = new System.Drawing.Size(174, 317);
      this.panel4.TabIndex = 1;
      // 
      // clbMachines
      // 
      this.clbMachines.CheckOnClick = true;
      this.clbMachines.Dock = System.Windows.Forms.DockStyle.Fill;
      this.clbMachines.FormattingEnabled = true;
      this.clbMachines.Location = new System.Drawing.Point(3, 3);
      this.clbMachines.Name = "clbMachines";
      this.clbMachines.Size = new System.Drawing.Size(168, 311);
      this.clbMachines.TabIndex = 5;
      // 
      // panel2
      // 
      this.panel2.Controls.Add(this.gbEquipes);
      this.panel2.Controls.Add(this.cbMachServer);
      this.panel2.Controls.Add(this.btnNone);
      this.panel2.Controls.Add(this.btnAll);
      this.panel2.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.panel2.Location = new System.Drawing.Point(0, 317);
      this.panel2.Name = "panel2";
      this.panel2.Size = new System.Drawing.Size(174, 183);
      this.panel2.TabIndex = 0;
      // 
      // gbEquipes
      // 
      this.gbEquipes.Controls.Add(this.clbEquipes);
      this.gbEquipes.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.gbEquipes.Location = new System.Drawing.Point(0, 57);
      this.gbEquipes.Name = "gbEquipes";
      this.gbEquipes.Size = new System.Drawing.Size(174, 126);
      this.gbEquipes.TabIndex = 10;
      this.gbEquipes.TabStop = false;
      this.gbEquipes.Text = "Equipes";
      // 
      // clbEquipes
      // 
      this.clbEquipes.CheckOnClick = true;
      this.clbEquipes.Dock = System.Windows.Forms.DockStyle.Fill;
      this.clbEquipes.FormattingEnabled = true;
      this.clbEquipes.Location = new System.Drawing.Point(3, 16);
      this.clbEquipes.Name = "clbEquipes";
      this.clbEquipes.Size = new System.Drawing.Size(168, 107);
      this.clbEquipes.TabIndex = 10;
      this.clbEquipes.ItemCheck += new System.Windows.Forms.ItemCheckEventHandler(this.clbEquipes_ItemCheck);
      // 
      // cbMachServer
      // 
      this.cbMachServer.AutoSize = true;
      this.cbMachServer.Location = new System.Drawing.Point(7, 6);
      this.cbMachServer.Name = "cbMachServer";
      this.cbMachServer.Size = new System.Drawing.Size(125, 17);
      this.cbMachServer.TabIndex = 8;
      this.cbMachServer.Text = "Machines du serveur";
      this.cbMachServer.UseVisualStyleBackColor = true;
      this.cbMachServer.CheckedChanged += new System.EventHandler(this.cbMachServer_CheckedChanged);
      // 
      // btnNone
      // 
      this.btnNone.Location = new System.Drawing.Point(81, 29);
      this.btnNone.Name = "btnNone";
      this.btnNone.Size = new System.Drawing.Size(68, 23);
      this.btnNone.TabIndex = 7;
      this.btnNone.Text = "Aucune";
      this.btnNone.UseVisualStyleBackColor = true;
      this.btnNone.Click += new System.EventHandler(this.btnNone_Click);
      // 
      // btnAll
      // 
      this.btnAll.Location = new System.Drawing.Point(7, 29);
      this.btnAll.Name = "btnAll";
      this.btnAll.Size = new System.Drawing.Size(68, 23);
      this.btnAll.TabIndex = 6;
      this.btnAll.Text = "Toutes";
      this.btnAll.UseVisualStyleBackColor = true;
      this.btnAll.Click += new System.EventHandler(this.btnAll_Click);
      // 
      // pBottom
      // 
      this.pBottom.Controls.Add(this.lArticle);
      this.pBottom.Controls.Add(this.cbArticle);
      this.pBottom.Controls.Add(this.lTemplate);
      this.pBottom.Controls.Add(this.cbTemplate);
      this.pBottom.Controls.Add(this.btnClose);
      this.pBottom.Controls.Add(this.btnClipboard);
      this.pBottom.Controls.Add(this.btnExport);
      this.pBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.pBottom.Location = new System.Drawing.Point(0, 582);
      this.pBottom.Name = "pBottom";
      this.pBottom.Size = new System.Drawing.Size(1008, 54);
      this.pBottom.TabIndex = 11;
      // 
      // lArticle
      // 
      this.lArticle.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
      this.lArticle.AutoSize = true;
      this.lArticle.Location = new System.Drawing.Point(443, 24);
      this.lArticle.Name = "lArticle";
      this.lArticle.Size = new System.Drawing.Size(39, 13);
      this.lArticle.TabIndex = 6;
      this.lArticle.Text = "Article:";
      // 
      // cbArticle
      // 
      this.cbArticle.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
      this.cbArticle.FormattingEnabled = true;
      this.cbArticle.Location = new System.Drawing.Point(488, 21);
      this.cbArticle.Name = "cbArticle";
      this.cbArticle.Size = new System.Drawing.Size(241, 21);
      this.cbArticle.TabIndex = 5;
      // 
      // lTemplate
      // 
      this.lTemplate.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
      this.lTemplate.AutoSize = true;
      this.lTemplate.Location = new System.Drawing.Point(10, 24);
      this.lTemplate.Name = "lTemplate";
      this.lTemplate.Size = new System.Drawing.Size(54, 13);
      this.lTemplate.TabIndex = 4;
      this.lTemplate.Text = "Template:";
      // 
      // cbTemplate
      // 
      this.cbTemplate.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
      this.cbTemplate.FormattingEnabled = true;
      this.cbTemplate.Location = new System.Drawing.Point(68, 21);
      this.cbTemplate.Name = "cbTemplate";
      this.cbTemplate.Size = new System.Drawing.Size(249, 21);
      this.cbTemplate.TabIndex = 3;
      // 
      // btnClose
      // 
      this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
      this.btnClose.Location = new System.Drawing.Point(921, 19);
      this.btnClose.Name = "btnClose";
      this.btnClose.Size = new System.Drawing.Size(75, 23);
      this.btnClose.TabIndex = 2;
      this.btnClose.Text = "Fermer";
      this.btnClose.UseVisualStyleBackColor = true;
      this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
      // 
      // btnClipboard
      // 
      this.btnClipboard.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
      this.btnClipboard.Location = new System.Drawing.Point(783, 19);
      this.btnClipboard.Name = "btnClipboard";
      this.btnClipboard.Size = new System.Drawing.Size(115, 23);
      this.btnClipboard.TabIndex = 1;
      this.btnClipboard.Text = "Presse-papier";
      this.btnClipboard.UseVisualStyleBackColor = true;
      this.btnClipboard.Click += new System.EventHandler(this.btnClipboard_Click);
      // 
      // btnExport
      // 
      this.btnExport.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
      this.btnExport.Location = new System.Drawing.Point(320, 19);
      this.btnExport.Name = "btnExport";
      this.btnExport.Size = new System.Drawing.Size(75, 23);
      this.btnExport.TabIndex = 0;
      this.btnExport.Text = "Exporter";
      this.btnExport.UseVisualStyleBackColor = true;
      this.btnExport.Click += new System.EventHandler(this.btnExport_Click);
      // 
      // folderBrowserDlg
      // 
      this.folderBrowserDlg.ShowNewFolderButton = false;
      // 
      // Key
      // 
      this.Key.DataPropertyName = "Key";
      this.Key.HeaderText = "Code";
      this.Key.Name = "Key";
      this.Key.ReadOnly = true;
      this.Key.Width = 120;
      // 
      // ValuePercent
      // 
      this.ValuePercent.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
      this.ValuePercent.DataPropertyName = "Percent";
      this.ValuePercent.HeaderText = "[%]";
      this.ValuePercent.Name = "ValuePercent";
      this.ValuePercent.ReadOnly = true;
      // 
      // ValueHours
      // 
      this.ValueHours.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
      this.ValueHours.DataPropertyName = "Hours";
      this.ValueHours.HeaderText = "[h]";
      this.ValueHours.Name = "ValueHours";
      this.ValueHours.ReadOnly = true;
      // 
      // FormGraphs
      // 
      this.AcceptButton = this.btnRecalc;
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.ClientSize = new System.Drawing.Size(1008, 636);
      this.Controls.Add(this.pMiddle);
      this.Controls.Add(this.pBottom);
      this.Controls.Add(this.pTop);
      this.Cursor = System.Windows.Forms.Cursors.Default;
      this.DoubleBuffered = true;
      this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
      this.MinimumSize = new System.Drawing.Size(1024, 674);
      this.Name = "FormGraphs";
      this.ShowInTaskbar = false;
      this.Text = "Graphiques";
      this.pTop.ResumeLayout(false);
      this.pTop.PerformLayout();
      ((System.ComponentModel.ISupportInitialize)(this.nudAddDays)).EndInit();
      this.pMiddle.ResumeLayout(false);
      this.panel3.ResumeLayout(false);
      this.splitVert.Panel1.ResumeLayout(false);
      this.splitVert.Panel2.ResumeLayout(false);
      ((System.ComponentModel.ISupportInitialize)(this.splitVert)).EndInit();
      this.splitVert.ResumeLayout(false);
      this.splitDonutsGrid.Panel1.ResumeLayout(false);
      this.splitDonutsGrid.Panel2.ResumeLayout(false);
      ((System.ComponentModel.ISupportInitialize)(this.splitDonutsGrid)).EndInit();
      this.splitDonutsGrid.ResumeLayout(false);
      ((System.ComponentModel.ISupportInitialize)(this.chPieAll)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.dgvTotalSerie)).EndInit();
      this.splitHoriz.Panel1.ResumeLayout(false);
      this.splitHoriz.Panel2.ResumeLayout(false);
      ((System.ComponentModel.ISupportInitialize)(this.splitHoriz)).EndInit();
      this.splitHoriz.ResumeLayout(false);
      ((System.ComponentModel.ISupportInitialize)(this.chCol1)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.chCol2)).EndInit();
      this.panel1.ResumeLayout(false);
      this.panel4.ResumeLayout(false);
      this.panel2.ResumeLayout(false);
      this.panel2.PerformLayout();
      this.gbEquipes.ResumeLayout(false);
      this.pBottom.ResumeLayout(false);
      this.pBottom.PerformLayout();
      this.ResumeLayout(false);
    }
    #endregion

    private System.Windows.Forms.Panel pTop;
    private System.Windows.Forms.Label lTimeTo;
    private System.Windows.Forms.Label lTimeFrom;
    private System.Windows.Forms.Label lDateFrom;
    private System.Windows.Forms.Label lDateTo;
    private System.Windows.Forms.DateTimePicker dtpDateTo;
    private System.Windows.Forms.DateTimePicker dtpTimeTo;
    private System.Windows.Forms.Panel pMiddle;
    private System.Windows.Forms.Panel pBottom;
    private System.Windows.Forms.Button btnRecalc;
    private System.Windows.Forms.DateTimePicker dtpTimeFrom;
    private System.Windows.Forms.DateTimePicker dtpDateFrom;
    private System.Windows.Forms.Panel panel3;
    private System.Windows.Forms.Panel panel1;
    private System.Windows.Forms.Button btnNone;
    private System.Windows.Forms.Button btnAll;
    private System.Windows.Forms.CheckedListBox clbMachines;
    private System.Windows.Forms.SplitContainer splitVert;
    private System.Windows.Forms.SplitContainer splitHoriz;
    internal System.Windows.Forms.DataVisualization.Charting.Chart chPieAll;
    internal System.Windows.Forms.DataVisualization.Charting.Chart chCol2;
    private System.Windows.Forms.Panel panel4;
    private System.Windows.Forms.Panel panel2;
    private System.Windows.Forms.CheckBox cbMachServer;
    private System.Windows.Forms.Button btnClose;
    private System.Windows.Forms.Button btnClipboard;
    private System.Windows.Forms.Button btnExport;
    internal System.Windows.Forms.DataVisualization.Charting.Chart chCol1;
    private System.Windows.Forms.Label lTemplate;
    private System.Windows.Forms.ComboBox cbTemplate;
    private System.Windows.Forms.Label lPlus;
    private System.Windows.Forms.NumericUpDown nudAddDays;
    private System.Windows.Forms.Label lJours;
    private System.Windows.Forms.GroupBox gbEquipes;
    private System.Windows.Forms.ComboBox cbArticle;
    private System.Windows.Forms.Label lArticle;
    private System.Windows.Forms.CheckedListBox clbEquipes;
    private System.Windows.Forms.FolderBrowserDialog folderBrowserDlg;
    private System.Windows.Forms.SplitContainer splitDonutsGrid;
    private System.Windows.Forms.DataGridView dgvTotalSerie;
    private System.Windows.Forms.DataGridViewTextBoxColumn Key;
    private System.Windows.Forms.DataGridViewTextBoxColumn ValuePercent;
    private System.Windows.Forms.DataGridViewTextBoxColumn ValueHours;
  }
}
