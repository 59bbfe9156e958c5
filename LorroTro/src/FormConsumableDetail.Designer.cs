namespace LorroTro
{
    partial class FormConsumableDetail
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormConsumableDetail));
            this.LblCategory = new System.Windows.Forms.Label();
            this.LblDescription = new System.Windows.Forms.Label();
            this.LblType = new System.Windows.Forms.Label();
            this.LblMark = new System.Windows.Forms.Label();
            this.LblRenvevikNumber = new System.Windows.Forms.Label();
            this.LblSupplier = new System.Windows.Forms.Label();
            this.TxtNumberRenvevik = new System.Windows.Forms.TextBox();
            this.TxtDescription = new System.Windows.Forms.TextBox();
            this.TxtReferenceArticle = new System.Windows.Forms.TextBox();
            this.TxtUnitPrice = new System.Windows.Forms.TextBox();
            this.CmbCategory = new System.Windows.Forms.ComboBox();
            this.BtnOK = new System.Windows.Forms.Button();
            this.CmbSupplier = new System.Windows.Forms.ComboBox();
            this.TxtType = new System.Windows.Forms.TextBox();
            this.TxtMark = new System.Windows.Forms.TextBox();
            this.LblComment = new System.Windows.Forms.Label();
            this.TxtComment = new System.Windows.Forms.TextBox();
            this.BtnCancel = new System.Windows.Forms.Button();
            this.LblUnitInStock = new System.Windows.Forms.Label();
            this.GpbLocker = new System.Windows.Forms.GroupBox();
            this.OlvConsumableLockerList = new LorroTro.CtlConsumableLockerList();
            this.LblQtt = new System.Windows.Forms.Label();
            this.LblUnitAlarmLevel = new System.Windows.Forms.Label();
            this.TxtAlarmLevel = new System.Windows.Forms.TextBox();
            this.BtnMoreSupplier = new System.Windows.Forms.Button();
            this.BtnLessSupplier = new System.Windows.Forms.Button();
            this.LblWarningLevel = new System.Windows.Forms.Label();
            this.TxtWarningLevel = new System.Windows.Forms.TextBox();
            this.TxtUnitInOrders = new System.Windows.Forms.TextBox();
            this.GpbLocker.SuspendLayout();
            this.SuspendLayout();
            // 
            // LblCategory
            // 
            this.LblCategory.AutoSize = true;
            this.LblCategory.Location = new System.Drawing.Point(21, 21);
            this.LblCategory.Name = "LblCategory";
            this.LblCategory.Size = new System.Drawing.Size(49, 13);
            this.LblCategory.TabIndex = 0;
            this.LblCategory.Text = "Category";
            // 
            // LblDescription
            // 
            this.LblDescription.AutoSize = true;
            this.LblDescription.Location = new System.Drawing.Point(21, 136);
            this.LblDescription.Name = "LblDescription";
            this.LblDescription.Size = new System.Drawing.Size(60, 13);
            this.LblDescription.TabIndex = 2;
            this.LblDescription.Text = "Description";
            // 
            // LblType
            // 
            this.LblType.AutoSize = true;
            this.LblType.Location = new System.Drawing.Point(21, 99);
            this.LblType.Name = "LblType";
            this.LblType.Size = new System.Drawing.Size(31, 13);
            this.LblType.TabIndex = 3;
            this.LblType.Text = "Type";
            // 
            // LblMark
            // 
            this.LblMark.AutoSize = true;
            this.LblMark.Location = new System.Drawing.Point(21, 70);
            this.LblMark.Name = "LblMark";
            this.LblMark.Size = new System.Drawing.Size(31, 13);
            this.LblMark.TabIndex = 4;
            this.LblMark.Text = "Mark";
            // 
            // LblRenvevikNumber
            // 
            this.LblRenvevikNumber.AutoSize = true;
            this.LblRenvevikNumber.Location = new System.Drawing.Point(21, 46);
            this.LblRenvevikNumber.Name = "LblRenvevikNumber";
            this.LblRenvevikNumber.Size = new System.Drawing.Size(77, 13);
            this.LblRenvevikNumber.TabIndex = 5;
            this.LblRenvevikNumber.Text = "Number Renvevik";
            // 
            // LblSupplier
            // 
            this.LblSupplier.AutoSize = true;
            this.LblSupplier.Location = new System.Drawing.Point(21, 263);
            this.LblSupplier.Name = "LblSupplier";
            this.LblSupplier.Size = new System.Drawing.Size(45, 13);
            this.LblSupplier.TabIndex = 8;
            this.LblSupplier.Text = "Supplier";
            // 
            // TxtNumberRenvevik
            // 
            this.TxtNumberRenvevik.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtNumberRenvevik.Enabled = false;
            this.TxtNumberRenvevik.Location = new System.Drawing.Point(165, 43);
            this.TxtNumberRenvevik.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.TxtNumberRenvevik.Name = "TxtNumberRenvevik";
            this.TxtNumberRenvevik.Size = new System.Drawing.Size(389, 20);
            this.TxtNumberRenvevik.TabIndex = 1;
            // 
            // TxtDescription
            // 
            this.TxtDescription.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtDescription.Location = new System.Drawing.Point(165, 128);
            this.TxtDescription.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.TxtDescription.Name = "TxtDescription";
            this.TxtDescription.Size = new System.Drawing.Size(389, 20);
            this.TxtDescription.TabIndex = 4;
            // 
            // TxtReferenceArticle
            // 
            this.TxtReferenceArticle.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtReferenceArticle.Location = new System.Drawing.Point(304, 260);
            this.TxtReferenceArticle.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.TxtReferenceArticle.Name = "TxtReferenceArticle";
            this.TxtReferenceArticle.Size = new System.Drawing.Size(137, 20);
            this.TxtReferenceArticle.TabIndex = 9;
            // 
            // TxtUnitPrice
            // 
            this.TxtUnitPrice.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtUnitPrice.Location = new System.Drawing.Point(442, 260);
            this.TxtUnitPrice.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.TxtUnitPrice.Name = "TxtUnitPrice";
            this.TxtUnitPrice.Size = new System.Drawing.Size(68, 20);
            this.TxtUnitPrice.TabIndex = 10;
            this.TxtUnitPrice.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TxtDecimal_KeyPress);
            // 
            // CmbCategory
            // 
            this.CmbCategory.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.CmbCategory.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.CmbCategory.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.CmbCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbCategory.FormattingEnabled = true;
            this.CmbCategory.Location = new System.Drawing.Point(165, 18);
            this.CmbCategory.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.CmbCategory.Name = "CmbCategory";
            this.CmbCategory.Size = new System.Drawing.Size(389, 21);
            this.CmbCategory.TabIndex = 0;
            this.CmbCategory.SelectedIndexChanged += new System.EventHandler(this.CmbCategory_SelectedIndexChanged);
            // 
            // BtnOK
            // 
            this.BtnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnOK.Location = new System.Drawing.Point(24, 638);
            this.BtnOK.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.BtnOK.Name = "BtnOK";
            this.BtnOK.Size = new System.Drawing.Size(78, 28);
            this.BtnOK.TabIndex = 13;
            this.BtnOK.Text = "OK";
            this.BtnOK.UseVisualStyleBackColor = true;
            this.BtnOK.Click += new System.EventHandler(this.BtnOK_Click);
            // 
            // CmbSupplier
            // 
            this.CmbSupplier.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.CmbSupplier.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.CmbSupplier.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.CmbSupplier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbSupplier.FormattingEnabled = true;
            this.CmbSupplier.Location = new System.Drawing.Point(165, 260);
            this.CmbSupplier.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.CmbSupplier.Name = "CmbSupplier";
            this.CmbSupplier.Size = new System.Drawing.Size(137, 21);
            this.CmbSupplier.TabIndex = 8;
            // 
            // TxtType
            // 
            this.TxtType.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtType.Location = new System.Drawing.Point(165, 99);
            this.TxtType.Margin = new System.Windows.Forms.Padding(8, 7, 8, 7);
            this.TxtType.Name = "TxtType";
            this.TxtType.Size = new System.Drawing.Size(389, 20);
            this.TxtType.TabIndex = 3;
            // 
            // TxtMark
            // 
            this.TxtMark.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtMark.Location = new System.Drawing.Point(165, 70);
            this.TxtMark.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.TxtMark.Name = "TxtMark";
            this.TxtMark.Size = new System.Drawing.Size(389, 20);
            this.TxtMark.TabIndex = 2;
            // 
            // LblComment
            // 
            this.LblComment.AutoSize = true;
            this.LblComment.Location = new System.Drawing.Point(21, 167);
            this.LblComment.Name = "LblComment";
            this.LblComment.Size = new System.Drawing.Size(51, 13);
            this.LblComment.TabIndex = 22;
            this.LblComment.Text = "Comment";
            // 
            // TxtComment
            // 
            this.TxtComment.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtComment.Location = new System.Drawing.Point(165, 152);
            this.TxtComment.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.TxtComment.Multiline = true;
            this.TxtComment.Name = "TxtComment";
            this.TxtComment.Size = new System.Drawing.Size(389, 56);
            this.TxtComment.TabIndex = 5;
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(470, 641);
            this.BtnCancel.Margin = new System.Windows.Forms.Padding(8, 7, 8, 7);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(79, 25);
            this.BtnCancel.TabIndex = 14;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // LblUnitInStock
            // 
            this.LblUnitInStock.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.LblUnitInStock.AutoSize = true;
            this.LblUnitInStock.Location = new System.Drawing.Point(356, 230);
            this.LblUnitInStock.Name = "LblUnitInStock";
            this.LblUnitInStock.Size = new System.Drawing.Size(63, 13);
            this.LblUnitInStock.TabIndex = 25;
            this.LblUnitInStock.Text = "UnitInStock";
            // 
            // GpbLocker
            // 
            this.GpbLocker.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.GpbLocker.Controls.Add(this.OlvConsumableLockerList);
            this.GpbLocker.Controls.Add(this.LblQtt);
            this.GpbLocker.Controls.Add(this.LblUnitInStock);
            this.GpbLocker.Location = new System.Drawing.Point(24, 349);
            this.GpbLocker.Margin = new System.Windows.Forms.Padding(8, 7, 8, 7);
            this.GpbLocker.Name = "GpbLocker";
            this.GpbLocker.Padding = new System.Windows.Forms.Padding(8, 7, 8, 7);
            this.GpbLocker.Size = new System.Drawing.Size(525, 250);
            this.GpbLocker.TabIndex = 27;
            this.GpbLocker.TabStop = false;
            this.GpbLocker.Text = "Lockers";
            // 
            // OlvConsumableLockerList
            // 
            this.OlvConsumableLockerList.ActLockerConsumable = null;
            this.OlvConsumableLockerList.AddConsumableSuccess = false;
            this.OlvConsumableLockerList.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.OlvConsumableLockerList.isNewConsumable = false;
            this.OlvConsumableLockerList.Location = new System.Drawing.Point(16, 27);
            this.OlvConsumableLockerList.Margin = new System.Windows.Forms.Padding(8, 7, 8, 7);
            this.OlvConsumableLockerList.Name = "OlvConsumableLockerList";
            this.OlvConsumableLockerList.ParentConsumableID = 0;
            this.OlvConsumableLockerList.Size = new System.Drawing.Size(493, 196);
            this.OlvConsumableLockerList.TabIndex = 0;
            // 
            // LblQtt
            // 
            this.LblQtt.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.LblQtt.Location = new System.Drawing.Point(477, 230);
            this.LblQtt.Margin = new System.Windows.Forms.Padding(8, 0, 8, 0);
            this.LblQtt.Name = "LblQtt";
            this.LblQtt.Size = new System.Drawing.Size(32, 18);
            this.LblQtt.TabIndex = 0;
            this.LblQtt.Text = "-";
            this.LblQtt.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // LblUnitAlarmLevel
            // 
            this.LblUnitAlarmLevel.AutoSize = true;
            this.LblUnitAlarmLevel.Location = new System.Drawing.Point(23, 239);
            this.LblUnitAlarmLevel.Name = "LblUnitAlarmLevel";
            this.LblUnitAlarmLevel.Size = new System.Drawing.Size(62, 13);
            this.LblUnitAlarmLevel.TabIndex = 28;
            this.LblUnitAlarmLevel.Text = "Alarm Level";
            // 
            // TxtAlarmLevel
            // 
            this.TxtAlarmLevel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtAlarmLevel.Location = new System.Drawing.Point(165, 236);
            this.TxtAlarmLevel.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.TxtAlarmLevel.Name = "TxtAlarmLevel";
            this.TxtAlarmLevel.Size = new System.Drawing.Size(389, 20);
            this.TxtAlarmLevel.TabIndex = 7;
            this.TxtAlarmLevel.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TxtNumeric_KeyPress);
            this.TxtAlarmLevel.Leave += new System.EventHandler(this.TxtAlarmLevel_Leave);
            // 
            // BtnMoreSupplier
            // 
            this.BtnMoreSupplier.Location = new System.Drawing.Point(26, 290);
            this.BtnMoreSupplier.Name = "BtnMoreSupplier";
            this.BtnMoreSupplier.Size = new System.Drawing.Size(26, 21);
            this.BtnMoreSupplier.TabIndex = 12;
            this.BtnMoreSupplier.Text = "+";
            this.BtnMoreSupplier.UseVisualStyleBackColor = true;
            this.BtnMoreSupplier.Click += new System.EventHandler(this.BtnSupplier_Click);
            // 
            // BtnLessSupplier
            // 
            this.BtnLessSupplier.Enabled = false;
            this.BtnLessSupplier.Location = new System.Drawing.Point(58, 290);
            this.BtnLessSupplier.Name = "BtnLessSupplier";
            this.BtnLessSupplier.Size = new System.Drawing.Size(26, 21);
            this.BtnLessSupplier.TabIndex = 31;
            this.BtnLessSupplier.Text = "-";
            this.BtnLessSupplier.UseVisualStyleBackColor = true;
            this.BtnLessSupplier.Click += new System.EventHandler(this.BtnSupplier_Click);
            // 
            // LblWarningLevel
            // 
            this.LblWarningLevel.AutoSize = true;
            this.LblWarningLevel.Location = new System.Drawing.Point(21, 215);
            this.LblWarningLevel.Name = "LblWarningLevel";
            this.LblWarningLevel.Size = new System.Drawing.Size(76, 13);
            this.LblWarningLevel.TabIndex = 32;
            this.LblWarningLevel.Text = "Warning Level";
            // 
            // TxtWarningLevel
            // 
            this.TxtWarningLevel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtWarningLevel.Location = new System.Drawing.Point(165, 212);
            this.TxtWarningLevel.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.TxtWarningLevel.Name = "TxtWarningLevel";
            this.TxtWarningLevel.Size = new System.Drawing.Size(389, 20);
            this.TxtWarningLevel.TabIndex = 6;
            this.TxtWarningLevel.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TxtNumeric_KeyPress);
            // 
            // TxtUnitInOrders
            // 
            this.TxtUnitInOrders.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtUnitInOrders.Location = new System.Drawing.Point(514, 260);
            this.TxtUnitInOrders.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.TxtUnitInOrders.Name = "TxtUnitInOrders";
            this.TxtUnitInOrders.Size = new System.Drawing.Size(40, 20);
            this.TxtUnitInOrders.TabIndex = 11;
            this.TxtUnitInOrders.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TxtNumeric_KeyPress);
            // 
            // FormConsumableDetail
            // 
            this.AcceptButton = this.BtnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.BtnCancel;
            this.ClientSize = new System.Drawing.Size(566, 682);
            this.Controls.Add(this.TxtUnitInOrders);
            this.Controls.Add(this.TxtWarningLevel);
            this.Controls.Add(this.LblWarningLevel);
            this.Controls.Add(this.BtnLessSupplier);
            this.Controls.Add(this.BtnMoreSupplier);
            this.Controls.Add(this.TxtAlarmLevel);
            this.Controls.Add(this.LblUnitAlarmLevel);
            this.Controls.Add(this.GpbLocker);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.TxtComment);
            this.Controls.Add(this.LblComment);
            this.Controls.Add(this.TxtMark);
            this.Controls.Add(this.TxtType);
            this.Controls.Add(this.CmbSupplier);
            this.Controls.Add(this.BtnOK);
            this.Controls.Add(this.CmbCategory);
            this.Controls.Add(this.TxtUnitPrice);
            this.Controls.Add(this.TxtReferenceArticle);
            this.Controls.Add(this.TxtDescription);
            this.Controls.Add(this.TxtNumberRenvevik);
            this.Controls.Add(this.LblSupplier);
            this.Controls.Add(this.LblRenvevikNumber);
            this.Controls.Add(this.LblMark);
            this.Controls.Add(this.LblType);
            this.Controls.Add(this.LblDescription);
            this.Controls.Add(this.LblCategory);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(505, 508);
            this.Name = "FormConsumableDetail";
            this.ShowInTaskbar = false;
            this.Text = "FormConsumableDetail";
            this.Load += new System.EventHandler(this.FormConsumableDetail_Load);
            this.GpbLocker.ResumeLayout(false);
            this.GpbLocker.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Label LblCategory;
        private System.Windows.Forms.Label LblDescription;
        private System.Windows.Forms.Label LblType;
        private System.Windows.Forms.Label LblMark;
        private System.Windows.Forms.Label LblRenvevikNumber;
        private System.Windows.Forms.Label LblSupplier;
        private System.Windows.Forms.TextBox TxtNumberRenvevik;
        private System.Windows.Forms.TextBox TxtDescription;
        private System.Windows.Forms.TextBox TxtReferenceArticle;
        private System.Windows.Forms.TextBox TxtUnitPrice;
        private System.Windows.Forms.ComboBox CmbCategory;
        private System.Windows.Forms.Button BtnOK;
        private System.Windows.Forms.ComboBox CmbSupplier;
        private System.Windows.Forms.TextBox TxtType;
        private System.Windows.Forms.TextBox TxtMark;
        private System.Windows.Forms.Label LblComment;
        private System.Windows.Forms.TextBox TxtComment;
        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Label LblUnitInStock;
        private System.Windows.Forms.GroupBox GpbLocker;
        private CtlConsumableLockerList OlvConsumableLockerList;
        private System.Windows.Forms.Label LblQtt;
        private System.Windows.Forms.Label LblUnitAlarmLevel;
        private System.Windows.Forms.TextBox TxtAlarmLevel;
        private System.Windows.Forms.Button BtnMoreSupplier;
        private System.Windows.Forms.Button BtnLessSupplier;
        private System.Windows.Forms.Label LblWarningLevel;
        private System.Windows.Forms.TextBox TxtWarningLevel;
        private System.Windows.Forms.TextBox TxtUnitInOrders;
    }
}
