namespace AlraLio
{
    partial class FormDocumentTypeDetail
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormDocumentTypeDetail));
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.TxtDocumentTypeName = new System.Windows.Forms.TextBox();
            this.LblFilter = new System.Windows.Forms.Label();
            this.TxtFilter = new System.Windows.Forms.TextBox();
            this.LblDocumentTypeName = new System.Windows.Forms.Label();
            this.LblPicture = new System.Windows.Forms.Label();
            this.PtbPicture = new System.Windows.Forms.PictureBox();
            this.BtnOpenFile = new System.Windows.Forms.Button();
            this.openFileDlg = new System.Windows.Forms.OpenFileDialog();
            ((System.ComponentModel.ISupportInitialize)(this.PtbPicture)).BeginInit();
            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(529, 115);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(90, 32);
            this.BtnCancel.TabIndex = 12;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(433, 115);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(90, 32);
            this.BtnOk.TabIndex = 13;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // TxtDocumentTypeName
            // 
            this.TxtDocumentTypeName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtDocumentTypeName.Location = new System.Drawing.Point(144, 12);
            this.TxtDocumentTypeName.MaxLength = 50;
            this.TxtDocumentTypeName.Name = "TxtDocumentTypeName";
            this.TxtDocumentTypeName.Size = new System.Drawing.Size(475, 20);
            this.TxtDocumentTypeName.TabIndex = 5;
            // 
            // LblFilter
            // 
            this.LblFilter.AutoSize = true;
            this.LblFilter.Location = new System.Drawing.Point(12, 41);
            this.LblFilter.Name = "LblFilter";
            this.LblFilter.Size = new System.Drawing.Size(32, 13);
            this.LblFilter.TabIndex = 6;
            this.LblFilter.Text = "Filter:";
            // 
            // TxtFilter
            // 
            this.TxtFilter.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtFilter.Location = new System.Drawing.Point(144, 38);
            this.TxtFilter.MaxLength = 255;
            this.TxtFilter.Name = "TxtFilter";
            this.TxtFilter.Size = new System.Drawing.Size(475, 20);
            this.TxtFilter.TabIndex = 7;
            // 
            // LblDocumentTypeName
            // 
            this.LblDocumentTypeName.AutoSize = true;
            this.LblDocumentTypeName.Location = new System.Drawing.Point(12, 15);
            this.LblDocumentTypeName.Name = "LblDocumentTypeName";
            this.LblDocumentTypeName.Size = new System.Drawing.Size(32, 13);
            this.LblDocumentTypeName.TabIndex = 4;
            this.LblDocumentTypeName.Text = "Nom:";
            // 
            // LblPicture
            // 
            this.LblPicture.AutoSize = true;
            this.LblPicture.Location = new System.Drawing.Point(12, 74);
            this.LblPicture.Name = "LblPicture";
            this.LblPicture.Size = new System.Drawing.Size(43, 13);
            this.LblPicture.TabIndex = 10;
            this.LblPicture.Text = "Picture:";
            // 
            // PtbPicture
            // 
            this.PtbPicture.Location = new System.Drawing.Point(144, 64);
            this.PtbPicture.Name = "PtbPicture";
            this.PtbPicture.Size = new System.Drawing.Size(32, 32);
            this.PtbPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.PtbPicture.TabIndex = 12;
            this.PtbPicture.TabStop = false;
            // 
            // BtnOpenFile
            // 
            this.BtnOpenFile.Location = new System.Drawing.Point(182, 64);
            this.BtnOpenFile.Name = "BtnOpenFile";
            this.BtnOpenFile.Size = new System.Drawing.Size(32, 32);
            this.BtnOpenFile.TabIndex = 18;
            this.BtnOpenFile.Text = "...";
            this.BtnOpenFile.UseVisualStyleBackColor = true;
            this.BtnOpenFile.Click += new System.EventHandler(this.BtnPicture_Click);
            // 
            // openFileDlg
            // 
            this.openFileDlg.FileName = "openFileDialog1";
            // 
            // FormDocumentTypeDetail
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(631, 155);
            this.Controls.Add(this.BtnOpenFile);
            this.Controls.Add(this.LblDocumentTypeName);
            this.Controls.Add(this.TxtDocumentTypeName);
            this.Controls.Add(this.LblFilter);
            this.Controls.Add(this.TxtFilter);
            this.Controls.Add(this.LblPicture);
            this.Controls.Add(this.PtbPicture);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(300, 190);
            this.Name = "FormDocumentTypeDetail";
            this.Text = "FormDocumentTypeDetail";
            this.Load += new System.EventHandler(this.FormDocumentTypeDetail_Load);
            ((System.ComponentModel.ISupportInitialize)(this.PtbPicture)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnOk;
        private System.Windows.Forms.TextBox TxtDocumentTypeName;
        private System.Windows.Forms.Label LblFilter;
        private System.Windows.Forms.TextBox TxtFilter;
        private System.Windows.Forms.Label LblDocumentTypeName;
        private System.Windows.Forms.Label LblPicture;
        private System.Windows.Forms.PictureBox PtbPicture;
        private System.Windows.Forms.Button BtnOpenFile;
        private System.Windows.Forms.OpenFileDialog openFileDlg;
    }
}
