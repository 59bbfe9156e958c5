namespace LorroTro
{
    partial class FormConsumableLockerDetail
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormConsumableLockerDetail));
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.LblLockerName = new System.Windows.Forms.Label();
            this.LblStoreName = new System.Windows.Forms.Label();
            this.CmbStoreName = new System.Windows.Forms.ComboBox();
            this.LblWidth = new System.Windows.Forms.Label();
            this.LblDeep = new System.Windows.Forms.Label();
            this.LblNumberRenvevik = new System.Windows.Forms.Label();
            this.CmbDeep = new System.Windows.Forms.ComboBox();
            this.CmbWidth = new System.Windows.Forms.ComboBox();
            this.CmbLocker = new System.Windows.Forms.ComboBox();
            this.TxtNumberRenvevik = new System.Windows.Forms.TextBox();
            this.LblQuantity = new System.Windows.Forms.Label();
            this.TxtQuantity = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(393, 213);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 7;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(12, 213);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 6;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // LblLockerName
            // 
            this.LblLockerName.AutoSize = true;
            this.LblLockerName.Location = new System.Drawing.Point(8, 65);
            this.LblLockerName.Name = "LblLockerName";
            this.LblLockerName.Size = new System.Drawing.Size(71, 13);
            this.LblLockerName.TabIndex = 0;
            this.LblLockerName.Text = "LockerName:";
            // 
            // LblStoreName
            // 
            this.LblStoreName.AutoSize = true;
            this.LblStoreName.Location = new System.Drawing.Point(8, 38);
            this.LblStoreName.Name = "LblStoreName";
            this.LblStoreName.Size = new System.Drawing.Size(63, 13);
            this.LblStoreName.TabIndex = 16;
            this.LblStoreName.Text = "StoreName:";
            // 
            // CmbStoreName
            // 
            this.CmbStoreName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.CmbStoreName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.CmbStoreName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.CmbStoreName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbStoreName.FormattingEnabled = true;
            this.CmbStoreName.Location = new System.Drawing.Point(115, 35);
            this.CmbStoreName.Name = "CmbStoreName";
            this.CmbStoreName.Size = new System.Drawing.Size(353, 21);
            this.CmbStoreName.TabIndex = 1;
            this.CmbStoreName.SelectedIndexChanged += new System.EventHandler(this.CmbStoreName_SelectedIndexChanged);
            // 
            // LblWidth
            // 
            this.LblWidth.AutoSize = true;
            this.LblWidth.Location = new System.Drawing.Point(8, 119);
            this.LblWidth.Name = "LblWidth";
            this.LblWidth.Size = new System.Drawing.Size(38, 13);
            this.LblWidth.TabIndex = 18;
            this.LblWidth.Text = "Width:";
            // 
            // LblDeep
            // 
            this.LblDeep.AutoSize = true;
            this.LblDeep.Location = new System.Drawing.Point(8, 92);
            this.LblDeep.Name = "LblDeep";
            this.LblDeep.Size = new System.Drawing.Size(36, 13);
            this.LblDeep.TabIndex = 19;
            this.LblDeep.Text = "Deep:";
            // 
            // LblNumberRenvevik
            // 
            this.LblNumberRenvevik.AutoSize = true;
            this.LblNumberRenvevik.Location = new System.Drawing.Point(8, 12);
            this.LblNumberRenvevik.Name = "LblNumberRenvevik";
            this.LblNumberRenvevik.Size = new System.Drawing.Size(77, 13);
            this.LblNumberRenvevik.TabIndex = 24;
            this.LblNumberRenvevik.Text = "NumberRenvevik:";
            // 
            // CmbDeep
            // 
            this.CmbDeep.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.CmbDeep.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.CmbDeep.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.CmbDeep.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbDeep.FormattingEnabled = true;
            this.CmbDeep.Location = new System.Drawing.Point(115, 89);
            this.CmbDeep.Name = "CmbDeep";
            this.CmbDeep.Size = new System.Drawing.Size(353, 21);
            this.CmbDeep.TabIndex = 3;
            // 
            // CmbWidth
            // 
            this.CmbWidth.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.CmbWidth.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.CmbWidth.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.CmbWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbWidth.FormattingEnabled = true;
            this.CmbWidth.Location = new System.Drawing.Point(115, 116);
            this.CmbWidth.Name = "CmbWidth";
            this.CmbWidth.Size = new System.Drawing.Size(353, 21);
            this.CmbWidth.TabIndex = 4;
            // 
            // CmbLocker
            // 
            this.CmbLocker.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.CmbLocker.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.CmbLocker.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.CmbLocker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbLocker.Enabled = false;
            this.CmbLocker.FormattingEnabled = true;
            this.CmbLocker.Location = new System.Drawing.Point(115, 62);
            this.CmbLocker.Name = "CmbLocker";
            this.CmbLocker.Size = new System.Drawing.Size(353, 21);
            this.CmbLocker.TabIndex = 2;
            this.CmbLocker.SelectedIndexChanged += new System.EventHandler(this.CmbLocker_SelectedIndexChanged);
            // 
            // TxtNumberRenvevik
            // 
            this.TxtNumberRenvevik.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtNumberRenvevik.Location = new System.Drawing.Point(115, 9);
            this.TxtNumberRenvevik.Name = "TxtNumberRenvevik";
            this.TxtNumberRenvevik.Size = new System.Drawing.Size(353, 20);
            this.TxtNumberRenvevik.TabIndex = 0;
            this.TxtNumberRenvevik.Leave += new System.EventHandler(this.TxtNumberRenvevik_Leave);
            // 
            // LblQuantity
            // 
            this.LblQuantity.AutoSize = true;
            this.LblQuantity.Location = new System.Drawing.Point(8, 146);
            this.LblQuantity.Name = "LblQuantity";
            this.LblQuantity.Size = new System.Drawing.Size(49, 13);
            this.LblQuantity.TabIndex = 30;
            this.LblQuantity.Text = "Quantity:";
            // 
            // TxtQuantity
            // 
            this.TxtQuantity.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtQuantity.Location = new System.Drawing.Point(115, 143);
            this.TxtQuantity.Name = "TxtQuantity";
            this.TxtQuantity.Size = new System.Drawing.Size(353, 20);
            this.TxtQuantity.TabIndex = 5;
            this.TxtQuantity.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TxtNumeric_KeyPress);
            // 
            // FormConsumableLockerDetail
            // 
            this.AcceptButton = this.BtnOk;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.BtnCancel;
            this.ClientSize = new System.Drawing.Size(480, 238);
            this.Controls.Add(this.TxtQuantity);
            this.Controls.Add(this.LblQuantity);
            this.Controls.Add(this.TxtNumberRenvevik);
            this.Controls.Add(this.CmbLocker);
            this.Controls.Add(this.CmbWidth);
            this.Controls.Add(this.CmbDeep);
            this.Controls.Add(this.LblNumberRenvevik);
            this.Controls.Add(this.LblDeep);
            this.Controls.Add(this.LblWidth);
            this.Controls.Add(this.CmbStoreName);
            this.Controls.Add(this.LblStoreName);
            this.Controls.Add(this.LblLockerName);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(496, 277);
            this.Name = "FormConsumableLockerDetail";
            this.Text = "FormConsumableLockerDetail";
            this.Load += new System.EventHandler(this.FormConsumableLockerDetail_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnOk;
        private System.Windows.Forms.Label LblLockerName;
        private System.Windows.Forms.Label LblStoreName;
        private System.Windows.Forms.ComboBox CmbStoreName;
        private System.Windows.Forms.Label LblWidth;
        private System.Windows.Forms.Label LblDeep;
        private System.Windows.Forms.Label LblNumberRenvevik;
        private System.Windows.Forms.ComboBox CmbDeep;
        private System.Windows.Forms.ComboBox CmbWidth;
        private System.Windows.Forms.ComboBox CmbLocker;
        private System.Windows.Forms.TextBox TxtNumberRenvevik;
        private System.Windows.Forms.Label LblQuantity;
        private System.Windows.Forms.TextBox TxtQuantity;
    }
}
