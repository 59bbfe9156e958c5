using System.Windows.Forms;
namespace DncnetPlugin
{
    partial class FormImportAgienetFile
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormImportAgienetFile));
            this.btnClose = new System.Windows.Forms.Button();
            this.folderBrowserDlg = new System.Windows.Forms.FolderBrowserDialog();
            this.tbFiles = new System.Windows.Forms.TextBox();
            this.dgvFilesToChoose = new System.Windows.Forms.DataGridView();
            this.ShortName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.LongName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ofdFileToInsert = new System.Windows.Forms.OpenFileDialog();
            this.btnOk = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.dgvFilesToChoose)).BeginInit();
            this.SuspendLayout();
            // 
            // btnClose
            // 
            this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnClose.Location = new System.Drawing.Point(443, 429);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 1;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            // 
            // tbFiles
            // 
            this.tbFiles.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tbFiles.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.tbFiles.Location = new System.Drawing.Point(12, 141);
            this.tbFiles.Multiline = true;
            this.tbFiles.Name = "tbFiles";
            this.tbFiles.ReadOnly = true;
            this.tbFiles.Size = new System.Drawing.Size(506, 282);
            this.tbFiles.TabIndex = 2;
            // 
            // dgvFilesToChoose
            // 
            this.dgvFilesToChoose.AllowUserToAddRows = false;
            this.dgvFilesToChoose.AllowUserToDeleteRows = false;
            this.dgvFilesToChoose.AllowUserToResizeRows = false;
            this.dgvFilesToChoose.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgvFilesToChoose.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvFilesToChoose.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.ShortName,
            this.LongName});
            this.dgvFilesToChoose.Location = new System.Drawing.Point(12, 12);
            this.dgvFilesToChoose.MultiSelect = false;
            this.dgvFilesToChoose.Name = "dgvFilesToChoose";
            this.dgvFilesToChoose.ReadOnly = true;
            this.dgvFilesToChoose.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvFilesToChoose.Size = new System.Drawing.Size(506, 123);
            this.dgvFilesToChoose.TabIndex = 3;
            this.dgvFilesToChoose.CellMouseDoubleClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dgvFilesToChoose_CellMouseDoubleClick);
            this.dgvFilesToChoose.RowEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvFilesToChoose_RowEnter);
            // 
            // ShortName
            // 
            this.ShortName.DataPropertyName = "ShortName";
            this.ShortName.HeaderText = "ShortName";
            this.ShortName.Name = "ShortName";
            this.ShortName.ReadOnly = true;
            this.ShortName.Width = 150;
            // 
            // LongName
            // 
            this.LongName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.LongName.DataPropertyName = "LongName";
            this.LongName.HeaderText = "LongName";
            this.LongName.Name = "LongName";
            this.LongName.ReadOnly = true;
            // 
            // btnOk
            // 
            this.btnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnOk.Location = new System.Drawing.Point(12, 429);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new System.Drawing.Size(75, 23);
            this.btnOk.TabIndex = 4;
            this.btnOk.Text = "Ok";
            this.btnOk.UseVisualStyleBackColor = true;
            this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
            // 
            // FormImportAgienetFile
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnClose;
            this.ClientSize = new System.Drawing.Size(530, 464);
            this.Controls.Add(this.btnOk);
            this.Controls.Add(this.dgvFilesToChoose);
            this.Controls.Add(this.tbFiles);
            this.Controls.Add(this.btnClose);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(546, 421);
            this.Name = "FormImportAgienetFile";
            this.Text = "Import AgieNet File";
            this.Load += new System.EventHandler(this.FormImportAgienetFile_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dgvFilesToChoose)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

		}

        #endregion

        private System.Windows.Forms.Button btnClose;
        private FolderBrowserDialog folderBrowserDlg;
        private TextBox tbFiles;
        private DataGridView dgvFilesToChoose;
        private OpenFileDialog ofdFileToInsert;
        private Button btnOk;
        private DataGridViewTextBoxColumn ShortName;
        private DataGridViewTextBoxColumn LongName;
    }
}
