namespace LorroTro
{
    partial class FormConsumableRemoveFromStockDetail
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormConsumableRemoveFromStockDetail));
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
            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(287, 220);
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
            this.BtnOk.Location = new System.Drawing.Point(12, 220);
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
            this.TxtConsumableName.Size = new System.Drawing.Size(237, 20);
            this.TxtConsumableName.TabIndex = 0;
            this.TxtConsumableName.TextChanged += new System.EventHandler(this.TxtConsumableName_TextChanged);
            this.TxtConsumableName.Leave += new System.EventHandler(this.TxtConsumableName_Leave);
            // 
            // LblQuantityToRemove
            // 
            this.LblQuantityToRemove.AutoSize = true;
            this.LblQuantityToRemove.Location = new System.Drawing.Point(12, 144);
            this.LblQuantityToRemove.Name = "LblQuantityToRemove";
            this.LblQuantityToRemove.Size = new System.Drawing.Size(99, 13);
            this.LblQuantityToRemove.TabIndex = 4;
            this.LblQuantityToRemove.Text = "QuantityToRemove";
            // 
            // TxtQuantityToRemove
            // 
            this.TxtQuantityToRemove.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtQuantityToRemove.Location = new System.Drawing.Point(116, 143);
            this.TxtQuantityToRemove.MaxLength = 255;
            this.TxtQuantityToRemove.Name = "TxtQuantityToRemove";
            this.TxtQuantityToRemove.Size = new System.Drawing.Size(237, 20);
            this.TxtQuantityToRemove.TabIndex = 1;
            this.TxtQuantityToRemove.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.TxtQuantityToRemove.TextChanged += new System.EventHandler(this.TxtQuantityToRemove_TextChanged);
            this.TxtQuantityToRemove.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TxtNumeric_KeyPress);
            this.TxtQuantityToRemove.Leave += new System.EventHandler(this.TxtQuantity_Leave);
            // 
            // LblQuantityInStock
            // 
            this.LblQuantityInStock.AutoSize = true;
            this.LblQuantityInStock.Location = new System.Drawing.Point(12, 119);
            this.LblQuantityInStock.Name = "LblQuantityInStock";
            this.LblQuantityInStock.Size = new System.Drawing.Size(83, 13);
            this.LblQuantityInStock.TabIndex = 5;
            this.LblQuantityInStock.Text = "QuantityInStock";
            // 
            // LblQuantityTotalInStockNbr
            // 
            this.LblQuantityTotalInStockNbr.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.LblQuantityTotalInStockNbr.AutoSize = true;
            this.LblQuantityTotalInStockNbr.Location = new System.Drawing.Point(340, 169);
            this.LblQuantityTotalInStockNbr.Name = "LblQuantityTotalInStockNbr";
            this.LblQuantityTotalInStockNbr.Size = new System.Drawing.Size(13, 13);
            this.LblQuantityTotalInStockNbr.TabIndex = 6;
            this.LblQuantityTotalInStockNbr.Text = "0";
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
            this.LblQuantityTotalInStock.AutoSize = true;
            this.LblQuantityTotalInStock.Location = new System.Drawing.Point(12, 169);
            this.LblQuantityTotalInStock.Name = "LblQuantityTotalInStock";
            this.LblQuantityTotalInStock.Size = new System.Drawing.Size(70, 13);
            this.LblQuantityTotalInStock.TabIndex = 11;
            this.LblQuantityTotalInStock.Text = "QuantityTotal";
            // 
            // LblQuantityInStockNbr
            // 
            this.LblQuantityInStockNbr.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.LblQuantityInStockNbr.AutoSize = true;
            this.LblQuantityInStockNbr.Location = new System.Drawing.Point(340, 119);
            this.LblQuantityInStockNbr.Name = "LblQuantityInStockNbr";
            this.LblQuantityInStockNbr.Size = new System.Drawing.Size(13, 13);
            this.LblQuantityInStockNbr.TabIndex = 12;
            this.LblQuantityInStockNbr.Text = "0";
            // 
            // FormConsumableRemoveFromStockDetail
            // 
            this.AcceptButton = this.BtnOk;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.BtnCancel;
            this.ClientSize = new System.Drawing.Size(374, 255);
            this.Controls.Add(this.LblQuantityInStockNbr);
            this.Controls.Add(this.LblQuantityTotalInStock);
            this.Controls.Add(this.LblDescriptionConsumable);
            this.Controls.Add(this.LblDescription);
            this.Controls.Add(this.LblQuantityTotalInStockNbr);
            this.Controls.Add(this.LblQuantityInStock);
            this.Controls.Add(this.LblQuantityToRemove);
            this.Controls.Add(this.TxtQuantityToRemove);
            this.Controls.Add(this.LblConsumableName);
            this.Controls.Add(this.TxtConsumableName);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(390, 294);
            this.Name = "FormConsumableRemoveFromStockDetail";
            this.Text = "FormConsumableRemoveFromStockDetail";
            this.Load += new System.EventHandler(this.FormConsumableDetail_Load);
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
    }
}
