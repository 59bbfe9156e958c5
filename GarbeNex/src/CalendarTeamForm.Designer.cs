namespace GarbeNex
{
    partial class CalendarTeamForm
    {
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CalendarTeamForm));
            this.panel1 = new System.Windows.Forms.Panel();
            this.productionCalCtl = new GarbeNex.CalendarTeamProductionCtl();
            this.templateCalCtl = new GarbeNex.CalendarTeamTemplateCtl();
            this.panelAcceptTodayModif = new System.Windows.Forms.Panel();
            this.labelAcceptTodayModif = new System.Windows.Forms.Label();
            this.checkBoxAcceptTodayModif = new System.Windows.Forms.CheckBox();
            this.panel2 = new System.Windows.Forms.Panel();
            this.monthCalendar1 = new System.Windows.Forms.MonthCalendar();
            this.panel1.SuspendLayout();
            this.panelAcceptTodayModif.SuspendLayout();
            this.panel2.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.productionCalCtl);
            this.panel1.Controls.Add(this.templateCalCtl);
            this.panel1.Controls.Add(this.panelAcceptTodayModif);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel1.Location = new System.Drawing.Point(227, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(888, 528);
            this.panel1.TabIndex = 2;
            // 
            // productionCalCtl
            // 
            this.productionCalCtl.BeginDate = new System.DateTime(((long)(0)));
            this.productionCalCtl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.productionCalCtl.Editable = false;
            this.productionCalCtl.Location = new System.Drawing.Point(0, 324);
            this.productionCalCtl.Name = "productionCalCtl";
            this.productionCalCtl.SelectedDate = new System.DateTime(((long)(0)));
            this.productionCalCtl.Size = new System.Drawing.Size(888, 204);
            this.productionCalCtl.TabIndex = 1;
            this.productionCalCtl.NavigatedDate += new GarbeNex.CalendarTeamProductionCtl.NavigatedDateHandler(this.productionCalCtl_NavigatedDate);
            this.productionCalCtl.SelectedDateChanged += new GarbeNex.CalendarTeamProductionCtl.SelectedDateChangedHandler(this.productionCalCtl_SelectedDateChanged);
            // 
            // templateCalCtl
            // 
            this.templateCalCtl.Dock = System.Windows.Forms.DockStyle.Top;
            this.templateCalCtl.Editable = false;
            this.templateCalCtl.Location = new System.Drawing.Point(0, 21);
            this.templateCalCtl.Name = "templateCalCtl";
            this.templateCalCtl.SelectedDate = new System.DateTime(((long)(0)));
            this.templateCalCtl.Size = new System.Drawing.Size(888, 303);
            this.templateCalCtl.TabIndex = 0;
            this.templateCalCtl.SelectedCalendarChanged += new GarbeNex.CalendarTeamTemplateCtl.SelectedCalendarChangedHandler(this.templateCalCtl_SelectedCalendarChanged);
            this.templateCalCtl.SelectedDateChanged += new GarbeNex.CalendarTeamTemplateCtl.SelectedDateChangedHandler(this.templateCalCtl_SelectedDateChanged);
            this.templateCalCtl.ProductionCalendarFilled += new GarbeNex.CalendarTeamTemplateCtl.ProductionCalendarFilledHandler(this.templateCalCtl_ProductionCalendarFilled);
            // 
            // panelAcceptTodayModif
            // 
            this.panelAcceptTodayModif.Controls.Add(this.labelAcceptTodayModif);
            this.panelAcceptTodayModif.Controls.Add(this.checkBoxAcceptTodayModif);
            this.panelAcceptTodayModif.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelAcceptTodayModif.Location = new System.Drawing.Point(0, 0);
            this.panelAcceptTodayModif.Name = "panelAcceptTodayModif";
            this.panelAcceptTodayModif.Size = new System.Drawing.Size(888, 21);
            this.panelAcceptTodayModif.TabIndex = 2;
            // 
            // labelAcceptTodayModif
            // 
            this.labelAcceptTodayModif.AutoSize = true;
            this.labelAcceptTodayModif.ForeColor = System.Drawing.Color.Red;
            this.labelAcceptTodayModif.Location = new System.Drawing.Point(259, 5);
            this.labelAcceptTodayModif.Name = "labelAcceptTodayModif";
            this.labelAcceptTodayModif.Size = new System.Drawing.Size(393, 13);
            this.labelAcceptTodayModif.TabIndex = 1;
            this.labelAcceptTodayModif.Text = "Attention, vous pouvez dans cette configuration modifier les équipes d\'aujourd\'hui" +
    ".";
            this.labelAcceptTodayModif.Visible = false;
            // 
            // checkBoxAcceptTodayModif
            // 
            this.checkBoxAcceptTodayModif.Location = new System.Drawing.Point(3, 0);
            this.checkBoxAcceptTodayModif.Name = "checkBoxAcceptTodayModif";
            this.checkBoxAcceptTodayModif.Size = new System.Drawing.Size(250, 24);
            this.checkBoxAcceptTodayModif.TabIndex = 0;
            this.checkBoxAcceptTodayModif.Text = "Accepter les modifications aujourd\'hui";
            this.checkBoxAcceptTodayModif.UseVisualStyleBackColor = true;
            this.checkBoxAcceptTodayModif.CheckedChanged += new System.EventHandler(this.checkBoxAcceptTodayModif_CheckedChanged);
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.monthCalendar1);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Left;
            this.panel2.Location = new System.Drawing.Point(0, 0);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(227, 528);
            this.panel2.TabIndex = 3;
            // 
            // monthCalendar1
            // 
            this.monthCalendar1.CalendarDimensions = new System.Drawing.Size(1, 3);
            this.monthCalendar1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.monthCalendar1.Location = new System.Drawing.Point(0, 0);
            this.monthCalendar1.Name = "monthCalendar1";
            this.monthCalendar1.TabIndex = 21;
            this.monthCalendar1.DateChanged += new System.Windows.Forms.DateRangeEventHandler(this.monthCalendar1_DateChanged);
            this.monthCalendar1.KeyUp += new System.Windows.Forms.KeyEventHandler(this.monthCalendar1_KeyUp);
            // 
            // CalendarTeamForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1115, 528);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.panel2);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "CalendarTeamForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds;
            this.Text = "CalendarTeamForm";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.CalendarTeamForm_FormClosing);
            this.Load += new System.EventHandler(this.CalendarTeamForm_Load);
            this.panel1.ResumeLayout(false);
            this.panelAcceptTodayModif.ResumeLayout(false);
            this.panelAcceptTodayModif.PerformLayout();
            this.panel2.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        private CalendarTeamTemplateCtl templateCalCtl;
        private CalendarTeamProductionCtl productionCalCtl;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Panel panelAcceptTodayModif;
        private System.Windows.Forms.Label labelAcceptTodayModif;
        private System.Windows.Forms.CheckBox checkBoxAcceptTodayModif;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.MonthCalendar monthCalendar1;

        #endregion
    }
}
