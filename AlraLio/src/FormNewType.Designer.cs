namespace AlraLio {
    partial class FormNewType {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing) {
            if(disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormNewType));
            this.lbNomType = new System.Windows.Forms.Label();
            this.tbNomType = new System.Windows.Forms.TextBox();
            this.btnCreer = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // lbNomType
            // 
            this.lbNomType.AutoSize = true;
            this.lbNomType.Location = new System.Drawing.Point(3, 6);
            this.lbNomType.Name = "lbNomType";
            this.lbNomType.Size = new System.Drawing.Size(112, 13);
            this.lbNomType.TabIndex = 0;
            this.lbNomType.Text = "Nom du nouveau type";
            // 
            // tbNomType
            // 
            this.tbNomType.Location = new System.Drawing.Point(124, 3);
            this.tbNomType.Name = "tbNomType";
            this.tbNomType.Size = new System.Drawing.Size(163, 20);
            this.tbNomType.TabIndex = 3;
            // 
            // btnCreer
            // 
            this.btnCreer.Location = new System.Drawing.Point(124, 29);
            this.btnCreer.Name = "btnCreer";
            this.btnCreer.Size = new System.Drawing.Size(58, 23);
            this.btnCreer.TabIndex = 7;
            this.btnCreer.Text = "Créer";
            this.btnCreer.UseVisualStyleBackColor = true;
            this.btnCreer.Click += new System.EventHandler(this.BtnCreer_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(212, 29);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 8;
            this.btnCancel.Text = "Annuler";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.BtnCancel_Click);
            // 
            // FormNewType
            // 
            this.AcceptButton = this.btnCreer;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(292, 56);
            this.Controls.Add(this.btnCreer);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.tbNomType);
            this.Controls.Add(this.lbNomType);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormNewType";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Nouveau type";
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label lbNomType;
        private System.Windows.Forms.TextBox tbNomType;
        private System.Windows.Forms.Button btnCreer;
        private System.Windows.Forms.Button btnCancel;
    }
}
