namespace GarbeNex {
    partial class CalendarTeamProductionCtl {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent() {
            System.Windows.Forms.ListViewItem listViewItemMonday = new System.Windows.Forms.ListViewItem(new string[] { "Lundi", "" }, -1, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(235, 235, 235), null);
            CalendarTeamListView.ItemTag itemTagMonday = new CalendarTeamListView.ItemTag();
            System.Windows.Forms.ListViewItem listViewItemTuesday = new System.Windows.Forms.ListViewItem(new string[] { "Mardi", "" }, -1, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(235, 235, 235), null);
            CalendarTeamListView.ItemTag itemTagTuesday = new CalendarTeamListView.ItemTag();
            System.Windows.Forms.ListViewItem listViewItemWednesday = new System.Windows.Forms.ListViewItem(new string[] { "Mercredi", "" }, -1, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(235, 235, 235), null);
            CalendarTeamListView.ItemTag itemTagWednesday = new CalendarTeamListView.ItemTag();
            System.Windows.Forms.ListViewItem listViewItemThursday = new System.Windows.Forms.ListViewItem(new string[] { "Jeudi", "" }, -1, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(235, 235, 235), null);
            CalendarTeamListView.ItemTag itemTagThursday = new CalendarTeamListView.ItemTag();
            System.Windows.Forms.ListViewItem listViewItemFriday = new System.Windows.Forms.ListViewItem(new string[] { "Vendredi", "" }, -1, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(235, 235, 235), null);
            CalendarTeamListView.ItemTag itemTagFriday = new CalendarTeamListView.ItemTag();
            System.Windows.Forms.ListViewItem listViewItemSaturday = new System.Windows.Forms.ListViewItem(new string[] { "Samedi", "" }, -1, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(235, 215, 215), null);
            CalendarTeamListView.ItemTag itemTagSaturday = new CalendarTeamListView.ItemTag();
            System.Windows.Forms.ListViewItem listViewItemSunday = new System.Windows.Forms.ListViewItem(new string[] { "Dimanche", "" }, -1, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(235, 215, 215), null);
            CalendarTeamListView.ItemTag itemTagSunday = new CalendarTeamListView.ItemTag();
            this.panelTop = new System.Windows.Forms.Panel();
            this.btnNext = new System.Windows.Forms.Button();
            this.btnPrevious = new System.Windows.Forms.Button();
            this.btnReload = new System.Windows.Forms.Button();
            this.btnSave = new System.Windows.Forms.Button();
            this.labelCalAllFilledUntilValue = new System.Windows.Forms.Label();
            this.labelCalAllFilledUntil = new System.Windows.Forms.Label();
            this.cbNumberTeamsAsTable = new System.Windows.Forms.ComboBox();
            this.labelNumberTeamsAsTable = new System.Windows.Forms.Label();
            this.labelTitle = new System.Windows.Forms.Label();
            this.calendarTeamListViewOneWeek = new CalendarTeamListView();
            this.panelTop.SuspendLayout();
            this.SuspendLayout();
            // 
            // panelTop
            // 
            this.panelTop.Controls.Add(this.btnNext);
            this.panelTop.Controls.Add(this.btnPrevious);
            this.panelTop.Controls.Add(this.btnReload);
            this.panelTop.Controls.Add(this.btnSave);
            this.panelTop.Controls.Add(this.labelCalAllFilledUntilValue);
            this.panelTop.Controls.Add(this.labelCalAllFilledUntil);
            this.panelTop.Controls.Add(this.cbNumberTeamsAsTable);
            this.panelTop.Controls.Add(this.labelNumberTeamsAsTable);
            this.panelTop.Controls.Add(this.labelTitle);
            this.panelTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelTop.Location = new System.Drawing.Point(0, 0);
            this.panelTop.Name = "panelTop";
            this.panelTop.Size = new System.Drawing.Size(791, 57);
            this.panelTop.TabIndex = 2;
            // 
            // btnNext
            // 
            this.btnNext.Location = new System.Drawing.Point(256, 32);
            this.btnNext.Name = "btnNext";
            this.btnNext.Size = new System.Drawing.Size(21, 21);
            this.btnNext.TabIndex = 4;
            this.btnNext.Text = ">";
            this.btnNext.UseVisualStyleBackColor = true;
            this.btnNext.Click += new System.EventHandler(this.btnNextWeek_Click);
            // 
            // btnPrevious
            // 
            this.btnPrevious.Location = new System.Drawing.Point(235, 32);
            this.btnPrevious.Name = "btnPrevious";
            this.btnPrevious.Size = new System.Drawing.Size(21, 21);
            this.btnPrevious.TabIndex = 3;
            this.btnPrevious.Text = "<";
            this.btnPrevious.UseVisualStyleBackColor = true;
            this.btnPrevious.Click += new System.EventHandler(this.btnPreviousWeek_Click);
            // 
            // btnReload
            // 
            this.btnReload.Location = new System.Drawing.Point(283, 32);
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
            this.btnSave.Location = new System.Drawing.Point(372, 32);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(83, 21);
            this.btnSave.TabIndex = 6;
            this.btnSave.Text = "Save";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Visible = false;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // labelCalAllFilledUntilValue
            // 
            this.labelCalAllFilledUntilValue.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.labelCalAllFilledUntilValue.Location = new System.Drawing.Point(684, 36);
            this.labelCalAllFilledUntilValue.Name = "labelCalAllFilledUntilValue";
            this.labelCalAllFilledUntilValue.Size = new System.Drawing.Size(104, 13);
            this.labelCalAllFilledUntilValue.TabIndex = 4;
            this.labelCalAllFilledUntilValue.Text = "30.10.2014 12:45";
            // 
            // labelCalAllFilledUntil
            // 
            this.labelCalAllFilledUntil.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.labelCalAllFilledUntil.Location = new System.Drawing.Point(447, 36);
            this.labelCalAllFilledUntil.Name = "labelCalAllFilledUntil";
            this.labelCalAllFilledUntil.Size = new System.Drawing.Size(238, 13);
            this.labelCalAllFilledUntil.TabIndex = 3;
            this.labelCalAllFilledUntil.Text = "Le calendrier ALL est rempli jusq'au";
            this.labelCalAllFilledUntil.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // cbNumberTeamsAsTable
            // 
            this.cbNumberTeamsAsTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbNumberTeamsAsTable.FormattingEnabled = true;
            this.cbNumberTeamsAsTable.Location = new System.Drawing.Point(3, 32);
            this.cbNumberTeamsAsTable.Name = "cbNumberTeamsAsTable";
            this.cbNumberTeamsAsTable.Size = new System.Drawing.Size(37, 21);
            this.cbNumberTeamsAsTable.TabIndex = 2;
            this.cbNumberTeamsAsTable.SelectedIndexChanged += new System.EventHandler(this.cbNumberTeamsAsTable_SelectedIndexChanged);
            // 
            // labelNumberTeamsAsTable
            // 
            this.labelNumberTeamsAsTable.AutoSize = true;
            this.labelNumberTeamsAsTable.Location = new System.Drawing.Point(46, 35);
            this.labelNumberTeamsAsTable.Name = "labelNumberTeamsAsTable";
            this.labelNumberTeamsAsTable.Size = new System.Drawing.Size(184, 13);
            this.labelNumberTeamsAsTable.TabIndex = 1;
            this.labelNumberTeamsAsTable.Text = "Equipe(s) vues sous forme de tableau";
            // 
            // labelTitle
            // 
            this.labelTitle.AutoSize = true;
            this.labelTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 18F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelTitle.Location = new System.Drawing.Point(3, 0);
            this.labelTitle.Name = "labelTitle";
            this.labelTitle.Size = new System.Drawing.Size(440, 29);
            this.labelTitle.TabIndex = 0;
            this.labelTitle.Text = "Calendrier des équipes pour production";
            // 
            // calendarTeamListViewOneWeek
            // 
            this.calendarTeamListViewOneWeek.BeginDate = new System.DateTime(((long)(0)));
            this.calendarTeamListViewOneWeek.Dock = System.Windows.Forms.DockStyle.Fill;
            this.calendarTeamListViewOneWeek.Editable = false;
            this.calendarTeamListViewOneWeek.GridLines = true;
            this.calendarTeamListViewOneWeek.HideSelection = false;
            listViewItemMonday.Tag = itemTagMonday;
            listViewItemTuesday.Tag = itemTagTuesday;
            listViewItemWednesday.Tag = itemTagWednesday;
            listViewItemThursday.Tag = itemTagThursday;
            listViewItemFriday.Tag = itemTagFriday;
            listViewItemSaturday.Tag = itemTagSaturday;
            listViewItemSunday.Tag = itemTagSunday;
            this.calendarTeamListViewOneWeek.Items.AddRange(new System.Windows.Forms.ListViewItem[] {
            listViewItemMonday,
            listViewItemTuesday,
            listViewItemWednesday,
            listViewItemThursday,
            listViewItemFriday,
            listViewItemSaturday,
            listViewItemSunday});
            this.calendarTeamListViewOneWeek.Location = new System.Drawing.Point(0, 57);
            this.calendarTeamListViewOneWeek.MultiSelect = false;
            this.calendarTeamListViewOneWeek.Name = "calendarTeamListViewOneWeek";
            this.calendarTeamListViewOneWeek.NumberDays = 7;
            this.calendarTeamListViewOneWeek.NumberTeamsAsTable = 0;
            this.calendarTeamListViewOneWeek.ShowItemToolTips = true;
            this.calendarTeamListViewOneWeek.Size = new System.Drawing.Size(791, 267);
            this.calendarTeamListViewOneWeek.TabIndex = 1;
            this.calendarTeamListViewOneWeek.UseCompatibleStateImageBehavior = false;
            this.calendarTeamListViewOneWeek.View = System.Windows.Forms.View.Details;
            this.calendarTeamListViewOneWeek.ViewUpdated += new CalendarTeamListView.ViewUpdatedHandler(this.calendarTeamListViewOneWeek_ViewUpdated);
            this.calendarTeamListViewOneWeek.LoadedFromDB += new CalendarTeamListView.LoadedFromDBHandler(this.calendarTeamListViewOneWeek_LoadedFromDB);
            this.calendarTeamListViewOneWeek.ChangedValue += new CalendarTeamListView.ChangedValueHandler(this.calendarTeamListViewOneWeek_ChangedValue);
            this.calendarTeamListViewOneWeek.SelectedIndexChanged += new System.EventHandler(this.calendarTeamListViewOneWeek_SelectedIndexChanged);
            // 
            // CalendarTeamProductionCtl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.calendarTeamListViewOneWeek);
            this.Controls.Add(this.panelTop);
            this.Name = "CalendarTeamProductionCtl";
            this.Size = new System.Drawing.Size(791, 324);
            this.panelTop.ResumeLayout(false);
            this.panelTop.PerformLayout();
            this.ResumeLayout(false);
        }

        private CalendarTeamListView calendarTeamListViewOneWeek;
        private System.Windows.Forms.Panel panelTop;
        private System.Windows.Forms.Label labelTitle;
        private System.Windows.Forms.Label labelNumberTeamsAsTable;
        private System.Windows.Forms.ComboBox cbNumberTeamsAsTable;
        private System.Windows.Forms.Label labelCalAllFilledUntilValue;
        private System.Windows.Forms.Label labelCalAllFilledUntil;
        private System.Windows.Forms.Button btnSave;
        private System.Windows.Forms.Button btnReload;
        private System.Windows.Forms.Button btnNext;
        private System.Windows.Forms.Button btnPrevious;
    }
}
