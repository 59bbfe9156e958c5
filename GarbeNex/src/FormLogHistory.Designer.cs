namespace GarbeNex
{
  partial class FormLogHistory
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
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormLogHistory));
      this.dgvLogHistory = new System.Windows.Forms.DataGridView();
      this.btnClose = new System.Windows.Forms.Button();
      ((System.ComponentModel.ISupportInitialize)(this.dgvLogHistory)).BeginInit();
      this.SuspendLayout();
      // 
      // dgvLogHistory
      // 
      this.dgvLogHistory.AllowUserToAddRows = false;
      this.dgvLogHistory.AllowUserToDeleteRows = false;
      this.dgvLogHistory.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
      this.dgvLogHistory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      this.dgvLogHistory.Location = new System.Drawing.Point(12, 12);
      this.dgvLogHistory.Name = "dgvLogHistory";
      this.dgvLogHistory.ReadOnly = true;
      this.dgvLogHistory.Size = new System.Drawing.Size(721, 256);
      this.dgvLogHistory.TabIndex = 0;
      // 
      // btnClose
      // 
      this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
      this.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
      this.btnClose.Location = new System.Drawing.Point(658, 285);
      this.btnClose.Name = "btnClose";
      this.btnClose.Size = new System.Drawing.Size(75, 23);
      this.btnClose.TabIndex = 3;
      this.btnClose.Text = "Fermer";
      this.btnClose.UseVisualStyleBackColor = true;
      // 
      // FormLogHistory
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.ClientSize = new System.Drawing.Size(745, 320);
      this.Controls.Add(this.btnClose);
      this.Controls.Add(this.dgvLogHistory);
      this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
      this.Name = "FormLogHistory";
      this.Text = "FormLogHistory";
      this.Load += new System.EventHandler(this.FormLogHistory_Load);
      ((System.ComponentModel.ISupportInitialize)(this.dgvLogHistory)).EndInit();
      this.ResumeLayout(false);
    }

    #endregion

    private System.Windows.Forms.DataGridView dgvLogHistory;
    private System.Windows.Forms.Button btnClose;
  }
}
