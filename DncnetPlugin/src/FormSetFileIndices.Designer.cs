namespace DncnetPlugin
{
    partial class FormSetFileIndices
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormSetFileIndices));
            this.btnOk = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.lblFilename = new System.Windows.Forms.Label();
            this.txtFilename = new System.Windows.Forms.TextBox();
            this.txtErrorMsg = new System.Windows.Forms.Label();
            this.NudProgram = new System.Windows.Forms.NumericUpDown();
            this.NudPlan = new System.Windows.Forms.NumericUpDown();
            this.lblIMPlan = new System.Windows.Forms.Label();
            this.lblIMProgram = new System.Windows.Forms.Label();
            this.TxtActIndexProgram = new System.Windows.Forms.TextBox();
            this.TxtActIndexPlan = new System.Windows.Forms.TextBox();
            this.LblIndicesAct = new System.Windows.Forms.Label();
            this.LblIndicesNew = new System.Windows.Forms.Label();
            this.lblPoolResultFilename = new System.Windows.Forms.Label();
            this.txtPoolResultFilename = new System.Windows.Forms.TextBox();
            this.txtMachineResultFilename = new System.Windows.Forms.TextBox();
            this.lblMachineResultFilename = new System.Windows.Forms.Label();
            this.ChkIsIprDefined = new System.Windows.Forms.CheckBox();
            this.ChkIsIplDefined = new System.Windows.Forms.CheckBox();
            this.txtPoolName1 = new System.Windows.Forms.TextBox();
            this.txtPoolName2 = new System.Windows.Forms.TextBox();
            this.lblSeparator1 = new System.Windows.Forms.Label();
            this.lblSeparator2 = new System.Windows.Forms.Label();
            this.TxtNewIndexPlan = new System.Windows.Forms.TextBox();
            this.TxtNewIndexProgram = new System.Windows.Forms.TextBox();
            ((System.ComponentModel.ISupportInitialize)(this.NudProgram)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.NudPlan)).BeginInit();
            this.SuspendLayout();
            // 
            // btnOk
            // 
            this.btnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOk.Location = new System.Drawing.Point(378, 255);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new System.Drawing.Size(75, 23);
            this.btnOk.TabIndex = 17;
            this.btnOk.Text = "Ok";
            this.btnOk.UseVisualStyleBackColor = true;
            this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(459, 255);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 18;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // lblFilename
            // 
            this.lblFilename.AutoSize = true;
            this.lblFilename.Location = new System.Drawing.Point(12, 25);
            this.lblFilename.Name = "lblFilename";
            this.lblFilename.Size = new System.Drawing.Size(78, 13);
            this.lblFilename.TabIndex = 0;
            this.lblFilename.Text = "Nom du fichier:";
            // 
            // txtFilename
            // 
            this.txtFilename.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.txtFilename.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txtFilename.Location = new System.Drawing.Point(263, 22);
            this.txtFilename.MaxLength = 50;
            this.txtFilename.Name = "txtFilename";
            this.txtFilename.Size = new System.Drawing.Size(271, 20);
            this.txtFilename.TabIndex = 1;
            this.txtFilename.TextChanged += new System.EventHandler(this.txtFilename_TextChanged);
            this.txtFilename.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtDirName_KeyDown);
            // 
            // txtErrorMsg
            // 
            this.txtErrorMsg.AutoSize = true;
            this.txtErrorMsg.ForeColor = System.Drawing.Color.Red;
            this.txtErrorMsg.Location = new System.Drawing.Point(12, 220);
            this.txtErrorMsg.Name = "txtErrorMsg";
            this.txtErrorMsg.Size = new System.Drawing.Size(0, 13);
            this.txtErrorMsg.TabIndex = 16;
            // 
            // NudProgram
            // 
            this.NudProgram.Location = new System.Drawing.Point(302, 115);
            this.NudProgram.Name = "NudProgram";
            this.NudProgram.Size = new System.Drawing.Size(40, 20);
            this.NudProgram.TabIndex = 10;
            this.NudProgram.ValueChanged += new System.EventHandler(this.NudPlanProgram_ValueChanged);
            // 
            // NudPlan
            // 
            this.NudPlan.Location = new System.Drawing.Point(201, 115);
            this.NudPlan.Name = "NudPlan";
            this.NudPlan.Size = new System.Drawing.Size(40, 20);
            this.NudPlan.TabIndex = 8;
            this.NudPlan.ValueChanged += new System.EventHandler(this.NudPlanProgram_ValueChanged);
            // 
            // lblIMPlan
            // 
            this.lblIMPlan.AutoSize = true;
            this.lblIMPlan.Location = new System.Drawing.Point(198, 72);
            this.lblIMPlan.Name = "lblIMPlan";
            this.lblIMPlan.Size = new System.Drawing.Size(45, 13);
            this.lblIMPlan.TabIndex = 3;
            this.lblIMPlan.Text = "IM plan:";
            // 
            // lblIMProgram
            // 
            this.lblIMProgram.AutoSize = true;
            this.lblIMProgram.Location = new System.Drawing.Point(299, 72);
            this.lblIMProgram.Name = "lblIMProgram";
            this.lblIMProgram.Size = new System.Drawing.Size(77, 13);
            this.lblIMProgram.TabIndex = 4;
            this.lblIMProgram.Text = "IM programme:";
            // 
            // TxtActIndexProgram
            // 
            this.TxtActIndexProgram.Location = new System.Drawing.Point(302, 88);
            this.TxtActIndexProgram.Name = "TxtActIndexProgram";
            this.TxtActIndexProgram.ReadOnly = true;
            this.TxtActIndexProgram.Size = new System.Drawing.Size(25, 20);
            this.TxtActIndexProgram.TabIndex = 6;
            // 
            // TxtActIndexPlan
            // 
            this.TxtActIndexPlan.Location = new System.Drawing.Point(201, 88);
            this.TxtActIndexPlan.Name = "TxtActIndexPlan";
            this.TxtActIndexPlan.ReadOnly = true;
            this.TxtActIndexPlan.Size = new System.Drawing.Size(25, 20);
            this.TxtActIndexPlan.TabIndex = 5;
            // 
            // LblIndicesAct
            // 
            this.LblIndicesAct.AutoSize = true;
            this.LblIndicesAct.Location = new System.Drawing.Point(12, 91);
            this.LblIndicesAct.Name = "LblIndicesAct";
            this.LblIndicesAct.Size = new System.Drawing.Size(81, 13);
            this.LblIndicesAct.TabIndex = 2;
            this.LblIndicesAct.Text = "Indices actuels:";
            // 
            // LblIndicesNew
            // 
            this.LblIndicesNew.AutoSize = true;
            this.LblIndicesNew.Location = new System.Drawing.Point(12, 117);
            this.LblIndicesNew.Name = "LblIndicesNew";
            this.LblIndicesNew.Size = new System.Drawing.Size(95, 13);
            this.LblIndicesNew.TabIndex = 7;
            this.LblIndicesNew.Text = "Nouveaux indices:";
            // 
            // lblPoolResultFilename
            // 
            this.lblPoolResultFilename.AutoSize = true;
            this.lblPoolResultFilename.Location = new System.Drawing.Point(12, 164);
            this.lblPoolResultFilename.Name = "lblPoolResultFilename";
            this.lblPoolResultFilename.Size = new System.Drawing.Size(93, 13);
            this.lblPoolResultFilename.TabIndex = 12;
            this.lblPoolResultFilename.Text = "Nom résultant pot:";
            // 
            // txtPoolResultFilename
            // 
            this.txtPoolResultFilename.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.txtPoolResultFilename.Location = new System.Drawing.Point(263, 161);
            this.txtPoolResultFilename.MaxLength = 50;
            this.txtPoolResultFilename.Name = "txtPoolResultFilename";
            this.txtPoolResultFilename.ReadOnly = true;
            this.txtPoolResultFilename.Size = new System.Drawing.Size(271, 20);
            this.txtPoolResultFilename.TabIndex = 13;
            // 
            // txtMachineResultFilename
            // 
            this.txtMachineResultFilename.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.txtMachineResultFilename.Location = new System.Drawing.Point(139, 187);
            this.txtMachineResultFilename.MaxLength = 50;
            this.txtMachineResultFilename.Name = "txtMachineResultFilename";
            this.txtMachineResultFilename.ReadOnly = true;
            this.txtMachineResultFilename.Size = new System.Drawing.Size(395, 20);
            this.txtMachineResultFilename.TabIndex = 15;
            this.txtMachineResultFilename.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.txtMachineResultFilename.Visible = false;
            // 
            // lblMachineResultFilename
            // 
            this.lblMachineResultFilename.AutoSize = true;
            this.lblMachineResultFilename.Location = new System.Drawing.Point(12, 190);
            this.lblMachineResultFilename.Name = "lblMachineResultFilename";
            this.lblMachineResultFilename.Size = new System.Drawing.Size(118, 13);
            this.lblMachineResultFilename.TabIndex = 14;
            this.lblMachineResultFilename.Text = "Nom résultant machine:";
            this.lblMachineResultFilename.Visible = false;
            // 
            // ChkIsIprDefined
            // 
            this.ChkIsIprDefined.AutoSize = true;
            this.ChkIsIprDefined.Location = new System.Drawing.Point(348, 118);
            this.ChkIsIprDefined.Name = "ChkIsIprDefined";
            this.ChkIsIprDefined.Size = new System.Drawing.Size(15, 14);
            this.ChkIsIprDefined.TabIndex = 11;
            this.ChkIsIprDefined.UseVisualStyleBackColor = true;
            this.ChkIsIprDefined.CheckedChanged += new System.EventHandler(this.ChkIsIprDefined_CheckedChanged);
            // 
            // ChkIsIplDefined
            // 
            this.ChkIsIplDefined.AutoSize = true;
            this.ChkIsIplDefined.Location = new System.Drawing.Point(247, 118);
            this.ChkIsIplDefined.Name = "ChkIsIplDefined";
            this.ChkIsIplDefined.Size = new System.Drawing.Size(15, 14);
            this.ChkIsIplDefined.TabIndex = 9;
            this.ChkIsIplDefined.UseVisualStyleBackColor = true;
            this.ChkIsIplDefined.CheckedChanged += new System.EventHandler(this.ChkIsIplDefined_CheckedChanged);
            // 
            // txtPoolName1
            // 
            this.txtPoolName1.Location = new System.Drawing.Point(139, 22);
            this.txtPoolName1.MaxLength = 50;
            this.txtPoolName1.Name = "txtPoolName1";
            this.txtPoolName1.ReadOnly = true;
            this.txtPoolName1.Size = new System.Drawing.Size(102, 20);
            this.txtPoolName1.TabIndex = 19;
            this.txtPoolName1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // txtPoolName2
            // 
            this.txtPoolName2.Location = new System.Drawing.Point(139, 161);
            this.txtPoolName2.MaxLength = 50;
            this.txtPoolName2.Name = "txtPoolName2";
            this.txtPoolName2.ReadOnly = true;
            this.txtPoolName2.Size = new System.Drawing.Size(102, 20);
            this.txtPoolName2.TabIndex = 20;
            this.txtPoolName2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // lblSeparator1
            // 
            this.lblSeparator1.AutoSize = true;
            this.lblSeparator1.Location = new System.Drawing.Point(247, 25);
            this.lblSeparator1.Name = "lblSeparator1";
            this.lblSeparator1.Size = new System.Drawing.Size(10, 13);
            this.lblSeparator1.TabIndex = 21;
            this.lblSeparator1.Text = "-";
            // 
            // lblSeparator2
            // 
            this.lblSeparator2.AutoSize = true;
            this.lblSeparator2.Location = new System.Drawing.Point(247, 164);
            this.lblSeparator2.Name = "lblSeparator2";
            this.lblSeparator2.Size = new System.Drawing.Size(10, 13);
            this.lblSeparator2.TabIndex = 22;
            this.lblSeparator2.Text = "-";
            // 
            // TxtNewIndexPlan
            // 
            this.TxtNewIndexPlan.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.TxtNewIndexPlan.Location = new System.Drawing.Point(201, 114);
            this.TxtNewIndexPlan.MaxLength = 2;
            this.TxtNewIndexPlan.Name = "TxtNewIndexPlan";
            this.TxtNewIndexPlan.Size = new System.Drawing.Size(25, 20);
            this.TxtNewIndexPlan.TabIndex = 23;
            this.TxtNewIndexPlan.Visible = false;
            this.TxtNewIndexPlan.TextChanged += new System.EventHandler(this.TxtNewIndexPlan_TextChanged);
            // 
            // TxtNewIndexProgram
            // 
            this.TxtNewIndexProgram.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.TxtNewIndexProgram.Location = new System.Drawing.Point(302, 115);
            this.TxtNewIndexProgram.MaxLength = 2;
            this.TxtNewIndexProgram.Name = "TxtNewIndexProgram";
            this.TxtNewIndexProgram.Size = new System.Drawing.Size(25, 20);
            this.TxtNewIndexProgram.TabIndex = 24;
            this.TxtNewIndexProgram.Visible = false;
            this.TxtNewIndexProgram.TextChanged += new System.EventHandler(this.TxtNewIndexProgram_TextChanged);
            // 
            // FormSetFileIndices
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(546, 290);
            this.Controls.Add(this.TxtNewIndexProgram);
            this.Controls.Add(this.TxtNewIndexPlan);
            this.Controls.Add(this.lblSeparator2);
            this.Controls.Add(this.lblSeparator1);
            this.Controls.Add(this.txtPoolName2);
            this.Controls.Add(this.txtPoolName1);
            this.Controls.Add(this.ChkIsIplDefined);
            this.Controls.Add(this.ChkIsIprDefined);
            this.Controls.Add(this.txtMachineResultFilename);
            this.Controls.Add(this.lblMachineResultFilename);
            this.Controls.Add(this.txtPoolResultFilename);
            this.Controls.Add(this.lblPoolResultFilename);
            this.Controls.Add(this.LblIndicesNew);
            this.Controls.Add(this.LblIndicesAct);
            this.Controls.Add(this.TxtActIndexPlan);
            this.Controls.Add(this.TxtActIndexProgram);
            this.Controls.Add(this.lblIMProgram);
            this.Controls.Add(this.lblIMPlan);
            this.Controls.Add(this.NudPlan);
            this.Controls.Add(this.NudProgram);
            this.Controls.Add(this.txtErrorMsg);
            this.Controls.Add(this.txtFilename);
            this.Controls.Add(this.lblFilename);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormSetFileIndices";
            this.Text = "FormSetFileIndices";
            this.Load += new System.EventHandler(this.FormSetFileIndices_Load);
            ((System.ComponentModel.ISupportInitialize)(this.NudProgram)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.NudPlan)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Button btnOk;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Label lblFilename;
        private System.Windows.Forms.TextBox txtFilename;
        private System.Windows.Forms.Label txtErrorMsg;
        private System.Windows.Forms.NumericUpDown NudProgram;
        private System.Windows.Forms.NumericUpDown NudPlan;
        private System.Windows.Forms.Label lblIMPlan;
        private System.Windows.Forms.Label lblIMProgram;
        private System.Windows.Forms.TextBox TxtActIndexProgram;
        private System.Windows.Forms.TextBox TxtActIndexPlan;
        private System.Windows.Forms.Label LblIndicesAct;
        private System.Windows.Forms.Label LblIndicesNew;
        private System.Windows.Forms.Label lblPoolResultFilename;
        private System.Windows.Forms.TextBox txtPoolResultFilename;
        private System.Windows.Forms.TextBox txtMachineResultFilename;
        private System.Windows.Forms.Label lblMachineResultFilename;
        private System.Windows.Forms.CheckBox ChkIsIprDefined;
        private System.Windows.Forms.CheckBox ChkIsIplDefined;
        private System.Windows.Forms.TextBox txtPoolName1;
        private System.Windows.Forms.TextBox txtPoolName2;
        private System.Windows.Forms.Label lblSeparator1;
        private System.Windows.Forms.Label lblSeparator2;
        private System.Windows.Forms.TextBox TxtNewIndexPlan;
        private System.Windows.Forms.TextBox TxtNewIndexProgram;
    }
}
