namespace LorroTro
{
    partial class FormEquipmentGroupDetail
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
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormEquipmentGroupDetail));
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.TxtNameF = new System.Windows.Forms.TextBox();
            this.LblColor = new System.Windows.Forms.Label();
            this.TxtColor = new System.Windows.Forms.TextBox();
            this.LblEquipmentGroupShortName = new System.Windows.Forms.Label();
            this.LblEquipmentGroupName = new System.Windows.Forms.Label();
            this.TxtEquipmentGroupName = new System.Windows.Forms.TextBox();
            this.LblDescription = new System.Windows.Forms.Label();
            this.TxtDescription = new System.Windows.Forms.TextBox();
            this.colorDialog1 = new System.Windows.Forms.ColorDialog();
            this.LblTerminalMode = new System.Windows.Forms.Label();
            this.CkbRequestMustBeConfirmed = new System.Windows.Forms.CheckBox();
            this.LblRequestMustBeConfirmed = new System.Windows.Forms.Label();
            this.LblSendMessageToMaintenance = new System.Windows.Forms.Label();
            this.CkbSendMessageToMaintenance = new System.Windows.Forms.CheckBox();
            this.CmbTerminalMode = new System.Windows.Forms.ComboBox();
            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(544, 296);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 14;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(12, 296);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 15;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // TxtNameF
            // 
            this.TxtNameF.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtNameF.Location = new System.Drawing.Point(210, 38);
            this.TxtNameF.MaxLength = 50;
            this.TxtNameF.Name = "TxtNameF";
            this.TxtNameF.Size = new System.Drawing.Size(409, 20);
            this.TxtNameF.TabIndex = 3;
            this.TxtNameF.TextChanged += new System.EventHandler(this.TxtEquipmentGroupName_TextChanged);
            // 
            // LblColor
            // 
            this.LblColor.AutoSize = true;
            this.LblColor.Location = new System.Drawing.Point(12, 93);
            this.LblColor.Name = "LblColor";
            this.LblColor.Size = new System.Drawing.Size(34, 13);
            this.LblColor.TabIndex = 6;
            this.LblColor.Text = "Color:";
            // 
            // TxtColor
            // 
            this.TxtColor.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtColor.Location = new System.Drawing.Point(210, 90);
            this.TxtColor.MaxLength = 255;
            this.TxtColor.Name = "TxtColor";
            this.TxtColor.Size = new System.Drawing.Size(409, 20);
            this.TxtColor.TabIndex = 7;
            this.TxtColor.Click += new System.EventHandler(this.TxtColor_Click);
            // 
            // LblEquipmentGroupShortName
            // 
            this.LblEquipmentGroupShortName.AutoSize = true;
            this.LblEquipmentGroupShortName.Location = new System.Drawing.Point(12, 41);
            this.LblEquipmentGroupShortName.Name = "LblEquipmentGroupShortName";
            this.LblEquipmentGroupShortName.Size = new System.Drawing.Size(142, 13);
            this.LblEquipmentGroupShortName.TabIndex = 2;
            this.LblEquipmentGroupShortName.Text = "EquipmentGroupShortName:";
            // 
            // LblEquipmentGroupName
            // 
            this.LblEquipmentGroupName.AutoSize = true;
            this.LblEquipmentGroupName.Location = new System.Drawing.Point(12, 15);
            this.LblEquipmentGroupName.Name = "LblEquipmentGroupName";
            this.LblEquipmentGroupName.Size = new System.Drawing.Size(117, 13);
            this.LblEquipmentGroupName.TabIndex = 0;
            this.LblEquipmentGroupName.Text = "EquipmentGroupName:";
            // 
            // TxtEquipmentGroupName
            // 
            this.TxtEquipmentGroupName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtEquipmentGroupName.Location = new System.Drawing.Point(210, 12);
            this.TxtEquipmentGroupName.MaxLength = 50;
            this.TxtEquipmentGroupName.Name = "TxtEquipmentGroupName";
            this.TxtEquipmentGroupName.Size = new System.Drawing.Size(409, 20);
            this.TxtEquipmentGroupName.TabIndex = 1;
            this.TxtEquipmentGroupName.TextChanged += new System.EventHandler(this.TxtEquipmentGroupName_TextChanged);
            // 
            // LblDescription
            // 
            this.LblDescription.AutoSize = true;
            this.LblDescription.Location = new System.Drawing.Point(12, 67);
            this.LblDescription.Name = "LblDescription";
            this.LblDescription.Size = new System.Drawing.Size(63, 13);
            this.LblDescription.TabIndex = 4;
            this.LblDescription.Text = "Description:";
            // 
            // TxtDescription
            // 
            this.TxtDescription.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtDescription.Location = new System.Drawing.Point(210, 64);
            this.TxtDescription.MaxLength = 50;
            this.TxtDescription.Name = "TxtDescription";
            this.TxtDescription.Size = new System.Drawing.Size(409, 20);
            this.TxtDescription.TabIndex = 5;
            // 
            // LblTerminalMode
            // 
            this.LblTerminalMode.AutoSize = true;
            this.LblTerminalMode.Location = new System.Drawing.Point(12, 146);
            this.LblTerminalMode.Name = "LblTerminalMode";
            this.LblTerminalMode.Size = new System.Drawing.Size(77, 13);
            this.LblTerminalMode.TabIndex = 8;
            this.LblTerminalMode.Text = "TerminalMode:";
            // 
            // CkbRequestMustBeConfirmed
            // 
            this.CkbRequestMustBeConfirmed.AutoSize = true;
            this.CkbRequestMustBeConfirmed.Location = new System.Drawing.Point(210, 171);
            this.CkbRequestMustBeConfirmed.Name = "CkbRequestMustBeConfirmed";
            this.CkbRequestMustBeConfirmed.Size = new System.Drawing.Size(15, 14);
            this.CkbRequestMustBeConfirmed.TabIndex = 11;
            this.CkbRequestMustBeConfirmed.UseVisualStyleBackColor = true;
            // 
            // LblRequestMustBeConfirmed
            // 
            this.LblRequestMustBeConfirmed.AutoSize = true;
            this.LblRequestMustBeConfirmed.Location = new System.Drawing.Point(12, 171);
            this.LblRequestMustBeConfirmed.Name = "LblRequestMustBeConfirmed";
            this.LblRequestMustBeConfirmed.Size = new System.Drawing.Size(133, 13);
            this.LblRequestMustBeConfirmed.TabIndex = 10;
            this.LblRequestMustBeConfirmed.Text = "RequestMustBeConfirmed:";
            // 
            // LblSendMessageToMaintenance
            // 
            this.LblSendMessageToMaintenance.AutoSize = true;
            this.LblSendMessageToMaintenance.Location = new System.Drawing.Point(12, 194);
            this.LblSendMessageToMaintenance.Name = "LblSendMessageToMaintenance";
            this.LblSendMessageToMaintenance.Size = new System.Drawing.Size(153, 13);
            this.LblSendMessageToMaintenance.TabIndex = 12;
            this.LblSendMessageToMaintenance.Text = "SendMessageToMaintenance:";
            // 
            // CkbSendMessageToMaintenance
            // 
            this.CkbSendMessageToMaintenance.AutoSize = true;
            this.CkbSendMessageToMaintenance.Location = new System.Drawing.Point(210, 194);
            this.CkbSendMessageToMaintenance.Name = "CkbSendMessageToMaintenance";
            this.CkbSendMessageToMaintenance.Size = new System.Drawing.Size(15, 14);
            this.CkbSendMessageToMaintenance.TabIndex = 13;
            this.CkbSendMessageToMaintenance.UseVisualStyleBackColor = true;
            // 
            // CmbTerminalMode
            // 
            this.CmbTerminalMode.FormattingEnabled = true;
            this.CmbTerminalMode.Location = new System.Drawing.Point(210, 142);
            this.CmbTerminalMode.Name = "CmbTerminalMode";
            this.CmbTerminalMode.Size = new System.Drawing.Size(409, 21);
            this.CmbTerminalMode.TabIndex = 16;
            // 
            // FormEquipmentGroupDetail
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(631, 331);
            this.Controls.Add(this.CmbTerminalMode);
            this.Controls.Add(this.LblSendMessageToMaintenance);
            this.Controls.Add(this.CkbSendMessageToMaintenance);
            this.Controls.Add(this.LblRequestMustBeConfirmed);
            this.Controls.Add(this.CkbRequestMustBeConfirmed);
            this.Controls.Add(this.LblTerminalMode);
            this.Controls.Add(this.LblDescription);
            this.Controls.Add(this.TxtDescription);
            this.Controls.Add(this.LblEquipmentGroupName);
            this.Controls.Add(this.TxtEquipmentGroupName);
            this.Controls.Add(this.LblEquipmentGroupShortName);
            this.Controls.Add(this.TxtNameF);
            this.Controls.Add(this.LblColor);
            this.Controls.Add(this.TxtColor);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormEquipmentGroupDetail";
            this.Text = "FormEquipmenGroupDetail";
            this.Load += new System.EventHandler(this.FormEquipmentTypeDetail_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnOk;
        private System.Windows.Forms.TextBox TxtNameF;
        private System.Windows.Forms.Label LblColor;
        private System.Windows.Forms.TextBox TxtColor;
        private System.Windows.Forms.Label LblEquipmentGroupShortName;
        private System.Windows.Forms.Label LblEquipmentGroupName;
        private System.Windows.Forms.TextBox TxtEquipmentGroupName;
        private System.Windows.Forms.Label LblDescription;
        private System.Windows.Forms.TextBox TxtDescription;
        private System.Windows.Forms.ColorDialog colorDialog1;
        private System.Windows.Forms.Label LblTerminalMode;
        private System.Windows.Forms.CheckBox CkbRequestMustBeConfirmed;
        private System.Windows.Forms.Label LblRequestMustBeConfirmed;
        private System.Windows.Forms.Label LblSendMessageToMaintenance;
        private System.Windows.Forms.CheckBox CkbSendMessageToMaintenance;
        private System.Windows.Forms.ComboBox CmbTerminalMode;
    }
}
