namespace LorroTro
{
    public partial class FormConsumableAddToStockComplexDetail
    {
        /// <summary> 
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnOk;
        private System.Windows.Forms.Label LblConsumableName;
        private System.Windows.Forms.TextBox TxtConsumableName;
        private System.Windows.Forms.Label LblQuantityToAdd;
        private System.Windows.Forms.TextBox TxtQuantityToAdd;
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
        private System.Windows.Forms.Button BtnNewLocker;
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormConsumableAddToStockComplexDetail));
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.LblConsumableName = new System.Windows.Forms.Label();
            this.TxtConsumableName = new System.Windows.Forms.TextBox();
            this.LblQuantityToAdd = new System.Windows.Forms.Label();
            this.TxtQuantityToAdd = new System.Windows.Forms.TextBox();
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
            this.BtnNewLocker = new System.Windows.Forms.Button();
            this.GpbLockers.SuspendLayout();
            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(417, 406);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 3;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(12, 406);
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
            this.TxtConsumableName.Size = new System.Drawing.Size(376, 20);
            this.TxtConsumableName.TabIndex = 0;
            this.TxtConsumableName.TextChanged += new System.EventHandler(this.TxtConsumableName_TextChanged);
            this.TxtConsumableName.Leave += new System.EventHandler(this.TxtConsumableName_Leave);
            // 
            // LblQuantityToAdd
            // 
            this.LblQuantityToAdd.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.LblQuantityToAdd.AutoSize = true;
            this.LblQuantityToAdd.Location = new System.Drawing.Point(228, 170);
            this.LblQuantityToAdd.Name = "LblQuantityToAdd";
            this.LblQuantityToAdd.Size = new System.Drawing.Size(78, 13);
            this.LblQuantityToAdd.TabIndex = 4;
            this.LblQuantityToAdd.Text = "QuantityToAdd";
            // 
            // TxtQuantityToAdd
            // 
            this.TxtQuantityToAdd.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtQuantityToAdd.Enabled = false;
            this.TxtQuantityToAdd.Location = new System.Drawing.Point(379, 167);
            this.TxtQuantityToAdd.MaxLength = 255;
            this.TxtQuantityToAdd.Name = "TxtQuantityToAdd";
            this.TxtQuantityToAdd.Size = new System.Drawing.Size(95, 20);
            this.TxtQuantityToAdd.TabIndex = 1;
            this.TxtQuantityToAdd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.TxtQuantityToAdd.TextChanged += new System.EventHandler(this.TxtQuantityToAdd_TextChanged);
            this.TxtQuantityToAdd.Enter += new System.EventHandler(this.TxtQuantityToAdd_Enter);
            this.TxtQuantityToAdd.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TxtNumeric_KeyPress);
            this.TxtQuantityToAdd.MouseUp += new System.Windows.Forms.MouseEventHandler(this.TxtQuantityToAdd_MouseUp);
            // 
            // LblQuantityInStock
            // 
            this.LblQuantityInStock.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.LblQuantityInStock.AutoSize = true;
            this.LblQuantityInStock.Location = new System.Drawing.Point(228, 147);
            this.LblQuantityInStock.Name = "LblQuantityInStock";
            this.LblQuantityInStock.Size = new System.Drawing.Size(83, 13);
            this.LblQuantityInStock.TabIndex = 5;
            this.LblQuantityInStock.Text = "QuantityInStock";
            // 
            // LblQuantityTotalInStockNbr
            // 
            this.LblQuantityTotalInStockNbr.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.LblQuantityTotalInStockNbr.Location = new System.Drawing.Point(382, 218);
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
            this.LblQuantityTotalInStock.Location = new System.Drawing.Point(228, 218);
            this.LblQuantityTotalInStock.Name = "LblQuantityTotalInStock";
            this.LblQuantityTotalInStock.Size = new System.Drawing.Size(70, 13);
            this.LblQuantityTotalInStock.TabIndex = 11;
            this.LblQuantityTotalInStock.Text = "QuantityTotal";
            // 
            // LblQuantityInStockNbr
            // 
            this.LblQuantityInStockNbr.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.LblQuantityInStockNbr.Location = new System.Drawing.Point(379, 147);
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
            this.GpbLockers.Controls.Add(this.LblQuantityToAdd);
            this.GpbLockers.Controls.Add(this.LblQuantityTotalInStockNbr);
            this.GpbLockers.Controls.Add(this.TxtQuantityToAdd);
            this.GpbLockers.Location = new System.Drawing.Point(12, 111);
            this.GpbLockers.Name = "GpbLockers";
            this.GpbLockers.Size = new System.Drawing.Size(480, 245);
            this.GpbLockers.TabIndex = 13;
            this.GpbLockers.TabStop = false;
            this.GpbLockers.Text = "Lockers";
            // 
            // LblNewQuantityInLockerNbr
            // 
            this.LblNewQuantityInLockerNbr.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.LblNewQuantityInLockerNbr.Location = new System.Drawing.Point(379, 193);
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
            this.LblNewQuantityInLocker.Location = new System.Drawing.Point(228, 193);
            this.LblNewQuantityInLocker.Name = "LblNewQuantityInLocker";
            this.LblNewQuantityInLocker.Size = new System.Drawing.Size(93, 13);
            this.LblNewQuantityInLocker.TabIndex = 15;
            this.LblNewQuantityInLocker.Text = "Quantity in Locker";
            // 
            // LblLockerSelected
            // 
            this.LblLockerSelected.AutoSize = true;
            this.LblLockerSelected.Location = new System.Drawing.Point(101, 147);
            this.LblLockerSelected.Name = "LblLockerSelected";
            this.LblLockerSelected.Size = new System.Drawing.Size(10, 13);
            this.LblLockerSelected.TabIndex = 14;
            this.LblLockerSelected.Text = "-";
            this.LblLockerSelected.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // LblLocker
            // 
            this.LblLocker.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.LblLocker.AutoSize = true;
            this.LblLocker.Location = new System.Drawing.Point(6, 147);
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
            this.OlvConsumableLockerList.Size = new System.Drawing.Size(467, 120);
            this.OlvConsumableLockerList.TabIndex = 0;
            // 
            // BtnNewLocker
            // 
            this.BtnNewLocker.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnNewLocker.Location = new System.Drawing.Point(369, 363);
            this.BtnNewLocker.Name = "BtnNewLocker";
            this.BtnNewLocker.Size = new System.Drawing.Size(123, 23);
            this.BtnNewLocker.TabIndex = 14;
            this.BtnNewLocker.Text = "Add in New Locker";
            this.BtnNewLocker.UseVisualStyleBackColor = true;
            this.BtnNewLocker.Click += new System.EventHandler(this.BtnNewLocker_Click);
            // 
            // FormConsumableAddToStockComplexDetail
            // 
            this.AcceptButton = this.BtnOk;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.BtnCancel;
            this.ClientSize = new System.Drawing.Size(513, 441);
            this.Controls.Add(this.BtnNewLocker);
            this.Controls.Add(this.GpbLockers);
            this.Controls.Add(this.LblDescriptionConsumable);
            this.Controls.Add(this.LblDescription);
            this.Controls.Add(this.LblConsumableName);
            this.Controls.Add(this.TxtConsumableName);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(529, 480);
            this.Name = "FormConsumableAddToStockComplexDetail";
            this.Text = "FormConsumableAddToStockComplexDetail";
            this.Load += new System.EventHandler(this.FormConsumableDetail_Load);
            this.GpbLockers.ResumeLayout(false);
            this.GpbLockers.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
