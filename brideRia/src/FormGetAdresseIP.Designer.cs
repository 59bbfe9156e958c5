namespace brideRia
{
    partial class FormGetAdresseIP
    {
        /// <summary>
        /// Designer components
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Clean up the resources in use
        /// </summary>
        /// <param name="disposing">True if managed resources must be disposed</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Designer generated code
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormGetAdresseIP));
            this.lbAddresses = new System.Windows.Forms.ListBox();
            this.btnOk = new System.Windows.Forms.Button();
            this.lChooseIP = new System.Windows.Forms.Label();
            this.cbHideMessage = new System.Windows.Forms.CheckBox();
            this.SuspendLayout();
            // 
            // lbAddresses
            // 
            this.lbAddresses.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbAddresses.FormattingEnabled = true;
            this.lbAddresses.ItemHeight = 16;
            this.lbAddresses.Location = new System.Drawing.Point(38, 31);
            this.lbAddresses.Name = "lbAddresses";
            this.lbAddresses.Size = new System.Drawing.Size(120, 84);
            this.lbAddresses.TabIndex = 0;
            this.lbAddresses.DoubleClick += new System.EventHandler(this.lbAddresses_DoubleClick);
            this.lbAddresses.KeyDown += new System.Windows.Forms.KeyEventHandler(this.lbAddresses_KeyDown);
            // 
            // btnOk
            // 
            this.btnOk.Location = new System.Drawing.Point(62, 121);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new System.Drawing.Size(75, 23);
            this.btnOk.TabIndex = 1;
            this.btnOk.Text = "Ok";
            this.btnOk.UseVisualStyleBackColor = true;
            this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
            // 
            // lChooseIP
            // 
            this.lChooseIP.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lChooseIP.Location = new System.Drawing.Point(-1, 9);
            this.lChooseIP.Name = "lChooseIP";
            this.lChooseIP.Size = new System.Drawing.Size(195, 19);
            this.lChooseIP.TabIndex = 2;
            this.lChooseIP.Text = "Choose the local IP address";
            this.lChooseIP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // cbHideMessage
            // 
            this.cbHideMessage.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.cbHideMessage.AutoSize = true;
            this.cbHideMessage.Checked = true;
            this.cbHideMessage.CheckState = System.Windows.Forms.CheckState.Checked;
            this.cbHideMessage.Location = new System.Drawing.Point(12, 144);
            this.cbHideMessage.Name = "cbHideMessage";
            this.cbHideMessage.Size = new System.Drawing.Size(172, 17);
            this.cbHideMessage.TabIndex = 3;
            this.cbHideMessage.Text = "Don't show this message again";
            this.cbHideMessage.UseVisualStyleBackColor = true;
            this.cbHideMessage.Click += new System.EventHandler(this.cbShowMessage_Click);
            // 
            // FormGetAdresseIP
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(193, 167);
            this.ControlBox = false;
            this.Controls.Add(this.cbHideMessage);
            this.Controls.Add(this.lChooseIP);
            this.Controls.Add(this.btnOk);
            this.Controls.Add(this.lbAddresses);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormGetAdresseIP";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Adresse IP";
            this.TopMost = true;
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion

        private System.Windows.Forms.ListBox lbAddresses;
        private System.Windows.Forms.Button btnOk;
        private System.Windows.Forms.Label lChooseIP;
        private System.Windows.Forms.CheckBox cbHideMessage;
    }
}
