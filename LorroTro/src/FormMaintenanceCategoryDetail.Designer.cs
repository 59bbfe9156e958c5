namespace LorroTro
{
    partial class FormMaintenanceCategoryDetail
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormMaintenanceCategoryDetail));
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.TxtMaintenanceCategoryName = new System.Windows.Forms.TextBox();
            this.LblColor = new System.Windows.Forms.Label();
            this.LblCause = new System.Windows.Forms.Label();
            this.TxtColor = new System.Windows.Forms.TextBox();
            this.TxtCause = new System.Windows.Forms.TextBox();
            this.LblMaintenanceCategoryName = new System.Windows.Forms.Label();
            this.LblMaintenanceCategoryIndex = new System.Windows.Forms.Label();
            this.TxtMaintenanceCategoryIndex = new System.Windows.Forms.TextBox();
            this.LblOperatorAccess = new System.Windows.Forms.Label();
            this.TxtEquipmentGroup = new System.Windows.Forms.TextBox();
            this.LblEquipmentGroup = new System.Windows.Forms.Label();
            this.ChbOperatorAccess = new System.Windows.Forms.CheckBox();
            this.colorDialog1 = new System.Windows.Forms.ColorDialog();
            this.TxtCategoryIndex = new System.Windows.Forms.TextBox();
            this.LblCategoryIndex = new System.Windows.Forms.Label();
            this.TxtCategoryName = new System.Windows.Forms.TextBox();
            this.LblCategoryName = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(544, 296);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 12;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(12, 296);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 13;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // TxtMaintenanceCategoryName
            // 
            this.TxtMaintenanceCategoryName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtMaintenanceCategoryName.Location = new System.Drawing.Point(144, 136);
            this.TxtMaintenanceCategoryName.MaxLength = 50;
            this.TxtMaintenanceCategoryName.Name = "TxtMaintenanceCategoryName";
            this.TxtMaintenanceCategoryName.Size = new System.Drawing.Size(475, 20);
            this.TxtMaintenanceCategoryName.TabIndex = 5;
            this.TxtMaintenanceCategoryName.TextChanged += new System.EventHandler(this.TxtName_TextChanged);
            // 
            // LblColor
            // 
            this.LblColor.AutoSize = true;
            this.LblColor.Location = new System.Drawing.Point(12, 191);
            this.LblColor.Name = "LblColor";
            this.LblColor.Size = new System.Drawing.Size(34, 13);
            this.LblColor.TabIndex = 8;
            this.LblColor.Text = "Color:";
            // 
            // LblCause
            // 
            this.LblCause.AutoSize = true;
            this.LblCause.Location = new System.Drawing.Point(12, 165);
            this.LblCause.Name = "LblCause";
            this.LblCause.Size = new System.Drawing.Size(40, 13);
            this.LblCause.TabIndex = 6;
            this.LblCause.Text = "Cause:";
            // 
            // TxtColor
            // 
            this.TxtColor.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtColor.Location = new System.Drawing.Point(144, 188);
            this.TxtColor.MaxLength = 255;
            this.TxtColor.Name = "TxtColor";
            this.TxtColor.Size = new System.Drawing.Size(475, 20);
            this.TxtColor.TabIndex = 9;
            this.TxtColor.Click += new System.EventHandler(this.TxtColor_Click);
            // 
            // TxtCause
            // 
            this.TxtCause.Location = new System.Drawing.Point(144, 162);
            this.TxtCause.MaxLength = 255;
            this.TxtCause.Name = "TxtCause";
            this.TxtCause.Size = new System.Drawing.Size(100, 20);
            this.TxtCause.TabIndex = 7;
            this.TxtCause.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TxtCause_KeyPress);
            // 
            // LblMaintenanceCategoryName
            // 
            this.LblMaintenanceCategoryName.AutoSize = true;
            this.LblMaintenanceCategoryName.Location = new System.Drawing.Point(12, 139);
            this.LblMaintenanceCategoryName.Name = "LblMaintenanceCategoryName";
            this.LblMaintenanceCategoryName.Size = new System.Drawing.Size(32, 13);
            this.LblMaintenanceCategoryName.TabIndex = 4;
            this.LblMaintenanceCategoryName.Text = "Nom:";
            // 
            // LblMaintenanceCategoryIndex
            // 
            this.LblMaintenanceCategoryIndex.AutoSize = true;
            this.LblMaintenanceCategoryIndex.Location = new System.Drawing.Point(12, 113);
            this.LblMaintenanceCategoryIndex.Name = "LblMaintenanceCategoryIndex";
            this.LblMaintenanceCategoryIndex.Size = new System.Drawing.Size(36, 13);
            this.LblMaintenanceCategoryIndex.TabIndex = 2;
            this.LblMaintenanceCategoryIndex.Text = "Index:";
            // 
            // TxtMaintenanceCategoryIndex
            // 
            this.TxtMaintenanceCategoryIndex.Location = new System.Drawing.Point(144, 110);
            this.TxtMaintenanceCategoryIndex.MaxLength = 50;
            this.TxtMaintenanceCategoryIndex.Name = "TxtMaintenanceCategoryIndex";
            this.TxtMaintenanceCategoryIndex.Size = new System.Drawing.Size(100, 20);
            this.TxtMaintenanceCategoryIndex.TabIndex = 3;
            this.TxtMaintenanceCategoryIndex.TextChanged += new System.EventHandler(this.TxtName_TextChanged);
            // 
            // LblOperatorAccess
            // 
            this.LblOperatorAccess.AutoSize = true;
            this.LblOperatorAccess.Location = new System.Drawing.Point(12, 217);
            this.LblOperatorAccess.Name = "LblOperatorAccess";
            this.LblOperatorAccess.Size = new System.Drawing.Size(86, 13);
            this.LblOperatorAccess.TabIndex = 10;
            this.LblOperatorAccess.Text = "OperatorAccess:";
            // 
            // TxtEquipmentGroup
            // 
            this.TxtEquipmentGroup.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtEquipmentGroup.Enabled = false;
            this.TxtEquipmentGroup.Location = new System.Drawing.Point(144, 12);
            this.TxtEquipmentGroup.MaxLength = 255;
            this.TxtEquipmentGroup.Name = "TxtEquipmentGroup";
            this.TxtEquipmentGroup.ReadOnly = true;
            this.TxtEquipmentGroup.Size = new System.Drawing.Size(475, 20);
            this.TxtEquipmentGroup.TabIndex = 1;
            // 
            // LblEquipmentGroup
            // 
            this.LblEquipmentGroup.AutoSize = true;
            this.LblEquipmentGroup.Location = new System.Drawing.Point(12, 15);
            this.LblEquipmentGroup.Name = "LblEquipmentGroup";
            this.LblEquipmentGroup.Size = new System.Drawing.Size(89, 13);
            this.LblEquipmentGroup.TabIndex = 0;
            this.LblEquipmentGroup.Text = "EquipmentGroup:";
            // 
            // ChbOperatorAccess
            // 
            this.ChbOperatorAccess.AutoSize = true;
            this.ChbOperatorAccess.Location = new System.Drawing.Point(144, 217);
            this.ChbOperatorAccess.Name = "ChbOperatorAccess";
            this.ChbOperatorAccess.Size = new System.Drawing.Size(15, 14);
            this.ChbOperatorAccess.TabIndex = 11;
            this.ChbOperatorAccess.UseVisualStyleBackColor = true;
            // 
            // TxtCategoryIndex
            // 
            this.TxtCategoryIndex.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtCategoryIndex.Enabled = false;
            this.TxtCategoryIndex.Location = new System.Drawing.Point(144, 38);
            this.TxtCategoryIndex.MaxLength = 255;
            this.TxtCategoryIndex.Name = "TxtCategoryIndex";
            this.TxtCategoryIndex.ReadOnly = true;
            this.TxtCategoryIndex.Size = new System.Drawing.Size(475, 20);
            this.TxtCategoryIndex.TabIndex = 16;
            // 
            // LblCategoryIndex
            // 
            this.LblCategoryIndex.AutoSize = true;
            this.LblCategoryIndex.Location = new System.Drawing.Point(12, 41);
            this.LblCategoryIndex.Name = "LblCategoryIndex";
            this.LblCategoryIndex.Size = new System.Drawing.Size(78, 13);
            this.LblCategoryIndex.TabIndex = 15;
            this.LblCategoryIndex.Text = "CategoryIndex:";
            // 
            // TxtCategoryName
            // 
            this.TxtCategoryName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtCategoryName.Enabled = false;
            this.TxtCategoryName.Location = new System.Drawing.Point(144, 64);
            this.TxtCategoryName.MaxLength = 255;
            this.TxtCategoryName.Name = "TxtCategoryName";
            this.TxtCategoryName.ReadOnly = true;
            this.TxtCategoryName.Size = new System.Drawing.Size(475, 20);
            this.TxtCategoryName.TabIndex = 18;
            // 
            // LblCategoryName
            // 
            this.LblCategoryName.AutoSize = true;
            this.LblCategoryName.Location = new System.Drawing.Point(12, 67);
            this.LblCategoryName.Name = "LblCategoryName";
            this.LblCategoryName.Size = new System.Drawing.Size(89, 13);
            this.LblCategoryName.TabIndex = 17;
            this.LblCategoryName.Text = "EquipmentGroup:";
            // 
            // FormMaintenanceCategoryDetail
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(631, 331);
            this.Controls.Add(this.TxtCategoryName);
            this.Controls.Add(this.LblCategoryName);
            this.Controls.Add(this.TxtCategoryIndex);
            this.Controls.Add(this.LblCategoryIndex);
            this.Controls.Add(this.ChbOperatorAccess);
            this.Controls.Add(this.TxtEquipmentGroup);
            this.Controls.Add(this.LblEquipmentGroup);
            this.Controls.Add(this.LblOperatorAccess);
            this.Controls.Add(this.LblMaintenanceCategoryIndex);
            this.Controls.Add(this.TxtMaintenanceCategoryIndex);
            this.Controls.Add(this.LblMaintenanceCategoryName);
            this.Controls.Add(this.TxtMaintenanceCategoryName);
            this.Controls.Add(this.LblCause);
            this.Controls.Add(this.TxtCause);
            this.Controls.Add(this.LblColor);
            this.Controls.Add(this.TxtColor);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormMaintenanceCategoryDetail";
            this.Text = "FormMaintenanceCategoryDetail";
            this.Load += new System.EventHandler(this.FormMaintenanceCategoryDetail_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnOk;
        private System.Windows.Forms.TextBox TxtMaintenanceCategoryName;
        private System.Windows.Forms.Label LblColor;
        private System.Windows.Forms.Label LblCause;
        private System.Windows.Forms.TextBox TxtColor;
        private System.Windows.Forms.TextBox TxtCause;
        private System.Windows.Forms.Label LblMaintenanceCategoryName;
        private System.Windows.Forms.Label LblMaintenanceCategoryIndex;
        private System.Windows.Forms.TextBox TxtMaintenanceCategoryIndex;
        private System.Windows.Forms.Label LblOperatorAccess;
        private System.Windows.Forms.TextBox TxtEquipmentGroup;
        private System.Windows.Forms.Label LblEquipmentGroup;
        private System.Windows.Forms.CheckBox ChbOperatorAccess;
        private System.Windows.Forms.ColorDialog colorDialog1;
        private System.Windows.Forms.TextBox TxtCategoryIndex;
        private System.Windows.Forms.Label LblCategoryIndex;
        private System.Windows.Forms.TextBox TxtCategoryName;
        private System.Windows.Forms.Label LblCategoryName;
    }
}
