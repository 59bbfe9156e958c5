namespace LorroTro
{
    partial class FormEquipmentTypeDetail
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormEquipmentTypeDetail));
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.TxtNameF = new System.Windows.Forms.TextBox();
            this.LblDescription = new System.Windows.Forms.Label();
            this.LblNameE = new System.Windows.Forms.Label();
            this.TxtDescription = new System.Windows.Forms.TextBox();
            this.TxtNameE = new System.Windows.Forms.TextBox();
            this.LblNameF = new System.Windows.Forms.Label();
            this.LblEquipmentTypeName = new System.Windows.Forms.Label();
            this.TxtEquipmentTypeName = new System.Windows.Forms.TextBox();
            this.LblNameD = new System.Windows.Forms.Label();
            this.TxtNameD = new System.Windows.Forms.TextBox();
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
            this.TxtNameF.Location = new System.Drawing.Point(144, 38);
            this.TxtNameF.MaxLength = 50;
            this.TxtNameF.Name = "TxtNameF";
            this.TxtNameF.Size = new System.Drawing.Size(475, 20);
            this.TxtNameF.TabIndex = 3;
            this.TxtNameF.TextChanged += new System.EventHandler(this.TxtName_TextChanged);
            // 
            // LblDescription
            // 
            this.LblDescription.AutoSize = true;
            this.LblDescription.Location = new System.Drawing.Point(12, 119);
            this.LblDescription.Name = "LblDescription";
            this.LblDescription.Size = new System.Drawing.Size(63, 13);
            this.LblDescription.TabIndex = 8;
            this.LblDescription.Text = "Description:";
            // 
            // LblNameE
            // 
            this.LblNameE.AutoSize = true;
            this.LblNameE.Location = new System.Drawing.Point(12, 93);
            this.LblNameE.Name = "LblNameE";
            this.LblNameE.Size = new System.Drawing.Size(45, 13);
            this.LblNameE.TabIndex = 6;
            this.LblNameE.Text = "NameE:";
            // 
            // TxtDescription
            // 
            this.TxtDescription.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtDescription.Location = new System.Drawing.Point(144, 116);
            this.TxtDescription.MaxLength = 255;
            this.TxtDescription.Name = "TxtDescription";
            this.TxtDescription.Size = new System.Drawing.Size(475, 20);
            this.TxtDescription.TabIndex = 9;
            // 
            // TxtNameE
            // 
            this.TxtNameE.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtNameE.Location = new System.Drawing.Point(144, 90);
            this.TxtNameE.MaxLength = 255;
            this.TxtNameE.Name = "TxtNameE";
            this.TxtNameE.Size = new System.Drawing.Size(475, 20);
            this.TxtNameE.TabIndex = 7;
            // 
            // LblNameF
            // 
            this.LblNameF.AutoSize = true;
            this.LblNameF.Location = new System.Drawing.Point(12, 41);
            this.LblNameF.Name = "LblNameF";
            this.LblNameF.Size = new System.Drawing.Size(44, 13);
            this.LblNameF.TabIndex = 2;
            this.LblNameF.Text = "NameF:";
            // 
            // LblEquipmentTypeName
            // 
            this.LblEquipmentTypeName.AutoSize = true;
            this.LblEquipmentTypeName.Location = new System.Drawing.Point(12, 15);
            this.LblEquipmentTypeName.Name = "LblEquipmentTypeName";
            this.LblEquipmentTypeName.Size = new System.Drawing.Size(112, 13);
            this.LblEquipmentTypeName.TabIndex = 0;
            this.LblEquipmentTypeName.Text = "EquipmentTypeName:";
            // 
            // TxtEquipmentTypeName
            // 
            this.TxtEquipmentTypeName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtEquipmentTypeName.Location = new System.Drawing.Point(144, 12);
            this.TxtEquipmentTypeName.MaxLength = 50;
            this.TxtEquipmentTypeName.Name = "TxtEquipmentTypeName";
            this.TxtEquipmentTypeName.Size = new System.Drawing.Size(475, 20);
            this.TxtEquipmentTypeName.TabIndex = 1;
            this.TxtEquipmentTypeName.TextChanged += new System.EventHandler(this.TxtName_TextChanged);
            // 
            // LblNameD
            // 
            this.LblNameD.AutoSize = true;
            this.LblNameD.Location = new System.Drawing.Point(12, 67);
            this.LblNameD.Name = "LblNameD";
            this.LblNameD.Size = new System.Drawing.Size(46, 13);
            this.LblNameD.TabIndex = 4;
            this.LblNameD.Text = "NameD:";
            // 
            // TxtNameD
            // 
            this.TxtNameD.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtNameD.Location = new System.Drawing.Point(144, 64);
            this.TxtNameD.MaxLength = 50;
            this.TxtNameD.Name = "TxtNameD";
            this.TxtNameD.Size = new System.Drawing.Size(475, 20);
            this.TxtNameD.TabIndex = 5;
            // 
            // FormEquipmentTypeDetail
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(631, 331);
            this.Controls.Add(this.LblNameD);
            this.Controls.Add(this.TxtNameD);
            this.Controls.Add(this.LblEquipmentTypeName);
            this.Controls.Add(this.TxtEquipmentTypeName);
            this.Controls.Add(this.LblNameF);
            this.Controls.Add(this.TxtNameF);
            this.Controls.Add(this.LblNameE);
            this.Controls.Add(this.TxtNameE);
            this.Controls.Add(this.LblDescription);
            this.Controls.Add(this.TxtDescription);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormEquipmentTypeDetail";
            this.Text = "FormEquipmentTypeDetail";
            this.Load += new System.EventHandler(this.FormEquipmentTypeDetail_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnOk;
        private System.Windows.Forms.TextBox TxtNameF;
        private System.Windows.Forms.Label LblDescription;
        private System.Windows.Forms.Label LblNameE;
        private System.Windows.Forms.TextBox TxtDescription;
        private System.Windows.Forms.TextBox TxtNameE;
        private System.Windows.Forms.Label LblNameF;
        private System.Windows.Forms.Label LblEquipmentTypeName;
        private System.Windows.Forms.TextBox TxtEquipmentTypeName;
        private System.Windows.Forms.Label LblNameD;
        private System.Windows.Forms.TextBox TxtNameD;
    }
}
