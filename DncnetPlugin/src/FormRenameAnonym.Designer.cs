namespace DncnetPlugin
{
    partial class FormRenameAnonym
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

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormRenameAnonym));
            this.pTop = new System.Windows.Forms.Panel();
            this.lEndComm = new System.Windows.Forms.Label();
            this.tbFileName3_3 = new System.Windows.Forms.TextBox();
            this.lTiret3_2 = new System.Windows.Forms.Label();
            this.tbFileName2_3 = new System.Windows.Forms.TextBox();
            this.lTiret3_1 = new System.Windows.Forms.Label();
            this.tbFileName1_3 = new System.Windows.Forms.TextBox();
            this.tbFileName2_2 = new System.Windows.Forms.TextBox();
            this.lTiret2 = new System.Windows.Forms.Label();
            this.tbFileName1_2 = new System.Windows.Forms.TextBox();
            this.btnRename = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnDelete = new System.Windows.Forms.Button();
            this.btnEdit = new System.Windows.Forms.Button();
            this.tbFileName = new System.Windows.Forms.TextBox();
            this.lTiret = new System.Windows.Forms.Label();
            this.tbPotName = new System.Windows.Forms.TextBox();
            this.lStartComm = new System.Windows.Forms.Label();
            this.lDescript = new System.Windows.Forms.Label();
            this.btnSave = new System.Windows.Forms.Button();
            this.pMiddle = new System.Windows.Forms.Panel();
            this.tbFile = new System.Windows.Forms.TextBox();
            this.pBottom = new System.Windows.Forms.Panel();
            this.lFilesMsg = new System.Windows.Forms.Label();
            this.pTop.SuspendLayout();
            this.pMiddle.SuspendLayout();
            this.pBottom.SuspendLayout();
            this.SuspendLayout();
            // 
            // pTop
            // 
            this.pTop.Controls.Add(this.lEndComm);
            this.pTop.Controls.Add(this.tbFileName3_3);
            this.pTop.Controls.Add(this.lTiret3_2);
            this.pTop.Controls.Add(this.tbFileName2_3);
            this.pTop.Controls.Add(this.lTiret3_1);
            this.pTop.Controls.Add(this.tbFileName1_3);
            this.pTop.Controls.Add(this.tbFileName2_2);
            this.pTop.Controls.Add(this.lTiret2);
            this.pTop.Controls.Add(this.tbFileName1_2);
            this.pTop.Controls.Add(this.btnRename);
            this.pTop.Controls.Add(this.btnCancel);
            this.pTop.Controls.Add(this.btnDelete);
            this.pTop.Controls.Add(this.btnEdit);
            this.pTop.Controls.Add(this.tbFileName);
            this.pTop.Controls.Add(this.lTiret);
            this.pTop.Controls.Add(this.tbPotName);
            this.pTop.Controls.Add(this.lStartComm);
            this.pTop.Controls.Add(this.lDescript);
            this.pTop.Controls.Add(this.btnSave);
            this.pTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pTop.Location = new System.Drawing.Point(0, 0);
            this.pTop.Name = "pTop";
            this.pTop.Size = new System.Drawing.Size(529, 103);
            this.pTop.TabIndex = 0;
            // 
            // lEndComm
            // 
            this.lEndComm.AutoSize = true;
            this.lEndComm.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lEndComm.Location = new System.Drawing.Point(503, 32);
            this.lEndComm.Name = "lEndComm";
            this.lEndComm.Size = new System.Drawing.Size(15, 20);
            this.lEndComm.TabIndex = 13;
            this.lEndComm.Text = ")";
            // 
            // tbFileName3_3
            // 
            this.tbFileName3_3.Location = new System.Drawing.Point(412, 34);
            this.tbFileName3_3.Name = "tbFileName3_3";
            this.tbFileName3_3.Size = new System.Drawing.Size(89, 20);
            this.tbFileName3_3.TabIndex = 12;
            // 
            // lTiret3_2
            // 
            this.lTiret3_2.AutoSize = true;
            this.lTiret3_2.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lTiret3_2.Location = new System.Drawing.Point(386, 34);
            this.lTiret3_2.Name = "lTiret3_2";
            this.lTiret3_2.Size = new System.Drawing.Size(15, 20);
            this.lTiret3_2.TabIndex = 11;
            this.lTiret3_2.Text = "-";
            // 
            // tbFileName2_3
            // 
            this.tbFileName2_3.Location = new System.Drawing.Point(294, 34);
            this.tbFileName2_3.Name = "tbFileName2_3";
            this.tbFileName2_3.Size = new System.Drawing.Size(89, 20);
            this.tbFileName2_3.TabIndex = 10;
            // 
            // lTiret3_1
            // 
            this.lTiret3_1.AutoSize = true;
            this.lTiret3_1.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lTiret3_1.Location = new System.Drawing.Point(268, 34);
            this.lTiret3_1.Name = "lTiret3_1";
            this.lTiret3_1.Size = new System.Drawing.Size(15, 20);
            this.lTiret3_1.TabIndex = 9;
            this.lTiret3_1.Text = "-";
            // 
            // tbFileName1_3
            // 
            this.tbFileName1_3.Location = new System.Drawing.Point(176, 34);
            this.tbFileName1_3.Name = "tbFileName1_3";
            this.tbFileName1_3.Size = new System.Drawing.Size(89, 20);
            this.tbFileName1_3.TabIndex = 8;
            // 
            // tbFileName2_2
            // 
            this.tbFileName2_2.Location = new System.Drawing.Point(356, 34);
            this.tbFileName2_2.Name = "tbFileName2_2";
            this.tbFileName2_2.Size = new System.Drawing.Size(145, 20);
            this.tbFileName2_2.TabIndex = 7;
            // 
            // lTiret2
            // 
            this.lTiret2.AutoSize = true;
            this.lTiret2.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lTiret2.Location = new System.Drawing.Point(327, 34);
            this.lTiret2.Name = "lTiret2";
            this.lTiret2.Size = new System.Drawing.Size(15, 20);
            this.lTiret2.TabIndex = 6;
            this.lTiret2.Text = "-";
            // 
            // tbFileName1_2
            // 
            this.tbFileName1_2.Location = new System.Drawing.Point(176, 34);
            this.tbFileName1_2.Name = "tbFileName1_2";
            this.tbFileName1_2.Size = new System.Drawing.Size(145, 20);
            this.tbFileName1_2.TabIndex = 5;
            // 
            // btnRename
            // 
            this.btnRename.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnRename.Location = new System.Drawing.Point(110, 74);
            this.btnRename.Name = "btnRename";
            this.btnRename.Size = new System.Drawing.Size(75, 23);
            this.btnRename.TabIndex = 15;
            this.btnRename.Text = "Renommer";
            this.btnRename.UseVisualStyleBackColor = true;
            this.btnRename.Click += new System.EventHandler(this.btnRename_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.Location = new System.Drawing.Point(442, 74);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 18;
            this.btnCancel.Text = "Annuler";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnDelete
            // 
            this.btnDelete.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnDelete.Location = new System.Drawing.Point(350, 74);
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.Size = new System.Drawing.Size(75, 23);
            this.btnDelete.TabIndex = 17;
            this.btnDelete.Text = "Supprimer";
            this.btnDelete.UseVisualStyleBackColor = true;
            this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
            // 
            // btnEdit
            // 
            this.btnEdit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnEdit.Location = new System.Drawing.Point(253, 74);
            this.btnEdit.Name = "btnEdit";
            this.btnEdit.Size = new System.Drawing.Size(75, 23);
            this.btnEdit.TabIndex = 16;
            this.btnEdit.Text = "Editer";
            this.btnEdit.UseVisualStyleBackColor = true;
            this.btnEdit.Click += new System.EventHandler(this.btnEdit_Click);
            // 
            // tbFileName
            // 
            this.tbFileName.Location = new System.Drawing.Point(176, 34);
            this.tbFileName.Name = "tbFileName";
            this.tbFileName.Size = new System.Drawing.Size(325, 20);
            this.tbFileName.TabIndex = 4;
            // 
            // lTiret
            // 
            this.lTiret.AutoSize = true;
            this.lTiret.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lTiret.Location = new System.Drawing.Point(148, 32);
            this.lTiret.Name = "lTiret";
            this.lTiret.Size = new System.Drawing.Size(15, 20);
            this.lTiret.TabIndex = 3;
            this.lTiret.Text = "-";
            // 
            // tbPotName
            // 
            this.tbPotName.Location = new System.Drawing.Point(39, 34);
            this.tbPotName.Name = "tbPotName";
            this.tbPotName.Size = new System.Drawing.Size(102, 20);
            this.tbPotName.TabIndex = 2;
            this.tbPotName.Text = "123456789012";
            this.tbPotName.Leave += new System.EventHandler(this.tbPotName_Leave);
            // 
            // lStartComm
            // 
            this.lStartComm.AutoSize = true;
            this.lStartComm.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lStartComm.Location = new System.Drawing.Point(12, 32);
            this.lStartComm.Name = "lStartComm";
            this.lStartComm.Size = new System.Drawing.Size(15, 20);
            this.lStartComm.TabIndex = 1;
            this.lStartComm.Text = "(";
            // 
            // lDescript
            // 
            this.lDescript.AutoSize = true;
            this.lDescript.Location = new System.Drawing.Point(13, 9);
            this.lDescript.Name = "lDescript";
            this.lDescript.Size = new System.Drawing.Size(172, 13);
            this.lDescript.TabIndex = 0;
            this.lDescript.Text = "Complétez la chaine d'identification";
            // 
            // btnSave
            // 
            this.btnSave.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnSave.Location = new System.Drawing.Point(16, 74);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(75, 23);
            this.btnSave.TabIndex = 14;
            this.btnSave.Text = "Enregistrer";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // pMiddle
            // 
            this.pMiddle.Controls.Add(this.tbFile);
            this.pMiddle.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pMiddle.Location = new System.Drawing.Point(0, 103);
            this.pMiddle.Name = "pMiddle";
            this.pMiddle.Size = new System.Drawing.Size(529, 433);
            this.pMiddle.TabIndex = 1;
            // 
            // tbFile
            // 
            this.tbFile.BackColor = System.Drawing.Color.White;
            this.tbFile.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tbFile.Font = new System.Drawing.Font("Courier New", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.tbFile.Location = new System.Drawing.Point(0, 0);
            this.tbFile.Multiline = true;
            this.tbFile.Name = "tbFile";
            this.tbFile.ReadOnly = true;
            this.tbFile.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.tbFile.Size = new System.Drawing.Size(529, 433);
            this.tbFile.TabIndex = 0;
            // 
            // pBottom
            // 
            this.pBottom.Controls.Add(this.lFilesMsg);
            this.pBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pBottom.Location = new System.Drawing.Point(0, 536);
            this.pBottom.Name = "pBottom";
            this.pBottom.Size = new System.Drawing.Size(529, 33);
            this.pBottom.TabIndex = 2;
            // 
            // lFilesMsg
            // 
            this.lFilesMsg.AutoSize = true;
            this.lFilesMsg.Location = new System.Drawing.Point(3, 11);
            this.lFilesMsg.Name = "lFilesMsg";
            this.lFilesMsg.Size = new System.Drawing.Size(35, 13);
            this.lFilesMsg.TabIndex = 0;
            this.lFilesMsg.Text = "label1";
            // 
            // FormRenameAnonym
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(529, 569);
            this.Controls.Add(this.pMiddle);
            this.Controls.Add(this.pBottom);
            this.Controls.Add(this.pTop);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormRenameAnonym";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "FormRenameAnonym";
            this.Load += new System.EventHandler(this.FormRenameAnonym_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormRenameAnonym_KeyDown);
            this.pTop.ResumeLayout(false);
            this.pTop.PerformLayout();
            this.pMiddle.ResumeLayout(false);
            this.pMiddle.PerformLayout();
            this.pBottom.ResumeLayout(false);
            this.pBottom.PerformLayout();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.Panel pTop;
        private System.Windows.Forms.Panel pMiddle;
        private System.Windows.Forms.Button btnSave;
        private System.Windows.Forms.Label lStartComm;
        private System.Windows.Forms.TextBox tbFileName;
        private System.Windows.Forms.TextBox tbPotName;
        private System.Windows.Forms.Label lTiret;
        private System.Windows.Forms.Label lEndComm;
        private System.Windows.Forms.Button btnEdit;
        private System.Windows.Forms.TextBox tbFile;
        private System.Windows.Forms.Label lDescript;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnDelete;
        private System.Windows.Forms.Panel pBottom;
        private System.Windows.Forms.Label lFilesMsg;
        private System.Windows.Forms.Button btnRename;
        private System.Windows.Forms.Label lTiret2;
        private System.Windows.Forms.TextBox tbFileName2_2;
        private System.Windows.Forms.TextBox tbFileName1_2;
        private System.Windows.Forms.Label lTiret3_2;
        private System.Windows.Forms.TextBox tbFileName3_3;
        private System.Windows.Forms.Label lTiret3_1;
        private System.Windows.Forms.TextBox tbFileName2_3;
        private System.Windows.Forms.TextBox tbFileName1_3;
    }
}
