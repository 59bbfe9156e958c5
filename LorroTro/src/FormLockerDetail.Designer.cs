using System.Windows.Forms;
namespace LorroTro
{
    partial class FormLockerDetail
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormLockerDetail));
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.LblLayer = new System.Windows.Forms.Label();
            this.TxtLayer = new System.Windows.Forms.TextBox();
            this.LblLockerName = new System.Windows.Forms.Label();
            this.TxtLockerName = new System.Windows.Forms.TextBox();
            this.LblStoreName = new System.Windows.Forms.Label();
            this.CmbStoreName = new System.Windows.Forms.ComboBox();
            this.LblWidth = new System.Windows.Forms.Label();
            this.LblDeep = new System.Windows.Forms.Label();
            this.TxtDeep = new System.Windows.Forms.TextBox();
            this.TxtWidth = new System.Windows.Forms.TextBox();

            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(319, 159);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 6;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(12, 159);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 5;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // LblLayer
            // 
            this.LblLayer.AutoSize = true;
            this.LblLayer.Location = new System.Drawing.Point(8, 68);
            this.LblLayer.Name = "LblLayer";
            this.LblLayer.Size = new System.Drawing.Size(36, 13);
            this.LblLayer.TabIndex = 8;
            this.LblLayer.Text = "Layer:";
            // 
            // TxtLayer
            // 
            this.TxtLayer.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtLayer.Location = new System.Drawing.Point(90, 65);
            this.TxtLayer.MaxLength = 255;
            this.TxtLayer.Name = "TxtLayer";
            this.TxtLayer.Size = new System.Drawing.Size(305, 20);
            this.TxtLayer.TabIndex = 2;
            this.TxtLayer.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TxtNumeric_KeyPress);
            // 
            // LblLockerName
            // 
            this.LblLockerName.AutoSize = true;
            this.LblLockerName.Location = new System.Drawing.Point(8, 15);
            this.LblLockerName.Name = "LblLockerName";
            this.LblLockerName.Size = new System.Drawing.Size(71, 13);
            this.LblLockerName.TabIndex = 0;
            this.LblLockerName.Text = "LockerName:";
            // 
            // TxtLockerName
            // 
            this.TxtLockerName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtLockerName.Location = new System.Drawing.Point(89, 12);
            this.TxtLockerName.MaxLength = 50;
            this.TxtLockerName.Name = "TxtLockerName";
            this.TxtLockerName.Size = new System.Drawing.Size(305, 20);
            this.TxtLockerName.TabIndex = 0;
            this.TxtLockerName.TextChanged += new System.EventHandler(this.TxtName_TextChanged);
            // 
            // LblStoreName
            // 
            this.LblStoreName.AutoSize = true;
            this.LblStoreName.Location = new System.Drawing.Point(8, 41);
            this.LblStoreName.Name = "LblStoreName";
            this.LblStoreName.Size = new System.Drawing.Size(63, 13);
            this.LblStoreName.TabIndex = 16;
            this.LblStoreName.Text = "StoreName:";
            // 
            // CmbStoreName
            // 
            this.CmbStoreName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.CmbStoreName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.CmbStoreName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.CmbStoreName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CmbStoreName.Enabled = false;
            this.CmbStoreName.FormattingEnabled = true;
            this.CmbStoreName.Location = new System.Drawing.Point(90, 38);
            this.CmbStoreName.Name = "CmbStoreName";
            this.CmbStoreName.Size = new System.Drawing.Size(304, 21);
            this.CmbStoreName.TabIndex = 1;
            // 
            // LblWidth
            // 
            this.LblWidth.AutoSize = true;
            this.LblWidth.Location = new System.Drawing.Point(8, 120);
            this.LblWidth.Name = "LblWidth";
            this.LblWidth.Size = new System.Drawing.Size(38, 13);
            this.LblWidth.TabIndex = 18;
            this.LblWidth.Text = "Width:";
            // 
            // LblDeep
            // 
            this.LblDeep.AutoSize = true;
            this.LblDeep.Location = new System.Drawing.Point(8, 94);
            this.LblDeep.Name = "LblDeep";
            this.LblDeep.Size = new System.Drawing.Size(36, 13);
            this.LblDeep.TabIndex = 19;
            this.LblDeep.Text = "Deep:";
            // 
            // TxtDeep
            // 
            this.TxtDeep.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtDeep.Location = new System.Drawing.Point(90, 91);
            this.TxtDeep.MaxLength = 50;
            this.TxtDeep.Name = "TxtDeep";
            this.TxtDeep.Size = new System.Drawing.Size(304, 20);
            this.TxtDeep.TabIndex = 3;
            this.TxtDeep.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TxtNumeric_KeyPress);
            // 
            // TxtWidth
            // 
            this.TxtWidth.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtWidth.Location = new System.Drawing.Point(90, 117);
            this.TxtWidth.MaxLength = 50;
            this.TxtWidth.Name = "TxtWidth";
            this.TxtWidth.Size = new System.Drawing.Size(305, 20);
            this.TxtWidth.TabIndex = 4;
            this.TxtWidth.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TxtNumeric_KeyPress);
            // 
            // FormLockerDetail
            // 
            this.AcceptButton = this.BtnOk;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.BtnCancel;
            this.ClientSize = new System.Drawing.Size(406, 194);
            this.Controls.Add(this.TxtWidth);
            this.Controls.Add(this.TxtDeep);
            this.Controls.Add(this.LblDeep);
            this.Controls.Add(this.LblWidth);
            this.Controls.Add(this.CmbStoreName);
            this.Controls.Add(this.LblStoreName);
            this.Controls.Add(this.LblLockerName);
            this.Controls.Add(this.TxtLockerName);
            this.Controls.Add(this.LblLayer);
            this.Controls.Add(this.TxtLayer);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(422, 233);
            this.Name = "FormLockerDetail";
            this.Text = "FormLockerDetail";
            this.Load += new System.EventHandler(this.FormLockerDetail_Load);
            this.ResumeLayout(false);
            this.PerformLayout();


        }
        #endregion

        private Button BtnCancel;
        private Button BtnOk;
        private Label LblLayer;
        private TextBox TxtLayer;
        private Label LblLockerName;
        private TextBox TxtLockerName;
        private Label LblStoreName;
        private ComboBox CmbStoreName;
        private Label LblWidth;
        private Label LblDeep;
        private TextBox TxtDeep;
        private TextBox TxtWidth;
    }
}
