namespace LorroTro
{
    public partial class FormConsumableAddToStockDetail : System.Windows.Forms.Form
    {
        //Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        //Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormConsumableAddToStockDetail));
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
            this.LblReferenceConsumable = new System.Windows.Forms.Label();
            this.LblReference = new System.Windows.Forms.Label();
            this.LblQuantityTotalInStock = new System.Windows.Forms.Label();
            this.LblQuantityInStockNbr = new System.Windows.Forms.Label();
            this.SuspendLayout();
            //
            //BtnCancel
            //
            this.BtnCancel.Anchor = (System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right);
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(287, 220);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 3;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            //
            //BtnOk
            //
            this.BtnOk.Anchor = (System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left);
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(12, 220);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 2;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            //
            //LblConsumableName
            //
            this.LblConsumableName.AutoSize = true;
            this.LblConsumableName.Location = new System.Drawing.Point(12, 15);
            this.LblConsumableName.Name = "LblConsumableName";
            this.LblConsumableName.Size = new System.Drawing.Size(77, 13);
            this.LblConsumableName.TabIndex = 0;
            this.LblConsumableName.Text = "Numéro Renvevik";
            //
            //TxtConsumableName
            //
            this.TxtConsumableName.Anchor = (System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right);
            this.TxtConsumableName.Location = new System.Drawing.Point(116, 12);
            this.TxtConsumableName.MaxLength = 50;
            this.TxtConsumableName.Name = "TxtConsumableName";
            this.TxtConsumableName.Size = new System.Drawing.Size(237, 20);
            this.TxtConsumableName.TabIndex = 0;
            this.TxtConsumableName.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TxtConsumableName_KeyDown);
            this.TxtConsumableName.Leave += new System.EventHandler(this.TxtConsumableName_Leave);
            //
            //LblQuantityToAdd
            //
            this.LblQuantityToAdd.AutoSize = true;
            this.LblQuantityToAdd.Location = new System.Drawing.Point(12, 145);
            this.LblQuantityToAdd.Name = "LblQuantityToAdd";
            this.LblQuantityToAdd.Size = new System.Drawing.Size(78, 13);
            this.LblQuantityToAdd.TabIndex = 4;
            this.LblQuantityToAdd.Text = "QuantityToAdd";
            //
            //TxtQuantityToAdd
            //
            this.TxtQuantityToAdd.Anchor = (System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right);
            this.TxtQuantityToAdd.Location = new System.Drawing.Point(116, 138);
            this.TxtQuantityToAdd.MaxLength = 255;
            this.TxtQuantityToAdd.Name = "TxtQuantityToAdd";
            this.TxtQuantityToAdd.Size = new System.Drawing.Size(237, 20);
            this.TxtQuantityToAdd.TabIndex = 1;
            this.TxtQuantityToAdd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.TxtQuantityToAdd.TextChanged += new System.EventHandler(this.TxtQuantityToAdd_TextChanged);
            this.TxtQuantityToAdd.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TxtNumeric_KeyPress);
            //
            //LblQuantityInStock
            //
            this.LblQuantityInStock.AutoSize = true;
            this.LblQuantityInStock.Location = new System.Drawing.Point(12, 119);
            this.LblQuantityInStock.Name = "LblQuantityInStock";
            this.LblQuantityInStock.Size = new System.Drawing.Size(83, 13);
            this.LblQuantityInStock.TabIndex = 5;
            this.LblQuantityInStock.Text = "QuantityInStock";
            //
            //LblQuantityTotalInStockNbr
            //
            this.LblQuantityTotalInStockNbr.Anchor = (System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right);
            this.LblQuantityTotalInStockNbr.AutoSize = true;
            this.LblQuantityTotalInStockNbr.Location = new System.Drawing.Point(340, 169);
            this.LblQuantityTotalInStockNbr.Name = "LblQuantityTotalInStockNbr";
            this.LblQuantityTotalInStockNbr.Size = new System.Drawing.Size(13, 13);
            this.LblQuantityTotalInStockNbr.TabIndex = 6;
            this.LblQuantityTotalInStockNbr.Text = "0";
            //
            //LblDescription
            //
            this.LblDescription.AutoSize = true;
            this.LblDescription.Location = new System.Drawing.Point(12, 45);
            this.LblDescription.Name = "LblDescription";
            this.LblDescription.Size = new System.Drawing.Size(60, 13);
            this.LblDescription.TabIndex = 7;
            this.LblDescription.Text = "Description";
            //
            //LblDescriptionConsumable
            //
            this.LblDescriptionConsumable.AutoSize = true;
            this.LblDescriptionConsumable.Location = new System.Drawing.Point(113, 45);
            this.LblDescriptionConsumable.Name = "LblDescriptionConsumable";
            this.LblDescriptionConsumable.Size = new System.Drawing.Size(10, 13);
            this.LblDescriptionConsumable.TabIndex = 8;
            this.LblDescriptionConsumable.Text = "-";
            //
            //LblReferenceConsumable
            //
            this.LblReferenceConsumable.AutoSize = true;
            this.LblReferenceConsumable.Location = new System.Drawing.Point(113, 72);
            this.LblReferenceConsumable.Name = "LblReferenceConsumable";
            this.LblReferenceConsumable.Size = new System.Drawing.Size(10, 13);
            this.LblReferenceConsumable.TabIndex = 9;
            this.LblReferenceConsumable.Text = "-";
            //
            //LblReference
            //
            this.LblReference.AutoSize = true;
            this.LblReference.Location = new System.Drawing.Point(12, 72);
            this.LblReference.Name = "LblReference";
            this.LblReference.Size = new System.Drawing.Size(57, 13);
            this.LblReference.TabIndex = 10;
            this.LblReference.Text = "Reference";
            //
            //LblQuantityTotalInStock
            //
            this.LblQuantityTotalInStock.AutoSize = true;
            this.LblQuantityTotalInStock.Location = new System.Drawing.Point(12, 169);
            this.LblQuantityTotalInStock.Name = "LblQuantityTotalInStock";
            this.LblQuantityTotalInStock.Size = new System.Drawing.Size(70, 13);
            this.LblQuantityTotalInStock.TabIndex = 11;
            this.LblQuantityTotalInStock.Text = "QuantityTotal";
            //
            //LblQuantityInStockNbr
            //
            this.LblQuantityInStockNbr.Anchor = (System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right);
            this.LblQuantityInStockNbr.AutoSize = true;
            this.LblQuantityInStockNbr.Location = new System.Drawing.Point(340, 119);
            this.LblQuantityInStockNbr.Name = "LblQuantityInStockNbr";
            this.LblQuantityInStockNbr.Size = new System.Drawing.Size(13, 13);
            this.LblQuantityInStockNbr.TabIndex = 12;
            this.LblQuantityInStockNbr.Text = "0";
            //
            //FormConsumableAddToStockDetail
            //
            this.AcceptButton = this.BtnOk;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.BtnCancel;
            this.ClientSize = new System.Drawing.Size(374, 255);
            this.Controls.Add(this.LblQuantityInStockNbr);
            this.Controls.Add(this.LblQuantityTotalInStock);
            this.Controls.Add(this.LblReference);
            this.Controls.Add(this.LblReferenceConsumable);
            this.Controls.Add(this.LblDescriptionConsumable);
            this.Controls.Add(this.LblDescription);
            this.Controls.Add(this.LblQuantityTotalInStockNbr);
            this.Controls.Add(this.LblQuantityInStock);
            this.Controls.Add(this.LblQuantityToAdd);
            this.Controls.Add(this.TxtQuantityToAdd);
            this.Controls.Add(this.LblConsumableName);
            this.Controls.Add(this.TxtConsumableName);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(390, 294);
            this.Name = "FormConsumableAddToStockDetail";
            this.Text = "FormConsumableAddToStockDetail";
            this.Load += new System.EventHandler(this.FormConsumableDetail_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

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
        private System.Windows.Forms.Label LblReferenceConsumable;
        private System.Windows.Forms.Label LblReference;
        private System.Windows.Forms.Label LblQuantityTotalInStock;
        private System.Windows.Forms.Label LblQuantityInStockNbr;
    }
}
