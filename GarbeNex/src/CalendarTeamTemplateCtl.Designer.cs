namespace GarbeNex
{
    partial class CalendarTeamTemplateCtl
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
            System.Windows.Forms.ListViewItem listViewItem1 = new System.Windows.Forms.ListViewItem(new string[] { "Lundi", "05:00", "1", "13:00", "13:00", "2", "21:00", "21:00", "3", "05:00(+1)", "" }, -1, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(235, 235, 235), null);
            CalendarTeamListView.ItemTag itemTag1 = new CalendarTeamListView.ItemTag();
            System.Windows.Forms.ListViewItem listViewItem2 = new System.Windows.Forms.ListViewItem(new string[] { "Mardi", "05:00", "1", "13:00", "13:00", "2", "21:00", "21:00", "3", "05:00(+1)", "" }, -1, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(235, 235, 235), null);
            CalendarTeamListView.ItemTag itemTag2 = new CalendarTeamListView.ItemTag();
            System.Windows.Forms.ListViewItem listViewItem3 = new System.Windows.Forms.ListViewItem(new string[] { "Mercredi", "05:00", "1", "13:00", "13:00", "2", "21:00", "21:00", "3", "05:00(+1)", "" }, -1, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(235, 235, 235), null);
            CalendarTeamListView.ItemTag itemTag3 = new CalendarTeamListView.ItemTag();
            System.Windows.Forms.ListViewItem listViewItem4 = new System.Windows.Forms.ListViewItem(new string[] { "Jeudi", "05:00", "1", "13:00", "13:00", "2", "21:00", "21:00", "3", "05:00(+1)", "" }, -1, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(235, 235, 235), null);
            CalendarTeamListView.ItemTag itemTag4 = new CalendarTeamListView.ItemTag();
            System.Windows.Forms.ListViewItem listViewItem5 = new System.Windows.Forms.ListViewItem(new string[] { "Vendredi", "05:00", "1", "13:00", "13:00", "2", "21:00", "21:00", "3", "05:00(+1)", "" }, -1, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(235, 235, 235), null);
            CalendarTeamListView.ItemTag itemTag5 = new CalendarTeamListView.ItemTag();
            System.Windows.Forms.ListViewItem listViewItem6 = new System.Windows.Forms.ListViewItem(new string[] { "Samedi", "05:00", "0", "13:00", "13:00", "0", "21:00", "21:00", "0", "05:00(+1)", "" }, -1, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(235, 215, 215), null);
            CalendarTeamListView.ItemTag itemTag6 = new CalendarTeamListView.ItemTag();
            System.Windows.Forms.ListViewItem listViewItem7 = new System.Windows.Forms.ListViewItem(new string[] { "Dimanche", "05:00", "0", "13:00", "13:00", "0", "21:00", "21:00", "0", "05:00(+1)", "" }, -1, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(235, 215, 215), null);
            CalendarTeamListView.ItemTag itemTag7 = new CalendarTeamListView.ItemTag();
            this.panelTop = new System.Windows.Forms.Panel();
            this.btn3x8 = new System.Windows.Forms.Button();
            this.btn2x8 = new System.Windows.Forms.Button();
            this.btnReload = new System.Windows.Forms.Button();
            this.btnSave = new System.Windows.Forms.Button();
            this.btnRemove = new System.Windows.Forms.Button();
            this.btnAddTemplate = new System.Windows.Forms.Button();
            this.comboBoxTemplateCalendarNames = new System.Windows.Forms.ComboBox();
            this.cbNumberTeamsAsTable = new System.Windows.Forms.ComboBox();
            this.labelNumberTeamsAsTable = new System.Windows.Forms.Label();
            this.labelTitle = new System.Windows.Forms.Label();
            this.panelSpecialDays = new System.Windows.Forms.Panel();
            this.panelPublicHoliDaysRight = new System.Windows.Forms.Panel();
            this.lbldtToIncluded = new System.Windows.Forms.Label();
            this.comboBoxDestinationCalendar = new System.Windows.Forms.ComboBox();
            this.lblDestinationCalendar = new System.Windows.Forms.Label();
            this.lbldtTo = new System.Windows.Forms.Label();
            this.dtPickTo = new System.Windows.Forms.DateTimePicker();
            this.lbldtFrom = new System.Windows.Forms.Label();
            this.lblTemplateCalendarToProduction = new System.Windows.Forms.Label();
            this.dtPickFrom = new System.Windows.Forms.DateTimePicker();
            this.btnTemplateCalendarToProduction = new System.Windows.Forms.Button();
            this.panelPublicHoliDaysLeft2 = new System.Windows.Forms.Panel();
            this.listBoxPublicHolidays = new System.Windows.Forms.ListBox();
            this.panelPublicHoliDaysLblBtn = new System.Windows.Forms.Panel();
            this.labelPublicHolidays = new System.Windows.Forms.Label();
            this.btnPublicHolidaysLikePreviousYear = new System.Windows.Forms.Button();
            this.panelPublicHoliDaysLeft = new System.Windows.Forms.Panel();
            this.btnAddRemovePublicHoliday = new System.Windows.Forms.Button();
            this.labelSelectedDateValue = new System.Windows.Forms.Label();
            this.labelSelectedDate = new System.Windows.Forms.Label();
            this.calendarTeamListViewOneWeek = new CalendarTeamListView();
            this.panelTop.SuspendLayout();
            this.panelSpecialDays.SuspendLayout();
            this.panelPublicHoliDaysRight.SuspendLayout();
            this.panelPublicHoliDaysLeft2.SuspendLayout();
            this.panelPublicHoliDaysLblBtn.SuspendLayout();
            this.panelPublicHoliDaysLeft.SuspendLayout();
            this.SuspendLayout();
            // 
            // panelTop
            // 
            this.panelTop.Controls.Add(this.btn3x8);
            this.panelTop.Controls.Add(this.btn2x8);
            this.panelTop.Controls.Add(this.btnReload);
            this.panelTop.Controls.Add(this.btnSave);
            this.panelTop.Controls.Add(this.btnRemove);
            this.panelTop.Controls.Add(this.btnAddTemplate);
            this.panelTop.Controls.Add(this.comboBoxTemplateCalendarNames);
            this.panelTop.Controls.Add(this.cbNumberTeamsAsTable);
            this.panelTop.Controls.Add(this.labelNumberTeamsAsTable);
            this.panelTop.Controls.Add(this.labelTitle);
            this.panelTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelTop.Location = new System.Drawing.Point(0, 0);
            this.panelTop.Name = "panelTop";
            this.panelTop.Size = new System.Drawing.Size(1084, 57);
            this.panelTop.TabIndex = 1;
            // 
            // btn3x8
            // 
            this.btn3x8.Location = new System.Drawing.Point(503, 32);
            this.btn3x8.Name = "btn3x8";
            this.btn3x8.Size = new System.Drawing.Size(83, 21);
            this.btn3x8.TabIndex = 8;
            this.btn3x8.Text = "3x8";
            this.btn3x8.UseVisualStyleBackColor = true;
            this.btn3x8.Click += new System.EventHandler(this.btn3x8_Click);
            // 
            // btn2x8
            // 
            this.btn2x8.Location = new System.Drawing.Point(414, 32);
            this.btn2x8.Name = "btn2x8";
            this.btn2x8.Size = new System.Drawing.Size(83, 21);
            this.btn2x8.TabIndex = 7;
            this.btn2x8.Text = "2x8";
            this.btn2x8.UseVisualStyleBackColor = true;
            this.btn2x8.Click += new System.EventHandler(this.btn2x8_Click);
            // 
            // btnReload
            // 
            this.btnReload.Location = new System.Drawing.Point(236, 32);
            this.btnReload.Name = "btnReload";
            this.btnReload.Size = new System.Drawing.Size(83, 21);
            this.btnReload.TabIndex = 5;
            this.btnReload.Text = "Relire la DB";
            this.btnReload.UseVisualStyleBackColor = true;
            this.btnReload.Click += new System.EventHandler(this.btnReload_Click);
            // 
            // btnSave
            // 
            this.btnSave.ForeColor = System.Drawing.Color.Red;
            this.btnSave.Location = new System.Drawing.Point(325, 32);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(83, 21);
            this.btnSave.TabIndex = 6;
            this.btnSave.Text = "Save";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Visible = false;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // btnRemove
            // 
            this.btnRemove.Location = new System.Drawing.Point(902, 5);
            this.btnRemove.Name = "btnRemove";
            this.btnRemove.Size = new System.Drawing.Size(83, 21);
            this.btnRemove.TabIndex = 3;
            this.btnRemove.Text = "Remove";
            this.btnRemove.UseVisualStyleBackColor = true;
            this.btnRemove.Visible = false;
            this.btnRemove.Click += new System.EventHandler(this.btnRemove_Click);
            // 
            // btnAddTemplate
            // 
            this.btnAddTemplate.Location = new System.Drawing.Point(813, 5);
            this.btnAddTemplate.Name = "btnAddTemplate";
            this.btnAddTemplate.Size = new System.Drawing.Size(83, 21);
            this.btnAddTemplate.TabIndex = 2;
            this.btnAddTemplate.Text = "Add";
            this.btnAddTemplate.UseVisualStyleBackColor = true;
            this.btnAddTemplate.Click += new System.EventHandler(this.btnAddTemplate_Click);
            // 
            // comboBoxTemplateCalendarNames
            // 
            this.comboBoxTemplateCalendarNames.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxTemplateCalendarNames.FormattingEnabled = true;
            this.comboBoxTemplateCalendarNames.Location = new System.Drawing.Point(679, 5);
            this.comboBoxTemplateCalendarNames.Name = "comboBoxTemplateCalendarNames";
            this.comboBoxTemplateCalendarNames.Size = new System.Drawing.Size(128, 21);
            this.comboBoxTemplateCalendarNames.TabIndex = 1;
            this.comboBoxTemplateCalendarNames.SelectedIndexChanged += new System.EventHandler(this.comboBoxTemplateCalendarNames_SelectedIndexChanged);
            // 
            // cbNumberTeamsAsTable
            // 
            this.cbNumberTeamsAsTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbNumberTeamsAsTable.FormattingEnabled = true;
            this.cbNumberTeamsAsTable.Location = new System.Drawing.Point(3, 32);
            this.cbNumberTeamsAsTable.Name = "cbNumberTeamsAsTable";
            this.cbNumberTeamsAsTable.Size = new System.Drawing.Size(37, 21);
            this.cbNumberTeamsAsTable.TabIndex = 4;
            this.cbNumberTeamsAsTable.SelectedIndexChanged += new System.EventHandler(this.cbNumberTeamsAsTable_SelectedIndexChanged);
            // 
            // labelNumberTeamsAsTable
            // 
            this.labelNumberTeamsAsTable.AutoSize = true;
            this.labelNumberTeamsAsTable.Location = new System.Drawing.Point(46, 35);
            this.labelNumberTeamsAsTable.Name = "labelNumberTeamsAsTable";
            this.labelNumberTeamsAsTable.Size = new System.Drawing.Size(184, 13);
            this.labelNumberTeamsAsTable.TabIndex = 3;
            this.labelNumberTeamsAsTable.Text = "Equipe(s) vues sous forme de tableau";
            // 
            // labelTitle
            // 
            this.labelTitle.AutoSize = true;
            this.labelTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 18F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelTitle.Location = new System.Drawing.Point(3, 0);
            this.labelTitle.Name = "labelTitle";
            this.labelTitle.Size = new System.Drawing.Size(670, 29);
            this.labelTitle.TabIndex = 0;
            this.labelTitle.Text = "Calendrier par défaut pour remplir le calendrier de production";
            // 
            // panelSpecialDays
            // 
            this.panelSpecialDays.Controls.Add(this.panelPublicHoliDaysRight);
            this.panelSpecialDays.Controls.Add(this.panelPublicHoliDaysLeft2);
            this.panelSpecialDays.Controls.Add(this.panelPublicHoliDaysLeft);
            this.panelSpecialDays.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelSpecialDays.Location = new System.Drawing.Point(0, 197);
            this.panelSpecialDays.Name = "panelSpecialDays";
            this.panelSpecialDays.Size = new System.Drawing.Size(1084, 107);
            this.panelSpecialDays.TabIndex = 2;
            // 
            // panelPublicHoliDaysRight
            // 
            this.panelPublicHoliDaysRight.Controls.Add(this.lbldtToIncluded);
            this.panelPublicHoliDaysRight.Controls.Add(this.comboBoxDestinationCalendar);
            this.panelPublicHoliDaysRight.Controls.Add(this.lblDestinationCalendar);
            this.panelPublicHoliDaysRight.Controls.Add(this.lbldtTo);
            this.panelPublicHoliDaysRight.Controls.Add(this.dtPickTo);
            this.panelPublicHoliDaysRight.Controls.Add(this.lbldtFrom);
            this.panelPublicHoliDaysRight.Controls.Add(this.lblTemplateCalendarToProduction);
            this.panelPublicHoliDaysRight.Controls.Add(this.dtPickFrom);
            this.panelPublicHoliDaysRight.Controls.Add(this.btnTemplateCalendarToProduction);
            this.panelPublicHoliDaysRight.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelPublicHoliDaysRight.Location = new System.Drawing.Point(460, 0);
            this.panelPublicHoliDaysRight.Name = "panelPublicHoliDaysRight";
            this.panelPublicHoliDaysRight.Size = new System.Drawing.Size(624, 107);
            this.panelPublicHoliDaysRight.TabIndex = 7;
            // 
            // lbldtToIncluded
            // 
            this.lbldtToIncluded.Location = new System.Drawing.Point(424, 59);
            this.lbldtToIncluded.Name = "lbldtToIncluded";
            this.lbldtToIncluded.Size = new System.Drawing.Size(75, 20);
            this.lbldtToIncluded.TabIndex = 18;
            this.lbldtToIncluded.Text = "(inclus)";
            this.lbldtToIncluded.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // comboBoxDestinationCalendar
            // 
            this.comboBoxDestinationCalendar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxDestinationCalendar.FormattingEnabled = true;
            this.comboBoxDestinationCalendar.Location = new System.Drawing.Point(116, 32);
            this.comboBoxDestinationCalendar.Name = "comboBoxDestinationCalendar";
            this.comboBoxDestinationCalendar.Size = new System.Drawing.Size(302, 21);
            this.comboBoxDestinationCalendar.TabIndex = 17;
            this.comboBoxDestinationCalendar.SelectedIndexChanged += new System.EventHandler(this.comboBoxDestinationCalendar_SelectedIndexChanged);
            // 
            // lblDestinationCalendar
            // 
            this.lblDestinationCalendar.Location = new System.Drawing.Point(6, 33);
            this.lblDestinationCalendar.Name = "lblDestinationCalendar";
            this.lblDestinationCalendar.Size = new System.Drawing.Size(104, 20);
            this.lblDestinationCalendar.TabIndex = 16;
            this.lblDestinationCalendar.Text = "Calendrier à remplir";
            this.lblDestinationCalendar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lbldtTo
            // 
            this.lbldtTo.Location = new System.Drawing.Point(292, 59);
            this.lbldtTo.Name = "lbldtTo";
            this.lbldtTo.Size = new System.Drawing.Size(32, 20);
            this.lbldtTo.TabIndex = 14;
            this.lbldtTo.Text = "à";
            this.lbldtTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // dtPickTo
            // 
            this.dtPickTo.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtPickTo.Location = new System.Drawing.Point(330, 59);
            this.dtPickTo.Name = "dtPickTo";
            this.dtPickTo.Size = new System.Drawing.Size(88, 20);
            this.dtPickTo.TabIndex = 13;
            this.dtPickTo.ValueChanged += new System.EventHandler(this.dtPickTo_ValueChanged);
            // 
            // lbldtFrom
            // 
            this.lbldtFrom.Location = new System.Drawing.Point(113, 59);
            this.lbldtFrom.Name = "lbldtFrom";
            this.lbldtFrom.Size = new System.Drawing.Size(49, 20);
            this.lbldtFrom.TabIndex = 12;
            this.lbldtFrom.Text = "De";
            this.lbldtFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblTemplateCalendarToProduction
            // 
            this.lblTemplateCalendarToProduction.AutoEllipsis = true;
            this.lblTemplateCalendarToProduction.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblTemplateCalendarToProduction.Font = new System.Drawing.Font("Microsoft Sans Serif", 18F);
            this.lblTemplateCalendarToProduction.Location = new System.Drawing.Point(0, 0);
            this.lblTemplateCalendarToProduction.Name = "lblTemplateCalendarToProduction";
            this.lblTemplateCalendarToProduction.Size = new System.Drawing.Size(624, 29);
            this.lblTemplateCalendarToProduction.TabIndex = 11;
            this.lblTemplateCalendarToProduction.Text = "Remplir le calendrier de production selon ce modèle";
            // 
            // dtPickFrom
            // 
            this.dtPickFrom.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtPickFrom.Location = new System.Drawing.Point(175, 59);
            this.dtPickFrom.Name = "dtPickFrom";
            this.dtPickFrom.Size = new System.Drawing.Size(88, 20);
            this.dtPickFrom.TabIndex = 10;
            this.dtPickFrom.ValueChanged += new System.EventHandler(this.dtPickFrom_ValueChanged);
            // 
            // btnTemplateCalendarToProduction
            // 
            this.btnTemplateCalendarToProduction.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnTemplateCalendarToProduction.Location = new System.Drawing.Point(0, 82);
            this.btnTemplateCalendarToProduction.Name = "btnTemplateCalendarToProduction";
            this.btnTemplateCalendarToProduction.Size = new System.Drawing.Size(418, 24);
            this.btnTemplateCalendarToProduction.TabIndex = 9;
            this.btnTemplateCalendarToProduction.Text = "Remplir";
            this.btnTemplateCalendarToProduction.UseVisualStyleBackColor = true;
            this.btnTemplateCalendarToProduction.Click += new System.EventHandler(this.btnTemplateCalendarToProduction_Click);
            // 
            // panelPublicHoliDaysLeft2
            // 
            this.panelPublicHoliDaysLeft2.Controls.Add(this.listBoxPublicHolidays);
            this.panelPublicHoliDaysLeft2.Controls.Add(this.panelPublicHoliDaysLblBtn);
            this.panelPublicHoliDaysLeft2.Dock = System.Windows.Forms.DockStyle.Left;
            this.panelPublicHoliDaysLeft2.Location = new System.Drawing.Point(184, 0);
            this.panelPublicHoliDaysLeft2.Name = "panelPublicHoliDaysLeft2";
            this.panelPublicHoliDaysLeft2.Size = new System.Drawing.Size(276, 107);
            this.panelPublicHoliDaysLeft2.TabIndex = 8;
            // 
            // listBoxPublicHolidays
            // 
            this.listBoxPublicHolidays.Dock = System.Windows.Forms.DockStyle.Fill;
            this.listBoxPublicHolidays.FormattingEnabled = true;
            this.listBoxPublicHolidays.Location = new System.Drawing.Point(0, 24);
            this.listBoxPublicHolidays.Name = "listBoxPublicHolidays";
            this.listBoxPublicHolidays.Size = new System.Drawing.Size(276, 83);
            this.listBoxPublicHolidays.TabIndex = 10;
            this.listBoxPublicHolidays.SelectedIndexChanged += new System.EventHandler(this.listBoxPublicHolidays_SelectedIndexChanged);
            // 
            // panelPublicHoliDaysLblBtn
            // 
            this.panelPublicHoliDaysLblBtn.Controls.Add(this.labelPublicHolidays);
            this.panelPublicHoliDaysLblBtn.Controls.Add(this.btnPublicHolidaysLikePreviousYear);
            this.panelPublicHoliDaysLblBtn.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelPublicHoliDaysLblBtn.Location = new System.Drawing.Point(0, 0);
            this.panelPublicHoliDaysLblBtn.Name = "panelPublicHoliDaysLblBtn";
            this.panelPublicHoliDaysLblBtn.Size = new System.Drawing.Size(276, 24);
            this.panelPublicHoliDaysLblBtn.TabIndex = 12;
            // 
            // labelPublicHolidays
            // 
            this.labelPublicHolidays.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelPublicHolidays.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelPublicHolidays.Location = new System.Drawing.Point(0, 0);
            this.labelPublicHolidays.Name = "labelPublicHolidays";
            this.labelPublicHolidays.Size = new System.Drawing.Size(193, 24);
            this.labelPublicHolidays.TabIndex = 12;
            this.labelPublicHolidays.Text = "Jours fériés 2014";
            // 
            // btnPublicHolidaysLikePreviousYear
            // 
            this.btnPublicHolidaysLikePreviousYear.Dock = System.Windows.Forms.DockStyle.Right;
            this.btnPublicHolidaysLikePreviousYear.Location = new System.Drawing.Point(193, 0);
            this.btnPublicHolidaysLikePreviousYear.Name = "btnPublicHolidaysLikePreviousYear";
            this.btnPublicHolidaysLikePreviousYear.Size = new System.Drawing.Size(83, 24);
            this.btnPublicHolidaysLikePreviousYear.TabIndex = 13;
            this.btnPublicHolidaysLikePreviousYear.Text = "Like 2014";
            this.btnPublicHolidaysLikePreviousYear.UseVisualStyleBackColor = true;
            this.btnPublicHolidaysLikePreviousYear.Click += new System.EventHandler(this.btnPublicHolidaysLikePreviousYear_Click);
            // 
            // panelPublicHoliDaysLeft
            // 
            this.panelPublicHoliDaysLeft.Controls.Add(this.btnAddRemovePublicHoliday);
            this.panelPublicHoliDaysLeft.Controls.Add(this.labelSelectedDateValue);
            this.panelPublicHoliDaysLeft.Controls.Add(this.labelSelectedDate);
            this.panelPublicHoliDaysLeft.Dock = System.Windows.Forms.DockStyle.Left;
            this.panelPublicHoliDaysLeft.Location = new System.Drawing.Point(0, 0);
            this.panelPublicHoliDaysLeft.Name = "panelPublicHoliDaysLeft";
            this.panelPublicHoliDaysLeft.Size = new System.Drawing.Size(184, 107);
            this.panelPublicHoliDaysLeft.TabIndex = 3;
            // 
            // btnAddRemovePublicHoliday
            // 
            this.btnAddRemovePublicHoliday.Location = new System.Drawing.Point(95, 82);
            this.btnAddRemovePublicHoliday.Name = "btnAddRemovePublicHoliday";
            this.btnAddRemovePublicHoliday.Size = new System.Drawing.Size(83, 21);
            this.btnAddRemovePublicHoliday.TabIndex = 8;
            this.btnAddRemovePublicHoliday.Text = "Add/Remove";
            this.btnAddRemovePublicHoliday.UseVisualStyleBackColor = true;
            this.btnAddRemovePublicHoliday.Click += new System.EventHandler(this.btnAddRemovePublicHoliday_Click);
            // 
            // labelSelectedDateValue
            // 
            this.labelSelectedDateValue.Location = new System.Drawing.Point(9, 37);
            this.labelSelectedDateValue.Name = "labelSelectedDateValue";
            this.labelSelectedDateValue.Size = new System.Drawing.Size(169, 20);
            this.labelSelectedDateValue.TabIndex = 6;
            this.labelSelectedDateValue.Text = "Vendredi 12 décembre 2014";
            this.labelSelectedDateValue.TextAlign = System.Drawing.ContentAlignment.TopRight;
            this.labelSelectedDateValue.Visible = false;
            // 
            // labelSelectedDate
            // 
            this.labelSelectedDate.AutoSize = true;
            this.labelSelectedDate.Location = new System.Drawing.Point(5, 4);
            this.labelSelectedDate.Name = "labelSelectedDate";
            this.labelSelectedDate.Size = new System.Drawing.Size(96, 13);
            this.labelSelectedDate.TabIndex = 5;
            this.labelSelectedDate.Text = "Date sélectionnée:";
            this.labelSelectedDate.Visible = false;
            // 
            // calendarTeamListViewOneWeek
            // 
            this.calendarTeamListViewOneWeek.BeginDate = new System.DateTime(((long)(0)));
            this.calendarTeamListViewOneWeek.Dock = System.Windows.Forms.DockStyle.Top;
            this.calendarTeamListViewOneWeek.Editable = false;
            this.calendarTeamListViewOneWeek.GridLines = true;
            this.calendarTeamListViewOneWeek.HideSelection = false;
            listViewItem1.Tag = itemTag1;
            listViewItem2.Tag = itemTag2;
            listViewItem3.Tag = itemTag3;
            listViewItem4.Tag = itemTag4;
            listViewItem5.Tag = itemTag5;
            listViewItem6.Tag = itemTag6;
            listViewItem7.Tag = itemTag7;
            this.calendarTeamListViewOneWeek.Items.AddRange(new System.Windows.Forms.ListViewItem[] {
            listViewItem1,
            listViewItem2,
            listViewItem3,
            listViewItem4,
            listViewItem5,
            listViewItem6,
            listViewItem7});
            this.calendarTeamListViewOneWeek.Location = new System.Drawing.Point(0, 57);
            this.calendarTeamListViewOneWeek.MultiSelect = false;
            this.calendarTeamListViewOneWeek.Name = "calendarTeamListViewOneWeek";
            this.calendarTeamListViewOneWeek.NumberDays = 7;
            this.calendarTeamListViewOneWeek.NumberTeamsAsTable = 3;
            this.calendarTeamListViewOneWeek.ShowItemToolTips = true;
            this.calendarTeamListViewOneWeek.Size = new System.Drawing.Size(1084, 140);
            this.calendarTeamListViewOneWeek.TabIndex = 0;
            this.calendarTeamListViewOneWeek.UseCompatibleStateImageBehavior = false;
            this.calendarTeamListViewOneWeek.View = System.Windows.Forms.View.Details;
            this.calendarTeamListViewOneWeek.ViewUpdated += new CalendarTeamListView.ViewUpdatedHandler(this.calendarTeamListViewOneWeek_ViewUpdated);
            this.calendarTeamListViewOneWeek.LoadedFromDB += new CalendarTeamListView.LoadedFromDBHandler(this.calendarTeamListViewOneWeek_LoadedFromDB);
            this.calendarTeamListViewOneWeek.ChangedValue += new CalendarTeamListView.ChangedValueHandler(this.calendarTeamListViewOneWeek_ChangedValue);
            // 
            // CalendarTeamTemplateCtl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panelSpecialDays);
            this.Controls.Add(this.calendarTeamListViewOneWeek);
            this.Controls.Add(this.panelTop);
            this.Name = "CalendarTeamTemplateCtl";
            this.Size = new System.Drawing.Size(1084, 304);
            this.panelTop.ResumeLayout(false);
            this.panelTop.PerformLayout();
            this.panelSpecialDays.ResumeLayout(false);
            this.panelPublicHoliDaysRight.ResumeLayout(false);
            this.panelPublicHoliDaysLeft2.ResumeLayout(false);
            this.panelPublicHoliDaysLblBtn.ResumeLayout(false);
            this.panelPublicHoliDaysLeft.ResumeLayout(false);
            this.panelPublicHoliDaysLeft.PerformLayout();
            this.ResumeLayout(false);

        }

        private CalendarTeamListView calendarTeamListViewOneWeek;
        private System.Windows.Forms.Panel panelTop;
        private System.Windows.Forms.Label labelTitle;
        private System.Windows.Forms.Panel panelSpecialDays;
        private System.Windows.Forms.Panel panelPublicHoliDaysLeft;
        private System.Windows.Forms.ComboBox cbNumberTeamsAsTable;
        private System.Windows.Forms.Label labelNumberTeamsAsTable;
        private System.Windows.Forms.ComboBox comboBoxTemplateCalendarNames;
        private System.Windows.Forms.Button btnAddTemplate;
        private System.Windows.Forms.Button btnSave;
        private System.Windows.Forms.Button btnRemove;
        private System.Windows.Forms.Button btnReload;
        private System.Windows.Forms.Button btn3x8;
        private System.Windows.Forms.Button btn2x8;
        private System.Windows.Forms.Label labelSelectedDateValue;
        private System.Windows.Forms.Label labelSelectedDate;
        private System.Windows.Forms.Button btnAddRemovePublicHoliday;
        private System.Windows.Forms.Panel panelPublicHoliDaysRight;
        private System.Windows.Forms.Panel panelPublicHoliDaysLeft2;
        private System.Windows.Forms.ListBox listBoxPublicHolidays;
        private System.Windows.Forms.Panel panelPublicHoliDaysLblBtn;
        private System.Windows.Forms.Label labelPublicHolidays;
        private System.Windows.Forms.Button btnPublicHolidaysLikePreviousYear;
        private System.Windows.Forms.Button btnTemplateCalendarToProduction;
        private System.Windows.Forms.Label lblTemplateCalendarToProduction;
        private System.Windows.Forms.DateTimePicker dtPickFrom;
        private System.Windows.Forms.ComboBox comboBoxDestinationCalendar;
        private System.Windows.Forms.Label lblDestinationCalendar;
        private System.Windows.Forms.Label lbldtTo;
        private System.Windows.Forms.DateTimePicker dtPickTo;
        private System.Windows.Forms.Label lbldtFrom;
        private System.Windows.Forms.Label lbldtToIncluded;
    }
}
