namespace AlraLio
{
    partial class FormNoteTypeDetail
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
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormNoteTypeDetail));
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.TxtNoteTypeKeyCode = new System.Windows.Forms.TextBox();
            this.tTypeBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.LblNoteTypeKeyCode = new System.Windows.Forms.Label();
            this.LblNoteTypeDescription = new System.Windows.Forms.Label();
            this.TxtNoteTypeDescription = new System.Windows.Forms.TextBox();
            this.grbTemplate = new System.Windows.Forms.GroupBox();
            this.tbNote = new System.Windows.Forms.TextBox();
            this.tbLabelNote = new System.Windows.Forms.TextBox();
            this.lblNote = new System.Windows.Forms.Label();
            this.tbLabel9 = new System.Windows.Forms.TextBox();
            this.tbLabel8 = new System.Windows.Forms.TextBox();
            this.tbLabel7 = new System.Windows.Forms.TextBox();
            this.tbLabel6 = new System.Windows.Forms.TextBox();
            this.tbLabel5 = new System.Windows.Forms.TextBox();
            this.tbLabel4 = new System.Windows.Forms.TextBox();
            this.tbLabel3 = new System.Windows.Forms.TextBox();
            this.tbLabel2 = new System.Windows.Forms.TextBox();
            this.tbLabel1 = new System.Windows.Forms.TextBox();
            this.chbLine9 = new System.Windows.Forms.CheckBox();
            this.chbLine8 = new System.Windows.Forms.CheckBox();
            this.chbLine7 = new System.Windows.Forms.CheckBox();
            this.chbLine6 = new System.Windows.Forms.CheckBox();
            this.chbLine5 = new System.Windows.Forms.CheckBox();
            this.chbLine4 = new System.Windows.Forms.CheckBox();
            this.chbLine3 = new System.Windows.Forms.CheckBox();
            this.chbLine2 = new System.Windows.Forms.CheckBox();
            this.chbLine1 = new System.Windows.Forms.CheckBox();
            ((System.ComponentModel.ISupportInitialize)(this.tTypeBindingSource)).BeginInit();
            this.grbTemplate.SuspendLayout();
            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(532, 510);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(90, 32);
            this.BtnCancel.TabIndex = 4;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(436, 510);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(90, 32);
            this.BtnOk.TabIndex = 3;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // TxtNoteTypeKeyCode
            // 
            this.TxtNoteTypeKeyCode.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtNoteTypeKeyCode.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.tTypeBindingSource, "KeyCode", true));
            this.TxtNoteTypeKeyCode.Location = new System.Drawing.Point(144, 12);
            this.TxtNoteTypeKeyCode.MaxLength = 50;
            this.TxtNoteTypeKeyCode.Name = "TxtNoteTypeKeyCode";
            this.TxtNoteTypeKeyCode.Size = new System.Drawing.Size(210, 20);
            this.TxtNoteTypeKeyCode.TabIndex = 0;
            this.TxtNoteTypeKeyCode.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TxtNoteTypeKeyCode_KeyPress);
            // 
            // tTypeBindingSource
            // 
            this.tTypeBindingSource.DataSource = typeof(global::brideRia.T_Type);
            // 
            // LblNoteTypeKeyCode
            // 
            this.LblNoteTypeKeyCode.AutoSize = true;
            this.LblNoteTypeKeyCode.Location = new System.Drawing.Point(12, 15);
            this.LblNoteTypeKeyCode.Name = "LblNoteTypeKeyCode";
            this.LblNoteTypeKeyCode.Size = new System.Drawing.Size(32, 13);
            this.LblNoteTypeKeyCode.TabIndex = 4;
            this.LblNoteTypeKeyCode.Text = "Nom:";
            // 
            // LblNoteTypeDescription
            // 
            this.LblNoteTypeDescription.AutoSize = true;
            this.LblNoteTypeDescription.Location = new System.Drawing.Point(12, 45);
            this.LblNoteTypeDescription.Name = "LblNoteTypeDescription";
            this.LblNoteTypeDescription.Size = new System.Drawing.Size(63, 13);
            this.LblNoteTypeDescription.TabIndex = 14;
            this.LblNoteTypeDescription.Text = "Description:";
            // 
            // TxtNoteTypeDescription
            // 
            this.TxtNoteTypeDescription.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtNoteTypeDescription.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.tTypeBindingSource, "Description", true));
            this.TxtNoteTypeDescription.Location = new System.Drawing.Point(144, 42);
            this.TxtNoteTypeDescription.MaxLength = 50;
            this.TxtNoteTypeDescription.Name = "TxtNoteTypeDescription";
            this.TxtNoteTypeDescription.Size = new System.Drawing.Size(478, 20);
            this.TxtNoteTypeDescription.TabIndex = 1;
            // 
            // grbTemplate
            // 
            this.grbTemplate.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.grbTemplate.Controls.Add(this.tbNote);
            this.grbTemplate.Controls.Add(this.tbLabelNote);
            this.grbTemplate.Controls.Add(this.lblNote);
            this.grbTemplate.Controls.Add(this.tbLabel9);
            this.grbTemplate.Controls.Add(this.tbLabel8);
            this.grbTemplate.Controls.Add(this.tbLabel7);
            this.grbTemplate.Controls.Add(this.tbLabel6);
            this.grbTemplate.Controls.Add(this.tbLabel5);
            this.grbTemplate.Controls.Add(this.tbLabel4);
            this.grbTemplate.Controls.Add(this.tbLabel3);
            this.grbTemplate.Controls.Add(this.tbLabel2);
            this.grbTemplate.Controls.Add(this.tbLabel1);
            this.grbTemplate.Controls.Add(this.chbLine9);
            this.grbTemplate.Controls.Add(this.chbLine8);
            this.grbTemplate.Controls.Add(this.chbLine7);
            this.grbTemplate.Controls.Add(this.chbLine6);
            this.grbTemplate.Controls.Add(this.chbLine5);
            this.grbTemplate.Controls.Add(this.chbLine4);
            this.grbTemplate.Controls.Add(this.chbLine3);
            this.grbTemplate.Controls.Add(this.chbLine2);
            this.grbTemplate.Controls.Add(this.chbLine1);
            this.grbTemplate.Location = new System.Drawing.Point(12, 68);
            this.grbTemplate.Name = "grbTemplate";
            this.grbTemplate.Size = new System.Drawing.Size(609, 429);
            this.grbTemplate.TabIndex = 2;
            this.grbTemplate.TabStop = false;
            // 
            // tbNote
            // 
            this.tbNote.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tbNote.Location = new System.Drawing.Point(9, 285);
            this.tbNote.Multiline = true;
            this.tbNote.Name = "tbNote";
            this.tbNote.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.tbNote.Size = new System.Drawing.Size(594, 138);
            this.tbNote.TabIndex = 20;
            // 
            // tbLabelNote
            // 
            this.tbLabelNote.Location = new System.Drawing.Point(132, 259);
            this.tbLabelNote.Name = "tbLabelNote";
            this.tbLabelNote.Size = new System.Drawing.Size(210, 20);
            this.tbLabelNote.TabIndex = 19;
            // 
            // lblNote
            // 
            this.lblNote.AutoSize = true;
            this.lblNote.Location = new System.Drawing.Point(6, 262);
            this.lblNote.Name = "lblNote";
            this.lblNote.Size = new System.Drawing.Size(38, 13);
            this.lblNote.TabIndex = 18;
            this.lblNote.Text = "Notice";
            // 
            // tbLabel9
            // 
            this.tbLabel9.Location = new System.Drawing.Point(132, 227);
            this.tbLabel9.Name = "tbLabel9";
            this.tbLabel9.Size = new System.Drawing.Size(210, 20);
            this.tbLabel9.TabIndex = 17;
            // 
            // tbLabel8
            // 
            this.tbLabel8.Location = new System.Drawing.Point(132, 201);
            this.tbLabel8.Name = "tbLabel8";
            this.tbLabel8.Size = new System.Drawing.Size(210, 20);
            this.tbLabel8.TabIndex = 15;
            // 
            // tbLabel7
            // 
            this.tbLabel7.Location = new System.Drawing.Point(132, 175);
            this.tbLabel7.Name = "tbLabel7";
            this.tbLabel7.Size = new System.Drawing.Size(210, 20);
            this.tbLabel7.TabIndex = 13;
            // 
            // tbLabel6
            // 
            this.tbLabel6.Location = new System.Drawing.Point(132, 149);
            this.tbLabel6.Name = "tbLabel6";
            this.tbLabel6.Size = new System.Drawing.Size(210, 20);
            this.tbLabel6.TabIndex = 11;
            // 
            // tbLabel5
            // 
            this.tbLabel5.Location = new System.Drawing.Point(132, 123);
            this.tbLabel5.Name = "tbLabel5";
            this.tbLabel5.Size = new System.Drawing.Size(210, 20);
            this.tbLabel5.TabIndex = 9;
            // 
            // tbLabel4
            // 
            this.tbLabel4.Location = new System.Drawing.Point(132, 97);
            this.tbLabel4.Name = "tbLabel4";
            this.tbLabel4.Size = new System.Drawing.Size(210, 20);
            this.tbLabel4.TabIndex = 7;
            // 
            // tbLabel3
            // 
            this.tbLabel3.Location = new System.Drawing.Point(132, 71);
            this.tbLabel3.Name = "tbLabel3";
            this.tbLabel3.Size = new System.Drawing.Size(210, 20);
            this.tbLabel3.TabIndex = 5;
            // 
            // tbLabel2
            // 
            this.tbLabel2.Location = new System.Drawing.Point(132, 45);
            this.tbLabel2.Name = "tbLabel2";
            this.tbLabel2.Size = new System.Drawing.Size(210, 20);
            this.tbLabel2.TabIndex = 3;
            // 
            // tbLabel1
            // 
            this.tbLabel1.Location = new System.Drawing.Point(132, 19);
            this.tbLabel1.Name = "tbLabel1";
            this.tbLabel1.Size = new System.Drawing.Size(210, 20);
            this.tbLabel1.TabIndex = 1;
            // 
            // chbLine9
            // 
            this.chbLine9.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.chbLine9.Location = new System.Drawing.Point(6, 229);
            this.chbLine9.Name = "chbLine9";
            this.chbLine9.Size = new System.Drawing.Size(104, 17);
            this.chbLine9.TabIndex = 16;
            this.chbLine9.Text = "Line 9";
            this.chbLine9.UseVisualStyleBackColor = true;
            this.chbLine9.Click += new System.EventHandler(this.chbLine_Click);
            // 
            // chbLine8
            // 
            this.chbLine8.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.chbLine8.Location = new System.Drawing.Point(6, 203);
            this.chbLine8.Name = "chbLine8";
            this.chbLine8.Size = new System.Drawing.Size(104, 17);
            this.chbLine8.TabIndex = 14;
            this.chbLine8.Text = "Line 8";
            this.chbLine8.UseVisualStyleBackColor = true;
            this.chbLine8.Click += new System.EventHandler(this.chbLine_Click);
            // 
            // chbLine7
            // 
            this.chbLine7.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.chbLine7.Location = new System.Drawing.Point(6, 177);
            this.chbLine7.Name = "chbLine7";
            this.chbLine7.Size = new System.Drawing.Size(104, 17);
            this.chbLine7.TabIndex = 12;
            this.chbLine7.Text = "Line 7";
            this.chbLine7.UseVisualStyleBackColor = true;
            this.chbLine7.Click += new System.EventHandler(this.chbLine_Click);
            // 
            // chbLine6
            // 
            this.chbLine6.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.chbLine6.Location = new System.Drawing.Point(6, 151);
            this.chbLine6.Name = "chbLine6";
            this.chbLine6.Size = new System.Drawing.Size(104, 17);
            this.chbLine6.TabIndex = 10;
            this.chbLine6.Text = "Line 6";
            this.chbLine6.UseVisualStyleBackColor = true;
            this.chbLine6.Click += new System.EventHandler(this.chbLine_Click);
            // 
            // chbLine5
            // 
            this.chbLine5.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.chbLine5.Location = new System.Drawing.Point(6, 125);
            this.chbLine5.Name = "chbLine5";
            this.chbLine5.Size = new System.Drawing.Size(104, 17);
            this.chbLine5.TabIndex = 8;
            this.chbLine5.Text = "Line 5";
            this.chbLine5.UseVisualStyleBackColor = true;
            this.chbLine5.Click += new System.EventHandler(this.chbLine_Click);
            // 
            // chbLine4
            // 
            this.chbLine4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.chbLine4.Location = new System.Drawing.Point(6, 99);
            this.chbLine4.Name = "chbLine4";
            this.chbLine4.Size = new System.Drawing.Size(104, 17);
            this.chbLine4.TabIndex = 6;
            this.chbLine4.Text = "Line 4";
            this.chbLine4.UseVisualStyleBackColor = true;
            this.chbLine4.Click += new System.EventHandler(this.chbLine_Click);
            // 
            // chbLine3
            // 
            this.chbLine3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.chbLine3.Location = new System.Drawing.Point(6, 71);
            this.chbLine3.Name = "chbLine3";
            this.chbLine3.Size = new System.Drawing.Size(104, 19);
            this.chbLine3.TabIndex = 4;
            this.chbLine3.Text = "Line 3";
            this.chbLine3.UseVisualStyleBackColor = true;
            this.chbLine3.Click += new System.EventHandler(this.chbLine_Click);
            // 
            // chbLine2
            // 
            this.chbLine2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.chbLine2.Location = new System.Drawing.Point(6, 47);
            this.chbLine2.Name = "chbLine2";
            this.chbLine2.Size = new System.Drawing.Size(104, 17);
            this.chbLine2.TabIndex = 2;
            this.chbLine2.Text = "Line 2";
            this.chbLine2.UseVisualStyleBackColor = true;
            this.chbLine2.Click += new System.EventHandler(this.chbLine_Click);
            // 
            // chbLine1
            // 
            this.chbLine1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.chbLine1.Location = new System.Drawing.Point(6, 17);
            this.chbLine1.Name = "chbLine1";
            this.chbLine1.Size = new System.Drawing.Size(104, 24);
            this.chbLine1.TabIndex = 0;
            this.chbLine1.Text = "Line 1";
            this.chbLine1.UseVisualStyleBackColor = true;
            this.chbLine1.Click += new System.EventHandler(this.chbLine_Click);
            // 
            // FormNoteTypeDetail
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.BtnCancel;
            this.ClientSize = new System.Drawing.Size(634, 550);
            this.Controls.Add(this.grbTemplate);
            this.Controls.Add(this.LblNoteTypeDescription);
            this.Controls.Add(this.TxtNoteTypeDescription);
            this.Controls.Add(this.LblNoteTypeKeyCode);
            this.Controls.Add(this.TxtNoteTypeKeyCode);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(550, 500);
            this.Name = "FormNoteTypeDetail";
            this.ShowInTaskbar = false;
            this.Text = "FormNoteTypeDetail";
            this.Load += new System.EventHandler(this.FormNoteTypeDetail_Load);
            this.Shown += new System.EventHandler(this.FormNoteTypeDetail_Shown);
            ((System.ComponentModel.ISupportInitialize)(this.tTypeBindingSource)).EndInit();
            this.grbTemplate.ResumeLayout(false);
            this.grbTemplate.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
        private System.Windows.Forms.TextBox TxtNoteTypeKeyCode;
        private System.Windows.Forms.BindingSource tTypeBindingSource;
        private System.Windows.Forms.Label LblNoteTypeKeyCode;
        private System.Windows.Forms.Label LblNoteTypeDescription;
        private System.Windows.Forms.TextBox TxtNoteTypeDescription;
        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnOk;
        private System.Windows.Forms.GroupBox grbTemplate;
        private System.Windows.Forms.CheckBox chbLine1;
        private System.Windows.Forms.CheckBox chbLine3;
        private System.Windows.Forms.CheckBox chbLine2;
        private System.Windows.Forms.TextBox tbLabel1;
        private System.Windows.Forms.TextBox tbLabel5;
        private System.Windows.Forms.TextBox tbLabel4;
        private System.Windows.Forms.TextBox tbLabel3;
        private System.Windows.Forms.TextBox tbLabel2;        
        private System.Windows.Forms.CheckBox chbLine9;
        private System.Windows.Forms.CheckBox chbLine8;
        private System.Windows.Forms.CheckBox chbLine7;
        private System.Windows.Forms.CheckBox chbLine6;
        private System.Windows.Forms.CheckBox chbLine5;
        private System.Windows.Forms.CheckBox chbLine4;
        private System.Windows.Forms.TextBox tbNote;
        private System.Windows.Forms.TextBox tbLabelNote;
        private System.Windows.Forms.Label lblNote;
        private System.Windows.Forms.TextBox tbLabel9;
        private System.Windows.Forms.TextBox tbLabel8;
        private System.Windows.Forms.TextBox tbLabel7;
        private System.Windows.Forms.TextBox tbLabel6;
    }
}
