namespace GarbeNex
{
  partial class FormNbPceAvProd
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
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormNbPceAvProd));
      this.tbNbPceAvProd = new System.Windows.Forms.TextBox();
      this.btnOk = new System.Windows.Forms.Button();
      this.lbNbPceAvProd = new System.Windows.Forms.Label();
      this.btnCancel = new System.Windows.Forms.Button();
      this.lbNbPceApNlleSerie = new System.Windows.Forms.Label();
      this.tbNbPceApNlleSerie = new System.Windows.Forms.TextBox();
      this.SuspendLayout();
      // 
      // tbNbPceAvProd
      // 
      this.tbNbPceAvProd.Location = new System.Drawing.Point(260, 46);
      this.tbNbPceAvProd.MaxLength = 2;
      this.tbNbPceAvProd.Name = "tbNbPceAvProd";
      this.tbNbPceAvProd.Size = new System.Drawing.Size(75, 20);
      this.tbNbPceAvProd.TabIndex = 3;
      this.tbNbPceAvProd.KeyDown += new System.Windows.Forms.KeyEventHandler(this.tbNbPceAvProd_KeyDown);
      this.tbNbPceAvProd.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb_KeyPress);
      // 
      // btnOk
      // 
      this.btnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
      this.btnOk.Location = new System.Drawing.Point(260, 80);
      this.btnOk.Name = "btnOk";
      this.btnOk.Size = new System.Drawing.Size(75, 23);
      this.btnOk.TabIndex = 5;
      this.btnOk.Text = "Ok";
      this.btnOk.UseVisualStyleBackColor = true;
      this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
      // 
      // lbNbPceAvProd
      // 
      this.lbNbPceAvProd.AutoSize = true;
      this.lbNbPceAvProd.Location = new System.Drawing.Point(12, 49);
      this.lbNbPceAvProd.Name = "lbNbPceAvProd";
      this.lbNbPceAvProd.Size = new System.Drawing.Size(212, 13);
      this.lbNbPceAvProd.TabIndex = 2;
      this.lbNbPceAvProd.Text = "Nombre de pièces avant départ production:";
      // 
      // btnCancel
      // 
      this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
      this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
      this.btnCancel.Location = new System.Drawing.Point(12, 80);
      this.btnCancel.Name = "btnCancel";
      this.btnCancel.Size = new System.Drawing.Size(75, 23);
      this.btnCancel.TabIndex = 4;
      this.btnCancel.Text = "Annuler";
      this.btnCancel.UseVisualStyleBackColor = true;
      // 
      // lbNbPceApNlleSerie
      // 
      this.lbNbPceApNlleSerie.AutoSize = true;
      this.lbNbPceApNlleSerie.Location = new System.Drawing.Point(12, 15);
      this.lbNbPceApNlleSerie.Name = "lbNbPceApNlleSerie";
      this.lbNbPceApNlleSerie.Size = new System.Drawing.Size(193, 13);
      this.lbNbPceApNlleSerie.TabIndex = 0;
      this.lbNbPceApNlleSerie.Text = "Nombre de pièces après nouvelle série:";
      // 
      // tbNbPceApNlleSerie
      // 
      this.tbNbPceApNlleSerie.Location = new System.Drawing.Point(260, 12);
      this.tbNbPceApNlleSerie.MaxLength = 2;
      this.tbNbPceApNlleSerie.Name = "tbNbPceApNlleSerie";
      this.tbNbPceApNlleSerie.Size = new System.Drawing.Size(75, 20);
      this.tbNbPceApNlleSerie.TabIndex = 1;
      this.tbNbPceApNlleSerie.KeyDown += new System.Windows.Forms.KeyEventHandler(this.tbNbPceAvProd_KeyDown);
      this.tbNbPceApNlleSerie.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb_KeyPress);
      // 
      // FormNbPceAvProd
      // 
      this.AcceptButton = this.btnOk;
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.ClientSize = new System.Drawing.Size(337, 105);
      this.Controls.Add(this.tbNbPceApNlleSerie);
      this.Controls.Add(this.lbNbPceApNlleSerie);
      this.Controls.Add(this.btnCancel);
      this.Controls.Add(this.lbNbPceAvProd);
      this.Controls.Add(this.btnOk);
      this.Controls.Add(this.tbNbPceAvProd);
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
      this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
      this.MaximizeBox = false;
      this.MaximumSize = new System.Drawing.Size(353, 143);
      this.MinimizeBox = false;
      this.MinimumSize = new System.Drawing.Size(353, 143);
      this.Name = "FormNbPceAvProd";
      this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
      this.Text = "Paramètre machine";
      this.Load += new System.EventHandler(this.FormNbPceAvProd_Load);
      this.ResumeLayout(false);
      this.PerformLayout();
    }

    #endregion

    private System.Windows.Forms.TextBox tbNbPceAvProd;
    private System.Windows.Forms.Button btnOk;
    private System.Windows.Forms.Label lbNbPceAvProd;
    private System.Windows.Forms.Button btnCancel;
    private System.Windows.Forms.Label lbNbPceApNlleSerie;
    private System.Windows.Forms.TextBox tbNbPceApNlleSerie;
  }
}
