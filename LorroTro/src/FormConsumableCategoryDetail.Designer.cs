using System.Windows.Forms;
namespace LorroTro
{
    partial class FormConsumableCategoryDetail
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormConsumableCategoryDetail));
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.LblConsumableCategoryName = new System.Windows.Forms.Label();
            this.TxtConsumableCategoryName = new System.Windows.Forms.TextBox();
            this.LblDescription = new System.Windows.Forms.Label();
            this.TxtDescription = new System.Windows.Forms.TextBox();

            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(432, 103);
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
            this.BtnOk.Location = new System.Drawing.Point(12, 103);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 2;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // LblConsumableCategoryName
            // 
            this.LblConsumableCategoryName.AutoSize = true;
            this.LblConsumableCategoryName.Location = new System.Drawing.Point(12, 15);
            this.LblConsumableCategoryName.Name = "LblConsumableCategoryName";
            this.LblConsumableCategoryName.Size = new System.Drawing.Size(138, 13);
            this.LblConsumableCategoryName.TabIndex = 0;
            this.LblConsumableCategoryName.Text = "ConsumableCategoryName:";
            // 
            // TxtConsumableCategoryName
            // 
            this.TxtConsumableCategoryName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtConsumableCategoryName.Location = new System.Drawing.Point(156, 12);
            this.TxtConsumableCategoryName.MaxLength = 50;
            this.TxtConsumableCategoryName.Name = "TxtConsumableCategoryName";
            this.TxtConsumableCategoryName.Size = new System.Drawing.Size(351, 20);
            this.TxtConsumableCategoryName.TabIndex = 0;
            this.TxtConsumableCategoryName.TextChanged += new System.EventHandler(this.TxtConsumableCategoryName_TextChanged);
            // 
            // LblDescription
            // 
            this.LblDescription.AutoSize = true;
            this.LblDescription.Location = new System.Drawing.Point(12, 50);
            this.LblDescription.Name = "LblDescription";
            this.LblDescription.Size = new System.Drawing.Size(63, 13);
            this.LblDescription.TabIndex = 4;
            this.LblDescription.Text = "Description:";
            // 
            // TxtDescription
            // 
            this.TxtDescription.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtDescription.Location = new System.Drawing.Point(156, 47);
            this.TxtDescription.MaxLength = 255;
            this.TxtDescription.Name = "TxtDescription";
            this.TxtDescription.Size = new System.Drawing.Size(351, 20);
            this.TxtDescription.TabIndex = 1;
            // 
            // FormConsumableCategoryDetail
            // 
            this.AcceptButton = this.BtnOk;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.BtnCancel;
            this.ClientSize = new System.Drawing.Size(519, 138);
            this.Controls.Add(this.LblDescription);
            this.Controls.Add(this.TxtDescription);
            this.Controls.Add(this.LblConsumableCategoryName);
            this.Controls.Add(this.TxtConsumableCategoryName);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(535, 177);
            this.Name = "FormConsumableCategoryDetail";
            this.Text = "FormConsumableCategoryDetail";
            this.Load += new System.EventHandler(this.FormConsumableCategoryDetail_Load);
            this.ResumeLayout(false);
            this.PerformLayout();


        }
        #endregion

        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnOk;
        private System.Windows.Forms.Label LblConsumableCategoryName;
        private System.Windows.Forms.TextBox TxtConsumableCategoryName;
        private System.Windows.Forms.Label LblDescription;
        private System.Windows.Forms.TextBox TxtDescription;
    }
}
