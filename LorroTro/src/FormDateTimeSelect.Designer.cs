namespace LorroTro
{
    partial class FormDateTimeSelect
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormDateTimeSelect));
            this.DtpTheTime = new System.Windows.Forms.DateTimePicker();
            this.DtpTheDate = new System.Windows.Forms.DateTimePicker();
            this.LblTheDate = new System.Windows.Forms.Label();
            this.LblTheTime = new System.Windows.Forms.Label();
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // DtpTheTime
            // 
            this.DtpTheTime.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.DtpTheTime.Format = System.Windows.Forms.DateTimePickerFormat.Time;
            this.DtpTheTime.Location = new System.Drawing.Point(110, 80);
            this.DtpTheTime.Name = "DtpTheTime";
            this.DtpTheTime.Size = new System.Drawing.Size(200, 20);
            this.DtpTheTime.TabIndex = 3;
            // 
            // DtpTheDate
            // 
            this.DtpTheDate.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.DtpTheDate.Location = new System.Drawing.Point(110, 33);
            this.DtpTheDate.Name = "DtpTheDate";
            this.DtpTheDate.Size = new System.Drawing.Size(200, 20);
            this.DtpTheDate.TabIndex = 4;
            // 
            // LblTheDate
            // 
            this.LblTheDate.AutoSize = true;
            this.LblTheDate.Location = new System.Drawing.Point(12, 39);
            this.LblTheDate.Name = "LblTheDate";
            this.LblTheDate.Size = new System.Drawing.Size(49, 13);
            this.LblTheDate.TabIndex = 6;
            this.LblTheDate.Text = "TheDate";
            // 
            // LblTheTime
            // 
            this.LblTheTime.AutoSize = true;
            this.LblTheTime.Location = new System.Drawing.Point(12, 86);
            this.LblTheTime.Name = "LblTheTime";
            this.LblTheTime.Size = new System.Drawing.Size(49, 13);
            this.LblTheTime.TabIndex = 7;
            this.LblTheTime.Text = "TheTime";
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(235, 144);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 8;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(12, 144);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 9;
            this.BtnOk.Text = "Ok";
            this.BtnOk.UseVisualStyleBackColor = true;
            // 
            // FormDateTimeSelect
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(322, 179);
            this.Controls.Add(this.BtnOk);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.LblTheTime);
            this.Controls.Add(this.LblTheDate);
            this.Controls.Add(this.DtpTheDate);
            this.Controls.Add(this.DtpTheTime);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormDateTimeSelect";
            this.Text = "FormDateTimeSelect";
            this.Load += new System.EventHandler(this.FormDateTimeSelect_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.DateTimePicker DtpTheTime;
        private System.Windows.Forms.DateTimePicker DtpTheDate;
        private System.Windows.Forms.Label LblTheDate;
        private System.Windows.Forms.Label LblTheTime;
        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnOk;
    }
}
