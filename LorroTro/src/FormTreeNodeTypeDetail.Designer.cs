namespace LorroTro
{
    partial class FormTreeNodeTypeDetail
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormTreeNodeTypeDetail));
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.LblTreeNodeType = new System.Windows.Forms.Label();
            this.TxtTreeNodeName = new System.Windows.Forms.TextBox();
            this.LblComment = new System.Windows.Forms.Label();
            this.LblDescription = new System.Windows.Forms.Label();
            this.TxtComment = new System.Windows.Forms.TextBox();
            this.TxtDescription = new System.Windows.Forms.TextBox();
            this.LblTreeTypeName = new System.Windows.Forms.Label();
            this.LblPicture = new System.Windows.Forms.Label();
            this.PtbPicture = new System.Windows.Forms.PictureBox();
            this.BtnPicture = new System.Windows.Forms.Button();
            this.openFileDlg = new System.Windows.Forms.OpenFileDialog();
            this.TxtTreeLevel = new System.Windows.Forms.TextBox();
            this.LblTreeLevel = new System.Windows.Forms.Label();
            this.CboTreeNodeType = new System.Windows.Forms.ComboBox();
            ((System.ComponentModel.ISupportInitialize)(this.PtbPicture)).BeginInit();
            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(544, 188);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 12;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(12, 188);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 13;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // LblTreeNodeType
            // 
            this.LblTreeNodeType.AutoSize = true;
            this.LblTreeNodeType.Location = new System.Drawing.Point(12, 15);
            this.LblTreeNodeType.Name = "LblTreeNodeType";
            this.LblTreeNodeType.Size = new System.Drawing.Size(34, 13);
            this.LblTreeNodeType.TabIndex = 0;
            this.LblTreeNodeType.Text = "Type:";
            // 
            // TxtTreeNodeName
            // 
            this.TxtTreeNodeName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtTreeNodeName.Location = new System.Drawing.Point(144, 65);
            this.TxtTreeNodeName.MaxLength = 50;
            this.TxtTreeNodeName.Name = "TxtTreeNodeName";
            this.TxtTreeNodeName.Size = new System.Drawing.Size(475, 20);
            this.TxtTreeNodeName.TabIndex = 5;
            this.TxtTreeNodeName.TextChanged += new System.EventHandler(this.TxtTreeNodeName_TextChanged);
            // 
            // LblComment
            // 
            this.LblComment.AutoSize = true;
            this.LblComment.Location = new System.Drawing.Point(12, 120);
            this.LblComment.Name = "LblComment";
            this.LblComment.Size = new System.Drawing.Size(71, 13);
            this.LblComment.TabIndex = 8;
            this.LblComment.Text = "Commentaire:";
            // 
            // LblDescription
            // 
            this.LblDescription.AutoSize = true;
            this.LblDescription.Location = new System.Drawing.Point(12, 94);
            this.LblDescription.Name = "LblDescription";
            this.LblDescription.Size = new System.Drawing.Size(63, 13);
            this.LblDescription.TabIndex = 6;
            this.LblDescription.Text = "Description:";
            // 
            // TxtComment
            // 
            this.TxtComment.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtComment.Location = new System.Drawing.Point(144, 117);
            this.TxtComment.MaxLength = 255;
            this.TxtComment.Name = "TxtComment";
            this.TxtComment.Size = new System.Drawing.Size(475, 20);
            this.TxtComment.TabIndex = 9;
            // 
            // TxtDescription
            // 
            this.TxtDescription.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtDescription.Location = new System.Drawing.Point(144, 91);
            this.TxtDescription.MaxLength = 255;
            this.TxtDescription.Name = "TxtDescription";
            this.TxtDescription.Size = new System.Drawing.Size(475, 20);
            this.TxtDescription.TabIndex = 7;
            // 
            // LblTreeTypeName
            // 
            this.LblTreeTypeName.AutoSize = true;
            this.LblTreeTypeName.Location = new System.Drawing.Point(12, 68);
            this.LblTreeTypeName.Name = "LblTreeTypeName";
            this.LblTreeTypeName.Size = new System.Drawing.Size(32, 13);
            this.LblTreeTypeName.TabIndex = 4;
            this.LblTreeTypeName.Text = "Nom:";
            // 
            // LblPicture
            // 
            this.LblPicture.AutoSize = true;
            this.LblPicture.Location = new System.Drawing.Point(12, 153);
            this.LblPicture.Name = "LblPicture";
            this.LblPicture.Size = new System.Drawing.Size(43, 13);
            this.LblPicture.TabIndex = 10;
            this.LblPicture.Text = "Picture:";
            // 
            // PtbPicture
            // 
            this.PtbPicture.Location = new System.Drawing.Point(144, 143);
            this.PtbPicture.Name = "PtbPicture";
            this.PtbPicture.Size = new System.Drawing.Size(32, 32);
            this.PtbPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.PtbPicture.TabIndex = 12;
            this.PtbPicture.TabStop = false;
            // 
            // BtnPicture
            // 
            this.BtnPicture.Location = new System.Drawing.Point(182, 143);
            this.BtnPicture.Name = "BtnPicture";
            this.BtnPicture.Size = new System.Drawing.Size(32, 32);
            this.BtnPicture.TabIndex = 11;
            this.BtnPicture.Text = "...";
            this.BtnPicture.UseVisualStyleBackColor = true;
            this.BtnPicture.Click += new System.EventHandler(this.BtnPicture_Click);
            // 
            // TxtTreeLevel
            // 
            this.TxtTreeLevel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtTreeLevel.Enabled = false;
            this.TxtTreeLevel.Location = new System.Drawing.Point(144, 39);
            this.TxtTreeLevel.MaxLength = 50;
            this.TxtTreeLevel.Name = "TxtTreeLevel";
            this.TxtTreeLevel.ReadOnly = true;
            this.TxtTreeLevel.Size = new System.Drawing.Size(475, 20);
            this.TxtTreeLevel.TabIndex = 3;
            // 
            // LblTreeLevel
            // 
            this.LblTreeLevel.AutoSize = true;
            this.LblTreeLevel.Location = new System.Drawing.Point(12, 42);
            this.LblTreeLevel.Name = "LblTreeLevel";
            this.LblTreeLevel.Size = new System.Drawing.Size(44, 13);
            this.LblTreeLevel.TabIndex = 2;
            this.LblTreeLevel.Text = "Niveau:";
            // 
            // CboTreeNodeType
            // 
            this.CboTreeNodeType.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.CboTreeNodeType.FormattingEnabled = true;
            this.CboTreeNodeType.Location = new System.Drawing.Point(144, 12);
            this.CboTreeNodeType.Name = "CboTreeNodeType";
            this.CboTreeNodeType.Size = new System.Drawing.Size(475, 21);
            this.CboTreeNodeType.TabIndex = 1;
            this.CboTreeNodeType.SelectedIndexChanged += new System.EventHandler(this.CboTreeNodeType_SelectedIndexChanged);
            // 
            // FormTreeNodeTypeDetail
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(631, 223);
            this.Controls.Add(this.LblTreeNodeType);
            this.Controls.Add(this.CboTreeNodeType);
            this.Controls.Add(this.LblTreeTypeName);
            this.Controls.Add(this.TxtTreeNodeName);
            this.Controls.Add(this.LblTreeLevel);
            this.Controls.Add(this.TxtTreeLevel);
            this.Controls.Add(this.LblDescription);
            this.Controls.Add(this.TxtDescription);
            this.Controls.Add(this.LblComment);
            this.Controls.Add(this.TxtComment);
            this.Controls.Add(this.LblPicture);
            this.Controls.Add(this.PtbPicture);
            this.Controls.Add(this.BtnPicture);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximumSize = new System.Drawing.Size(1024, 261);
            this.MinimumSize = new System.Drawing.Size(647, 261);
            this.Name = "FormTreeNodeTypeDetail";
            this.Text = "FormTreeNodeTypeDetail";
            this.Load += new System.EventHandler(this.FormTreeNodeTypeDetail_Load);
            ((System.ComponentModel.ISupportInitialize)(this.PtbPicture)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnOk;
        private System.Windows.Forms.Label LblTreeNodeType;
        private System.Windows.Forms.TextBox TxtTreeNodeName;
        private System.Windows.Forms.Label LblComment;
        private System.Windows.Forms.Label LblDescription;
        private System.Windows.Forms.TextBox TxtComment;
        private System.Windows.Forms.TextBox TxtDescription;
        private System.Windows.Forms.Label LblTreeTypeName;
        private System.Windows.Forms.Label LblPicture;
        private System.Windows.Forms.PictureBox PtbPicture;
        private System.Windows.Forms.Button BtnPicture;
        private System.Windows.Forms.OpenFileDialog openFileDlg;
        private System.Windows.Forms.TextBox TxtTreeLevel;
        private System.Windows.Forms.Label LblTreeLevel;
        private System.Windows.Forms.ComboBox CboTreeNodeType;
    }
}
