namespace LorroTro
{
    partial class FormDocumentDetail
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnOk;
        private System.Windows.Forms.Label LblDocumentType;
        private System.Windows.Forms.TextBox TxtDocumentName;
        private System.Windows.Forms.Label LblFilename;
        private System.Windows.Forms.Label LblDescription;
        private System.Windows.Forms.TextBox TxtFilename;
        private System.Windows.Forms.TextBox TxtDescription;
        private System.Windows.Forms.Label LblDocumentName;
        private System.Windows.Forms.OpenFileDialog openFileDlg;
        private System.Windows.Forms.Label LblDocumentPathName;
        private System.Windows.Forms.TextBox TxtDocumentPathName;
        private System.Windows.Forms.ComboBox CmbDocumentType;
        private System.Windows.Forms.Button BtnOpenFile;
        private System.Windows.Forms.GroupBox GpbNewUpdateDocument;
        private System.Windows.Forms.GroupBox GpbExistingDocument;
        private CtlDocumentList ctlDocumentList1;
        private System.Windows.Forms.CheckBox CbIsFolder;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormDocumentDetail));
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.LblDocumentType = new System.Windows.Forms.Label();
            this.TxtDocumentName = new System.Windows.Forms.TextBox();
            this.LblFilename = new System.Windows.Forms.Label();
            this.LblDescription = new System.Windows.Forms.Label();
            this.TxtFilename = new System.Windows.Forms.TextBox();
            this.TxtDescription = new System.Windows.Forms.TextBox();
            this.LblDocumentName = new System.Windows.Forms.Label();
            this.openFileDlg = new System.Windows.Forms.OpenFileDialog();
            this.LblDocumentPathName = new System.Windows.Forms.Label();
            this.TxtDocumentPathName = new System.Windows.Forms.TextBox();
            this.CmbDocumentType = new System.Windows.Forms.ComboBox();
            this.BtnOpenFile = new System.Windows.Forms.Button();
            this.GpbNewUpdateDocument = new System.Windows.Forms.GroupBox();
            this.CbIsFolder = new System.Windows.Forms.CheckBox();
            this.GpbExistingDocument = new System.Windows.Forms.GroupBox();
            this.ctlDocumentList1 = new LorroTro.CtlDocumentList();
            this.GpbNewUpdateDocument.SuspendLayout();
            this.GpbExistingDocument.SuspendLayout();
            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(448, 591);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 2;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(12, 591);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 3;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // LblDocumentType
            // 
            this.LblDocumentType.AutoSize = true;
            this.LblDocumentType.Location = new System.Drawing.Point(6, 16);
            this.LblDocumentType.Name = "LblDocumentType";
            this.LblDocumentType.Size = new System.Drawing.Size(34, 13);
            this.LblDocumentType.TabIndex = 0;
            this.LblDocumentType.Text = "Type:";
            // 
            // TxtDocumentName
            // 
            this.TxtDocumentName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtDocumentName.Location = new System.Drawing.Point(138, 104);
            this.TxtDocumentName.MaxLength = 50;
            this.TxtDocumentName.Name = "TxtDocumentName";
            this.TxtDocumentName.Size = new System.Drawing.Size(367, 20);
            this.TxtDocumentName.TabIndex = 8;
            this.TxtDocumentName.TextChanged += new System.EventHandler(this.TxtName_TextChanged);
            // 
            // LblFilename
            // 
            this.LblFilename.AutoSize = true;
            this.LblFilename.Location = new System.Drawing.Point(6, 81);
            this.LblFilename.Name = "LblFilename";
            this.LblFilename.Size = new System.Drawing.Size(52, 13);
            this.LblFilename.TabIndex = 5;
            this.LblFilename.Text = "Filename:";
            // 
            // LblDescription
            // 
            this.LblDescription.AutoSize = true;
            this.LblDescription.Location = new System.Drawing.Point(6, 133);
            this.LblDescription.Name = "LblDescription";
            this.LblDescription.Size = new System.Drawing.Size(63, 13);
            this.LblDescription.TabIndex = 9;
            this.LblDescription.Text = "Description:";
            // 
            // TxtFilename
            // 
            this.TxtFilename.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtFilename.Location = new System.Drawing.Point(138, 78);
            this.TxtFilename.MaxLength = 255;
            this.TxtFilename.Name = "TxtFilename";
            this.TxtFilename.ReadOnly = true;
            this.TxtFilename.Size = new System.Drawing.Size(367, 20);
            this.TxtFilename.TabIndex = 6;
            // 
            // TxtDescription
            // 
            this.TxtDescription.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtDescription.Location = new System.Drawing.Point(138, 130);
            this.TxtDescription.MaxLength = 255;
            this.TxtDescription.Name = "TxtDescription";
            this.TxtDescription.Size = new System.Drawing.Size(367, 20);
            this.TxtDescription.TabIndex = 10;
            // 
            // LblDocumentName
            // 
            this.LblDocumentName.AutoSize = true;
            this.LblDocumentName.Location = new System.Drawing.Point(6, 107);
            this.LblDocumentName.Name = "LblDocumentName";
            this.LblDocumentName.Size = new System.Drawing.Size(32, 13);
            this.LblDocumentName.TabIndex = 7;
            this.LblDocumentName.Text = "Nom:";
            // 
            // LblDocumentPathName
            // 
            this.LblDocumentPathName.AutoSize = true;
            this.LblDocumentPathName.Location = new System.Drawing.Point(6, 50);
            this.LblDocumentPathName.Name = "LblDocumentPathName";
            this.LblDocumentPathName.Size = new System.Drawing.Size(60, 13);
            this.LblDocumentPathName.TabIndex = 2;
            this.LblDocumentPathName.Text = "PathName:";
            // 
            // TxtDocumentPathName
            // 
            this.TxtDocumentPathName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtDocumentPathName.Enabled = false;
            this.TxtDocumentPathName.Location = new System.Drawing.Point(138, 47);
            this.TxtDocumentPathName.MaxLength = 50;
            this.TxtDocumentPathName.Name = "TxtDocumentPathName";
            this.TxtDocumentPathName.ReadOnly = true;
            this.TxtDocumentPathName.Size = new System.Drawing.Size(281, 20);
            this.TxtDocumentPathName.TabIndex = 3;
            this.TxtDocumentPathName.TextChanged += new System.EventHandler(this.TxtName_TextChanged);
            // 
            // CmbDocumentType
            // 
            this.CmbDocumentType.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.CmbDocumentType.FormattingEnabled = true;
            this.CmbDocumentType.Location = new System.Drawing.Point(138, 13);
            this.CmbDocumentType.Name = "CmbDocumentType";
            this.CmbDocumentType.Size = new System.Drawing.Size(280, 21);
            this.CmbDocumentType.TabIndex = 1;
            this.CmbDocumentType.SelectedIndexChanged += new System.EventHandler(this.CmbDocumentType_SelectedIndexChanged);
            // 
            // BtnOpenFile
            // 
            this.BtnOpenFile.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnOpenFile.Location = new System.Drawing.Point(423, 40);
            this.BtnOpenFile.Name = "BtnOpenFile";
            this.BtnOpenFile.Size = new System.Drawing.Size(32, 32);
            this.BtnOpenFile.TabIndex = 4;
            this.BtnOpenFile.Text = "...";
            this.BtnOpenFile.UseVisualStyleBackColor = true;
            this.BtnOpenFile.Click += new System.EventHandler(this.BtnOpenFile_Click);
            // 
            // GpbNewUpdateDocument
            // 
            this.GpbNewUpdateDocument.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.GpbNewUpdateDocument.Controls.Add(this.CbIsFolder);
            this.GpbNewUpdateDocument.Controls.Add(this.LblDocumentType);
            this.GpbNewUpdateDocument.Controls.Add(this.BtnOpenFile);
            this.GpbNewUpdateDocument.Controls.Add(this.CmbDocumentType);
            this.GpbNewUpdateDocument.Controls.Add(this.TxtFilename);
            this.GpbNewUpdateDocument.Controls.Add(this.LblDocumentPathName);
            this.GpbNewUpdateDocument.Controls.Add(this.LblFilename);
            this.GpbNewUpdateDocument.Controls.Add(this.TxtDocumentPathName);
            this.GpbNewUpdateDocument.Controls.Add(this.TxtDescription);
            this.GpbNewUpdateDocument.Controls.Add(this.LblDescription);
            this.GpbNewUpdateDocument.Controls.Add(this.LblDocumentName);
            this.GpbNewUpdateDocument.Controls.Add(this.TxtDocumentName);
            this.GpbNewUpdateDocument.Location = new System.Drawing.Point(12, 12);
            this.GpbNewUpdateDocument.Name = "GpbNewUpdateDocument";
            this.GpbNewUpdateDocument.Size = new System.Drawing.Size(511, 167);
            this.GpbNewUpdateDocument.TabIndex = 0;
            this.GpbNewUpdateDocument.TabStop = false;
            this.GpbNewUpdateDocument.Text = "NewUpdateDocument";
            // 
            // CbIsFolder
            // 
            this.CbIsFolder.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.CbIsFolder.AutoSize = true;
            this.CbIsFolder.Location = new System.Drawing.Point(425, 15);
            this.CbIsFolder.Name = "CbIsFolder";
            this.CbIsFolder.Size = new System.Drawing.Size(55, 17);
            this.CbIsFolder.TabIndex = 11;
            this.CbIsFolder.Text = "Folder";
            this.CbIsFolder.UseVisualStyleBackColor = true;
            this.CbIsFolder.CheckedChanged += new System.EventHandler(this.CbIsFolder_CheckedChanged);
            // 
            // GpbExistingDocument
            // 
            this.GpbExistingDocument.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.GpbExistingDocument.Controls.Add(this.ctlDocumentList1);
            this.GpbExistingDocument.Location = new System.Drawing.Point(12, 198);
            this.GpbExistingDocument.Name = "GpbExistingDocument";
            this.GpbExistingDocument.Size = new System.Drawing.Size(511, 387);
            this.GpbExistingDocument.TabIndex = 1;
            this.GpbExistingDocument.TabStop = false;
            this.GpbExistingDocument.Text = "ExistingDocument";
            // 
            // ctlDocumentList1
            // 
            this.ctlDocumentList1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ctlDocumentList1.DataFromTable = false;
            this.ctlDocumentList1.ExcludedDocumentIDs = ((System.Collections.Generic.List<int>)(resources.GetObject("ctlDocumentList1.ExcludedDocumentIDs")));
            this.ctlDocumentList1.Location = new System.Drawing.Point(6, 19);
            this.ctlDocumentList1.MenuAccessRight = LorroTro.CtlDocumentList.AccessRightMenu.DEFAULT;
            this.ctlDocumentList1.Name = "ctlDocumentList1";
            this.ctlDocumentList1.ShowCmsEditMenu = true;
            this.ctlDocumentList1.ShowOwnedColumn = true;
            this.ctlDocumentList1.Size = new System.Drawing.Size(499, 362);
            this.ctlDocumentList1.TabIndex = 0;
            this.ctlDocumentList1.TableLinkID = 0;
            this.ctlDocumentList1.TableName = null;
            // 
            // FormDocumentDetail
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(535, 626);
            this.Controls.Add(this.GpbExistingDocument);
            this.Controls.Add(this.GpbNewUpdateDocument);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormDocumentDetail";
            this.Text = "FormDocumentDetail";
            this.Load += new System.EventHandler(this.FormDocumentDetail_Load);
            this.GpbNewUpdateDocument.ResumeLayout(false);
            this.GpbNewUpdateDocument.PerformLayout();
            this.GpbExistingDocument.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
    }
}
