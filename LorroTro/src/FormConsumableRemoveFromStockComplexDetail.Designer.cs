namespace LorroTro
{
    partial class FormConsumableRemoveFromStockComplexDetail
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(LorroTro.FormConsumableRemoveFromStockComplexDetail));
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.LblConsumableName = new System.Windows.Forms.Label();
            this.TxtConsumableName = new System.Windows.Forms.TextBox();
            this.LblQuantityToRemove = new System.Windows.Forms.Label();
            this.TxtQuantityToRemove = new System.Windows.Forms.TextBox();
            this.LblQuantityInStock = new System.Windows.Forms.Label();
            this.LblQuantityTotalInStockNbr = new System.Windows.Forms.Label();
            this.LblDescription = new System.Windows.Forms.Label();
            this.LblDescriptionConsumable = new System.Windows.Forms.Label();
            this.LblQuantityTotalInStock = new System.Windows.Forms.Label();
            this.LblQuantityInStockNbr = new System.Windows.Forms.Label();
            this.GpbLockers = new System.Windows.Forms.GroupBox();
            this.LblNewQuantityInLockerNbr = new System.Windows.Forms.Label();
            this.LblNewQuantityInLocker = new System.Windows.Forms.Label();
            this.LblLockerSelected = new System.Windows.Forms.Label();
            this.LblLocker = new System.Windows.Forms.Label();
            this.OlvConsumableLockerList = new LorroTro.CtlConsumableLockerList();
            this.GpbLockers.SuspendLayout();
            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(407, 378);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 3;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(12, 378);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 2;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // LblConsumableName
            // 
            this.LblConsumableName.AutoSize = true;
            this.LblConsumableName.Location = new System.Drawing.Point(12, 15);
            this.LblConsumableName.Name = "LblConsumableName";
            this.LblConsumableName.Size = new System.Drawing.Size(77, 13);
            this.LblConsumableName.TabIndex = 0;
            this.LblConsumableName.Text = "Numéro Renvevik";
            // 
            // TxtConsumableName
            // 
            this.TxtConsumableName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtConsumableName.Location = new System.Drawing.Point(116, 12);
            this.TxtConsumableName.MaxLength = 50;
            this.TxtConsumableName.Name = "TxtConsumableName";
            this.TxtConsumableName.Size = new System.Drawing.Size(366, 20);
            this.TxtConsumableName.TabIndex = 0;
            this.TxtConsumableName.TextChanged += new System.EventHandler(this.TxtConsumableName_TextChanged);
            this.TxtConsumableName.Leave += new System.EventHandler(this.TxtConsumableName_Leave);
            // 
            // LblQuantityToRemove
            // 
            this.LblQuantityToRemove.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.LblQuantityToRemove.AutoSize = true;
            this.LblQuantityToRemove.Location = new System.Drawing.Point(218, 142);
            this.LblQuantityToRemove.Name = "LblQuantityToRemove";
            this.LblQuantityToRemove.Size = new System.Drawing.Size(99, 13);
            this.LblQuantityToRemove.TabIndex = 4;
            this.LblQuantityToRemove.Text = "QuantityToRemove";
            // 
            // TxtQuantityToRemove
            // 
            this.TxtQuantityToRemove.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtQuantityToRemove.Enabled = false;
            this.TxtQuantityToRemove.Location = new System.Drawing.Point(371, 139);
            this.TxtQuantityToRemove.MaxLength = 255;
            this.TxtQuantityToRemove.Name = "TxtQuantityToRemove";
            this.TxtQuantityToRemove.Size = new System.Drawing.Size(95, 20);
            this.TxtQuantityToRemove.TabIndex = 1;
            this.TxtQuantityToRemove.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.TxtQuantityToRemove.TextChanged += new System.EventHandler(this.TxtQuantityToRemove_TextChanged);
            this.TxtQuantityToRemove.Enter += new System.EventHandler(this.TxtQuantityToRemove_Enter);
            this.TxtQuantityToRemove.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtNumeric_KeyPress);
            this.TxtQuantityToRemove.Leave += new System.EventHandler(this.TxtQuantity_Leave);
            this.TxtQuantityToRemove.MouseUp += new System.Windows.Forms.MouseEventHandler(this.TxtQuantityToRemove_MouseUp);
            // 
            // LblQuantityInStock
            // 
            this.LblQuantityInStock.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.LblQuantityInStock.AutoSize = true;
            this.LblQuantityInStock.Location = new System.Drawing.Point(218, 119);
            this.LblQuantityInStock.Name = "LblQuantityInStock";
            this.LblQuantityInStock.Size = new System.Drawing.Size(83, 13);
            this.LblQuantityInStock.TabIndex = 5;
            this.LblQuantityInStock.Text = "QuantityInStock";
            // 
            // LblQuantityTotalInStockNbr
            // 
            this.LblQuantityTotalInStockNbr.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.LblQuantityTotalInStockNbr.Location = new System.Drawing.Point(372, 190);
            this.LblQuantityTotalInStockNbr.Name = "LblQuantityTotalInStockNbr";
            this.LblQuantityTotalInStockNbr.Size = new System.Drawing.Size(92, 13);
            this.LblQuantityTotalInStockNbr.TabIndex = 6;
            this.LblQuantityTotalInStockNbr.Text = "0";
            this.LblQuantityTotalInStockNbr.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // LblDescription
            // 
            this.LblDescription.AutoSize = true;
            this.LblDescription.Location = new System.Drawing.Point(12, 45);
            this.LblDescription.Name = "LblDescription";
            this.LblDescription.Size = new System.Drawing.Size(60, 13);
            this.LblDescription.TabIndex = 7;
            this.LblDescription.Text = "Description";
            // 
            // LblDescriptionConsumable
            // 
            this.LblDescriptionConsumable.AutoSize = true;
            this.LblDescriptionConsumable.Location = new System.Drawing.Point(113, 45);
            this.LblDescriptionConsumable.Name = "LblDescriptionConsumable";
            this.LblDescriptionConsumable.Size = new System.Drawing.Size(10, 13);
            this.LblDescriptionConsumable.TabIndex = 8;
            this.LblDescriptionConsumable.Text = "-";
            // 
            // LblQuantityTotalInStock
            // 
            this.LblQuantityTotalInStock.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.LblQuantityTotalInStock.AutoSize = true;
            this.LblQuantityTotalInStock.Location = new System.Drawing.Point(218, 190);
            this.LblQuantityTotalInStock.Name = "LblQuantityTotalInStock";
            this.LblQuantityTotalInStock.Size = new System.Drawing.Size(70, 13);
            this.LblQuantityTotalInStock.TabIndex = 11;
            this.LblQuantityTotalInStock.Text = "QuantityTotal";
            // 
            // LblQuantityInStockNbr
            // 
            this.LblQuantityInStockNbr.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.LblQuantityInStockNbr.Location = new System.Drawing.Point(369, 119);
            this.LblQuantityInStockNbr.Name = "LblQuantityInStockNbr";
            this.LblQuantityInStockNbr.Size = new System.Drawing.Size(95, 13);
            this.LblQuantityInStockNbr.TabIndex = 12;
            this.LblQuantityInStockNbr.Text = "0";
            this.LblQuantityInStockNbr.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // GpbLockers
            // 
            this.GpbLockers.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.GpbLockers.Controls.Add(this.LblNewQuantityInLockerNbr);
            this.GpbLockers.Controls.Add(this.LblNewQuantityInLocker);
            this.GpbLockers.Controls.Add(this.LblLockerSelected);
            this.GpbLockers.Controls.Add(this.LblLocker);
            this.GpbLockers.Controls.Add(this.OlvConsumableLockerList);
            this.GpbLockers.Controls.Add(this.LblQuantityInStockNbr);
            this.GpbLockers.Controls.Add(this.LblQuantityInStock);
            this.GpbLockers.Controls.Add(this.LblQuantityTotalInStock);
            this.GpbLockers.Controls.Add(this.LblQuantityToRemove);
            this.GpbLockers.Controls.Add(this.LblQuantityTotalInStockNbr);
            this.GpbLockers.Controls.Add(this.TxtQuantityToRemove);
            this.GpbLockers.Location = new System.Drawing.Point(12, 111);
            this.GpbLockers.Name = "GpbLockers";
            this.GpbLockers.Size = new System.Drawing.Size(470, 217);
            this.GpbLockers.TabIndex = 13;
            this.GpbLockers.TabStop = false;
            this.GpbLockers.Text = "Lockers";
            // 
            // LblNewQuantityInLockerNbr
            // 
            this.LblNewQuantityInLockerNbr.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.LblNewQuantityInLockerNbr.Location = new System.Drawing.Point(369, 165);
            this.LblNewQuantityInLockerNbr.Name = "LblNewQuantityInLockerNbr";
            this.LblNewQuantityInLockerNbr.Size = new System.Drawing.Size(95, 13);
            this.LblNewQuantityInLockerNbr.TabIndex = 16;
            this.LblNewQuantityInLockerNbr.Text = "0";
            this.LblNewQuantityInLockerNbr.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // LblNewQuantityInLocker
            // 
            this.LblNewQuantityInLocker.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.LblNewQuantityInLocker.AutoSize = true;
            this.LblNewQuantityInLocker.Location = new System.Drawing.Point(218, 165);
            this.LblNewQuantityInLocker.Name = "LblNewQuantityInLocker";
            this.LblNewQuantityInLocker.Size = new System.Drawing.Size(93, 13);
            this.LblNewQuantityInLocker.TabIndex = 15;
            this.LblNewQuantityInLocker.Text = "Quantity in Locker";
            // 
            // LblLockerSelected
            // 
            this.LblLockerSelected.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.LblLockerSelected.Location = new System.Drawing.Point(101, 119);
            this.LblLockerSelected.Name = "LblLockerSelected";
            this.LblLockerSelected.Size = new System.Drawing.Size(94, 13);
            this.LblLockerSelected.TabIndex = 14;
            this.LblLockerSelected.Text = "-";
            this.LblLockerSelected.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // LblLocker
            // 
            this.LblLocker.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.LblLocker.AutoSize = true;
            this.LblLocker.Location = new System.Drawing.Point(6, 119);
            this.LblLocker.Name = "LblLocker";
            this.LblLocker.Size = new System.Drawing.Size(85, 13);
            this.LblLocker.TabIndex = 13;
            this.LblLocker.Text = "Locker Selected";
            // 
            // OlvConsumableLockerList
            // 
            this.OlvConsumableLockerList.ActLockerConsumable = null;
            this.OlvConsumableLockerList.AddConsumableSuccess = false;
            this.OlvConsumableLockerList.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.OlvConsumableLockerList.isNewConsumable = false;
            this.OlvConsumableLockerList.Location = new System.Drawing.Point(7, 20);
            this.OlvConsumableLockerList.Name = "OlvConsumableLockerList";
            this.OlvConsumableLockerList.ParentConsumableID = 0;
            this.OlvConsumableLockerList.Size = new System.Drawing.Size(457, 92);
            this.OlvConsumableLockerList.TabIndex = 0;
            // 
            // FormConsumableRemoveFromStockComplexDetail
            // 
            this.AcceptButton = this.BtnOk;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.BtnCancel;
            this.ClientSize = new System.Drawing.Size(503, 413);
            this.Controls.Add(this.GpbLockers);
            this.Controls.Add(this.LblDescriptionConsumable);
            this.Controls.Add(this.LblDescription);
            this.Controls.Add(this.LblConsumableName);
            this.Controls.Add(this.TxtConsumableName);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(519, 452);
            this.Name = "FormConsumableRemoveFromStockComplexDetail";
            this.Text = "FormConsumableRemoveFromStockComplexDetail";
            this.Load += new System.EventHandler(this.FormConsumableDetail_Load);
            this.GpbLockers.ResumeLayout(false);
            this.GpbLockers.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnOk;
        private System.Windows.Forms.Label LblConsumableName;
        private System.Windows.Forms.TextBox TxtConsumableName;
        private System.Windows.Forms.Label LblQuantityToRemove;
        private System.Windows.Forms.TextBox TxtQuantityToRemove;
        private System.Windows.Forms.Label LblQuantityInStock;
        private System.Windows.Forms.Label LblQuantityTotalInStockNbr;
        private System.Windows.Forms.Label LblDescription;
        private System.Windows.Forms.Label LblDescriptionConsumable;
        private System.Windows.Forms.Label LblQuantityTotalInStock;
        private System.Windows.Forms.Label LblQuantityInStockNbr;
        private System.Windows.Forms.GroupBox GpbLockers;
        private CtlConsumableLockerList OlvConsumableLockerList;
        private System.Windows.Forms.Label LblNewQuantityInLockerNbr;
        private System.Windows.Forms.Label LblNewQuantityInLocker;
        private System.Windows.Forms.Label LblLockerSelected;
        private System.Windows.Forms.Label LblLocker;
    }
}
