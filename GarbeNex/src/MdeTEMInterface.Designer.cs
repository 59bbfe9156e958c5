namespace GarbeNex
{
    partial class MdeTEMInterface
    {
        /// <summary> 
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.Timer timerRefresh;
        private System.Windows.Forms.Panel pDesigner;
        private MdeDesigner mdeDesigner;
        private System.Windows.Forms.ToolTip ttMachine;
        private System.Windows.Forms.FlowLayoutPanel flpTemButtons;
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.Button button2;
        private System.Windows.Forms.Button button3;
        private System.Windows.Forms.Timer timerShowButtons;

        #region Composants générés par le Concepteur

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.timerRefresh = new System.Windows.Forms.Timer(this.components);
            this.pDesigner = new System.Windows.Forms.Panel();
            this.mdeDesigner = new GarbeNex.MdeDesigner();
            this.flpTemButtons = new System.Windows.Forms.FlowLayoutPanel();
            this.button1 = new System.Windows.Forms.Button();
            this.button2 = new System.Windows.Forms.Button();
            this.button3 = new System.Windows.Forms.Button();
            this.ttMachine = new System.Windows.Forms.ToolTip(this.components);
            this.timerShowButtons = new System.Windows.Forms.Timer(this.components);
            this.pParent.SuspendLayout();
            this.pDesigner.SuspendLayout();
            this.flpTemButtons.SuspendLayout();
            this.SuspendLayout();
            // 
            // pParent
            // 
            this.pParent.Controls.Add(this.pDesigner);
            this.pParent.Controls.Add(this.flpTemButtons);
            // 
            // timerRefresh
            // 
            this.timerRefresh.Enabled = true;
            this.timerRefresh.Interval = 180000;
            this.timerRefresh.Tick += new System.EventHandler(this.timerRefresh_Tick);
            // 
            // pDesigner
            // 
            this.pDesigner.AutoScroll = true;
            this.pDesigner.Controls.Add(this.mdeDesigner);
            this.pDesigner.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pDesigner.Location = new System.Drawing.Point(0, 0);
            this.pDesigner.Name = "pDesigner";
            this.pDesigner.Size = new System.Drawing.Size(661, 398);
            this.pDesigner.TabIndex = 0;
            // 
            // mdeDesigner
            // 
            this.mdeDesigner.BackColor = System.Drawing.SystemColors.Info;
            this.mdeDesigner.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.mdeDesigner.CanDraw = true;
            this.mdeDesigner.DBData = null;
            this.mdeDesigner.DisplayPoints = false;
            this.mdeDesigner.DrawType = GarbeNex.DrawType.Machine;
            this.mdeDesigner.DtpEndDate = new System.DateTime(2014, 6, 13, 13, 48, 14, 984);
            this.mdeDesigner.FirstDate = new System.DateTime(2011, 7, 21, 9, 24, 33, 296);
            this.mdeDesigner.HourStart = 0;
            this.mdeDesigner.HourStop = 0;
            this.mdeDesigner.Location = new System.Drawing.Point(0, 0);
            this.mdeDesigner.MainObject = null;
            this.mdeDesigner.Name = "mdeDesigner";
            this.mdeDesigner.SelRect = new System.Drawing.Rectangle(0, 0, 0, 0);
            this.mdeDesigner.Serveur = null;
            this.mdeDesigner.Size = new System.Drawing.Size(661, 398);
            this.mdeDesigner.TabIndex = 0;
            // 
            // flpTemButtons
            // 
            this.flpTemButtons.AutoSize = true;
            this.flpTemButtons.Controls.Add(this.button1);
            this.flpTemButtons.Controls.Add(this.button2);
            this.flpTemButtons.Controls.Add(this.button3);
            this.flpTemButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.flpTemButtons.Enabled = false;
            this.flpTemButtons.Location = new System.Drawing.Point(0, 398);
            this.flpTemButtons.Name = "flpTemButtons";
            this.flpTemButtons.Size = new System.Drawing.Size(661, 76);
            this.flpTemButtons.TabIndex = 0;
            // 
            // button1
            // 
            this.button1.AutoSize = true;
            this.button1.Location = new System.Drawing.Point(3, 3);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(70, 70);
            this.button1.TabIndex = 0;
            this.button1.Text = "button1";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.temButton_Click);
            // 
            // button2
            // 
            this.button2.AutoSize = true;
            this.button2.Location = new System.Drawing.Point(79, 3);
            this.button2.Name = "button2";
            this.button2.Size = new System.Drawing.Size(70, 70);
            this.button2.TabIndex = 1;
            this.button2.Text = "button2";
            this.button2.UseVisualStyleBackColor = true;
            // 
            // button3
            // 
            this.button3.AutoSize = true;
            this.button3.Location = new System.Drawing.Point(155, 3);
            this.button3.Name = "button3";
            this.button3.Size = new System.Drawing.Size(70, 70);
            this.button3.TabIndex = 2;
            this.button3.Text = "button3";
            this.button3.UseVisualStyleBackColor = true;
            // 
            // timerShowButtons
            // 
            this.timerShowButtons.Interval = 10000;
            this.timerShowButtons.Tick += new System.EventHandler(this.timerShowButtons_Tick);
            // 
            // MdeTEMInterface
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.DoubleBuffered = true;
            this.Name = "MdeTEMInterface";
            this.Load += new System.EventHandler(this.MdeTEMInterface_Load);
            this.pParent.ResumeLayout(false);
            this.pParent.PerformLayout();
            this.pDesigner.ResumeLayout(false);
            this.flpTemButtons.ResumeLayout(false);
            this.flpTemButtons.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
