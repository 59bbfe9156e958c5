namespace AlraLio
{
    partial class AddNotePForm
    {
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // AddNotePForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(400, 300);
            this.Name = "AddNotePForm";
            this.Text = "AddNotePForm";
            this.ResumeLayout(false);
        }
    }
}
