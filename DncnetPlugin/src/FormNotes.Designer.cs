namespace DncnetPlugin
{
    partial class FormNotes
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormNotes));
            this.LblLabel1 = new System.Windows.Forms.Label();
            this.TxtValue1 = new System.Windows.Forms.TextBox();
            this.TxtValue2 = new System.Windows.Forms.TextBox();
            this.LblLabel2 = new System.Windows.Forms.Label();
            this.TxtValue3 = new System.Windows.Forms.TextBox();
            this.LblLabel3 = new System.Windows.Forms.Label();
            this.TxtValue4 = new System.Windows.Forms.TextBox();
            this.LblLabel4 = new System.Windows.Forms.Label();
            this.TxtValue5 = new System.Windows.Forms.TextBox();
            this.LblLabel5 = new System.Windows.Forms.Label();
            this.TxtValue6 = new System.Windows.Forms.TextBox();
            this.LblLabel6 = new System.Windows.Forms.Label();
            this.TxtValue7 = new System.Windows.Forms.TextBox();
            this.LblLabel7 = new System.Windows.Forms.Label();
            this.TxtValue8 = new System.Windows.Forms.TextBox();
            this.LblLabel8 = new System.Windows.Forms.Label();
            this.TxtValue9 = new System.Windows.Forms.TextBox();
            this.LblLabel9 = new System.Windows.Forms.Label();
            this.LblNotice = new System.Windows.Forms.Label();
            this.TxtNotice = new System.Windows.Forms.TextBox();
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnSave = new System.Windows.Forms.Button();
            this.BtnTls = new System.Windows.Forms.Button();
            this.BtnPrintPreview = new System.Windows.Forms.Button();
            this.BtnPrint = new System.Windows.Forms.Button();
            this.LblLabel12 = new System.Windows.Forms.Label();
            this.LblLabel11 = new System.Windows.Forms.Label();
            this.LblLabel10 = new System.Windows.Forms.Label();
            this.LblLabel15 = new System.Windows.Forms.Label();
            this.LblLabel14 = new System.Windows.Forms.Label();
            this.LblLabel13 = new System.Windows.Forms.Label();
            this.TxtCharacter8 = new System.Windows.Forms.TextBox();
            this.TxtCharacter9 = new System.Windows.Forms.TextBox();
            this.TxtCharacter12 = new System.Windows.Forms.TextBox();
            this.TxtCharacter11 = new System.Windows.Forms.TextBox();
            this.TxtCharacter10 = new System.Windows.Forms.TextBox();
            this.TxtCharacter15 = new System.Windows.Forms.TextBox();
            this.TxtCharacter14 = new System.Windows.Forms.TextBox();
            this.TxtCharacter13 = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
            // 
            // LblLabel1
            // 
            this.LblLabel1.AutoSize = true;
            this.LblLabel1.Location = new System.Drawing.Point(12, 9);
            this.LblLabel1.Name = "LblLabel1";
            this.LblLabel1.Size = new System.Drawing.Size(35, 13);
            this.LblLabel1.TabIndex = 0;
            this.LblLabel1.Text = "label1";
            // 
            // TxtValue1
            // 
            this.TxtValue1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtValue1.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TxtValue1.Location = new System.Drawing.Point(147, 6);
            this.TxtValue1.Name = "TxtValue1";
            this.TxtValue1.Size = new System.Drawing.Size(428, 20);
            this.TxtValue1.TabIndex = 1;
            this.TxtValue1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBow_KeyDown);
            // 
            // TxtValue2
            // 
            this.TxtValue2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtValue2.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TxtValue2.Location = new System.Drawing.Point(147, 32);
            this.TxtValue2.Name = "TxtValue2";
            this.TxtValue2.Size = new System.Drawing.Size(428, 20);
            this.TxtValue2.TabIndex = 3;
            this.TxtValue2.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBow_KeyDown);
            // 
            // LblLabel2
            // 
            this.LblLabel2.AutoSize = true;
            this.LblLabel2.Location = new System.Drawing.Point(12, 35);
            this.LblLabel2.Name = "LblLabel2";
            this.LblLabel2.Size = new System.Drawing.Size(35, 13);
            this.LblLabel2.TabIndex = 2;
            this.LblLabel2.Text = "label2";
            // 
            // TxtValue3
            // 
            this.TxtValue3.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtValue3.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TxtValue3.Location = new System.Drawing.Point(147, 58);
            this.TxtValue3.Name = "TxtValue3";
            this.TxtValue3.Size = new System.Drawing.Size(428, 20);
            this.TxtValue3.TabIndex = 5;
            this.TxtValue3.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBow_KeyDown);
            // 
            // LblLabel3
            // 
            this.LblLabel3.AutoSize = true;
            this.LblLabel3.Location = new System.Drawing.Point(12, 61);
            this.LblLabel3.Name = "LblLabel3";
            this.LblLabel3.Size = new System.Drawing.Size(35, 13);
            this.LblLabel3.TabIndex = 4;
            this.LblLabel3.Text = "label3";
            // 
            // TxtValue4
            // 
            this.TxtValue4.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtValue4.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TxtValue4.Location = new System.Drawing.Point(147, 84);
            this.TxtValue4.Name = "TxtValue4";
            this.TxtValue4.Size = new System.Drawing.Size(428, 20);
            this.TxtValue4.TabIndex = 7;
            this.TxtValue4.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBow_KeyDown);
            // 
            // LblLabel4
            // 
            this.LblLabel4.AutoSize = true;
            this.LblLabel4.Location = new System.Drawing.Point(12, 87);
            this.LblLabel4.Name = "LblLabel4";
            this.LblLabel4.Size = new System.Drawing.Size(35, 13);
            this.LblLabel4.TabIndex = 6;
            this.LblLabel4.Text = "label4";
            // 
            // TxtValue5
            // 
            this.TxtValue5.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtValue5.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TxtValue5.Location = new System.Drawing.Point(147, 110);
            this.TxtValue5.Name = "TxtValue5";
            this.TxtValue5.Size = new System.Drawing.Size(428, 20);
            this.TxtValue5.TabIndex = 9;
            this.TxtValue5.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBow_KeyDown);
            // 
            // LblLabel5
            // 
            this.LblLabel5.AutoSize = true;
            this.LblLabel5.Location = new System.Drawing.Point(12, 113);
            this.LblLabel5.Name = "LblLabel5";
            this.LblLabel5.Size = new System.Drawing.Size(35, 13);
            this.LblLabel5.TabIndex = 8;
            this.LblLabel5.Text = "label5";
            // 
            // TxtValue6
            // 
            this.TxtValue6.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtValue6.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TxtValue6.Location = new System.Drawing.Point(147, 136);
            this.TxtValue6.Name = "TxtValue6";
            this.TxtValue6.Size = new System.Drawing.Size(428, 20);
            this.TxtValue6.TabIndex = 11;
            this.TxtValue6.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBow_KeyDown);
            // 
            // LblLabel6
            // 
            this.LblLabel6.AutoSize = true;
            this.LblLabel6.Location = new System.Drawing.Point(12, 139);
            this.LblLabel6.Name = "LblLabel6";
            this.LblLabel6.Size = new System.Drawing.Size(35, 13);
            this.LblLabel6.TabIndex = 10;
            this.LblLabel6.Text = "label6";
            // 
            // TxtValue7
            // 
            this.TxtValue7.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtValue7.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TxtValue7.Location = new System.Drawing.Point(147, 162);
            this.TxtValue7.Name = "TxtValue7";
            this.TxtValue7.Size = new System.Drawing.Size(428, 20);
            this.TxtValue7.TabIndex = 13;
            this.TxtValue7.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBow_KeyDown);
            // 
            // LblLabel7
            // 
            this.LblLabel7.AutoSize = true;
            this.LblLabel7.Location = new System.Drawing.Point(12, 165);
            this.LblLabel7.Name = "LblLabel7";
            this.LblLabel7.Size = new System.Drawing.Size(35, 13);
            this.LblLabel7.TabIndex = 12;
            this.LblLabel7.Text = "label7";
            // 
            // TxtValue8
            // 
            this.TxtValue8.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtValue8.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TxtValue8.Location = new System.Drawing.Point(147, 188);
            this.TxtValue8.Name = "TxtValue8";
            this.TxtValue8.Size = new System.Drawing.Size(428, 20);
            this.TxtValue8.TabIndex = 15;
            this.TxtValue8.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBow_KeyDown);
            // 
            // LblLabel8
            // 
            this.LblLabel8.AutoSize = true;
            this.LblLabel8.Location = new System.Drawing.Point(12, 191);
            this.LblLabel8.Name = "LblLabel8";
            this.LblLabel8.Size = new System.Drawing.Size(35, 13);
            this.LblLabel8.TabIndex = 14;
            this.LblLabel8.Text = "label8";
            // 
            // TxtValue9
            // 
            this.TxtValue9.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtValue9.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TxtValue9.Location = new System.Drawing.Point(147, 214);
            this.TxtValue9.Name = "TxtValue9";
            this.TxtValue9.Size = new System.Drawing.Size(428, 20);
            this.TxtValue9.TabIndex = 18;
            this.TxtValue9.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBow_KeyDown);
            // 
            // LblLabel9
            // 
            this.LblLabel9.AutoSize = true;
            this.LblLabel9.Location = new System.Drawing.Point(12, 217);
            this.LblLabel9.Name = "LblLabel9";
            this.LblLabel9.Size = new System.Drawing.Size(35, 13);
            this.LblLabel9.TabIndex = 17;
            this.LblLabel9.Text = "label9";
            // 
            // LblNotice
            // 
            this.LblNotice.AutoSize = true;
            this.LblNotice.Location = new System.Drawing.Point(12, 251);
            this.LblNotice.Name = "LblNotice";
            this.LblNotice.Size = new System.Drawing.Size(38, 13);
            this.LblNotice.TabIndex = 32;
            this.LblNotice.Text = "Notice";
            // 
            // TxtNotice
            // 
            this.TxtNotice.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtNotice.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TxtNotice.Location = new System.Drawing.Point(15, 267);
            this.TxtNotice.Multiline = true;
            this.TxtNotice.Name = "TxtNotice";
            this.TxtNotice.Size = new System.Drawing.Size(560, 235);
            this.TxtNotice.TabIndex = 33;
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.Location = new System.Drawing.Point(478, 517);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(97, 23);
            this.BtnCancel.TabIndex = 38;
            this.BtnCancel.Text = "Cancel";
            this.BtnCancel.UseVisualStyleBackColor = true;
            this.BtnCancel.Click += new System.EventHandler(this.BtnCancel_Click);
            // 
            // BtnSave
            // 
            this.BtnSave.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnSave.Location = new System.Drawing.Point(375, 517);
            this.BtnSave.Name = "BtnSave";
            this.BtnSave.Size = new System.Drawing.Size(97, 23);
            this.BtnSave.TabIndex = 37;
            this.BtnSave.Text = "Save";
            this.BtnSave.UseVisualStyleBackColor = true;
            this.BtnSave.Click += new System.EventHandler(this.BtnSave_Click);
            // 
            // BtnTls
            // 
            this.BtnTls.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnTls.Location = new System.Drawing.Point(221, 517);
            this.BtnTls.Name = "BtnTls";
            this.BtnTls.Size = new System.Drawing.Size(97, 23);
            this.BtnTls.TabIndex = 36;
            this.BtnTls.Text = "TLS";
            this.BtnTls.UseVisualStyleBackColor = true;
            this.BtnTls.Click += new System.EventHandler(this.BtnTls_Click);
            // 
            // BtnPrintPreview
            // 
            this.BtnPrintPreview.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnPrintPreview.Location = new System.Drawing.Point(118, 517);
            this.BtnPrintPreview.Name = "BtnPrintPreview";
            this.BtnPrintPreview.Size = new System.Drawing.Size(97, 23);
            this.BtnPrintPreview.TabIndex = 35;
            this.BtnPrintPreview.Text = "Print preview ...";
            this.BtnPrintPreview.UseVisualStyleBackColor = true;
            this.BtnPrintPreview.Click += new System.EventHandler(this.BtnPrintPreview_Click);
            // 
            // BtnPrint
            // 
            this.BtnPrint.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnPrint.Location = new System.Drawing.Point(15, 517);
            this.BtnPrint.Name = "BtnPrint";
            this.BtnPrint.Size = new System.Drawing.Size(97, 23);
            this.BtnPrint.TabIndex = 34;
            this.BtnPrint.Text = "Print";
            this.BtnPrint.UseVisualStyleBackColor = true;
            this.BtnPrint.Click += new System.EventHandler(this.BtnPrint_Click);
            // 
            // LblLabel12
            // 
            this.LblLabel12.AutoSize = true;
            this.LblLabel12.Location = new System.Drawing.Point(207, 217);
            this.LblLabel12.Name = "LblLabel12";
            this.LblLabel12.Size = new System.Drawing.Size(41, 13);
            this.LblLabel12.TabIndex = 24;
            this.LblLabel12.Text = "label12";
            // 
            // LblLabel11
            // 
            this.LblLabel11.AutoSize = true;
            this.LblLabel11.Location = new System.Drawing.Point(207, 191);
            this.LblLabel11.Name = "LblLabel11";
            this.LblLabel11.Size = new System.Drawing.Size(41, 13);
            this.LblLabel11.TabIndex = 22;
            this.LblLabel11.Text = "label11";
            // 
            // LblLabel10
            // 
            this.LblLabel10.AutoSize = true;
            this.LblLabel10.Location = new System.Drawing.Point(207, 165);
            this.LblLabel10.Name = "LblLabel10";
            this.LblLabel10.Size = new System.Drawing.Size(41, 13);
            this.LblLabel10.TabIndex = 20;
            this.LblLabel10.Text = "label10";
            // 
            // LblLabel15
            // 
            this.LblLabel15.AutoSize = true;
            this.LblLabel15.Location = new System.Drawing.Point(414, 217);
            this.LblLabel15.Name = "LblLabel15";
            this.LblLabel15.Size = new System.Drawing.Size(41, 13);
            this.LblLabel15.TabIndex = 30;
            this.LblLabel15.Text = "label15";
            // 
            // LblLabel14
            // 
            this.LblLabel14.AutoSize = true;
            this.LblLabel14.Location = new System.Drawing.Point(414, 191);
            this.LblLabel14.Name = "LblLabel14";
            this.LblLabel14.Size = new System.Drawing.Size(41, 13);
            this.LblLabel14.TabIndex = 28;
            this.LblLabel14.Text = "label14";
            // 
            // LblLabel13
            // 
            this.LblLabel13.AutoSize = true;
            this.LblLabel13.Location = new System.Drawing.Point(414, 165);
            this.LblLabel13.Name = "LblLabel13";
            this.LblLabel13.Size = new System.Drawing.Size(41, 13);
            this.LblLabel13.TabIndex = 26;
            this.LblLabel13.Text = "label13";
            // 
            // TxtCharacter8
            // 
            this.TxtCharacter8.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TxtCharacter8.Location = new System.Drawing.Point(147, 188);
            this.TxtCharacter8.MaxLength = 1;
            this.TxtCharacter8.Name = "TxtCharacter8";
            this.TxtCharacter8.Size = new System.Drawing.Size(31, 20);
            this.TxtCharacter8.TabIndex = 16;
            this.TxtCharacter8.TextChanged += new System.EventHandler(this.TxtCharacter_TextChanged);
            this.TxtCharacter8.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBow_KeyDown);
            // 
            // TxtCharacter9
            // 
            this.TxtCharacter9.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TxtCharacter9.Location = new System.Drawing.Point(147, 214);
            this.TxtCharacter9.MaxLength = 1;
            this.TxtCharacter9.Name = "TxtCharacter9";
            this.TxtCharacter9.Size = new System.Drawing.Size(31, 20);
            this.TxtCharacter9.TabIndex = 19;
            this.TxtCharacter9.TextChanged += new System.EventHandler(this.TxtCharacter_TextChanged);
            this.TxtCharacter9.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBow_KeyDown);
            // 
            // TxtCharacter12
            // 
            this.TxtCharacter12.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TxtCharacter12.Location = new System.Drawing.Point(347, 214);
            this.TxtCharacter12.MaxLength = 1;
            this.TxtCharacter12.Name = "TxtCharacter12";
            this.TxtCharacter12.Size = new System.Drawing.Size(31, 20);
            this.TxtCharacter12.TabIndex = 25;
            this.TxtCharacter12.TextChanged += new System.EventHandler(this.TxtCharacter_TextChanged);
            this.TxtCharacter12.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBow_KeyDown);
            // 
            // TxtCharacter11
            // 
            this.TxtCharacter11.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TxtCharacter11.Location = new System.Drawing.Point(347, 188);
            this.TxtCharacter11.MaxLength = 1;
            this.TxtCharacter11.Name = "TxtCharacter11";
            this.TxtCharacter11.Size = new System.Drawing.Size(31, 20);
            this.TxtCharacter11.TabIndex = 23;
            this.TxtCharacter11.TextChanged += new System.EventHandler(this.TxtCharacter_TextChanged);
            this.TxtCharacter11.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBow_KeyDown);
            // 
            // TxtCharacter10
            // 
            this.TxtCharacter10.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TxtCharacter10.Location = new System.Drawing.Point(347, 162);
            this.TxtCharacter10.MaxLength = 1;
            this.TxtCharacter10.Name = "TxtCharacter10";
            this.TxtCharacter10.Size = new System.Drawing.Size(31, 20);
            this.TxtCharacter10.TabIndex = 21;
            this.TxtCharacter10.TextChanged += new System.EventHandler(this.TxtCharacter_TextChanged);
            this.TxtCharacter10.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBow_KeyDown);
            // 
            // TxtCharacter15
            // 
            this.TxtCharacter15.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TxtCharacter15.Location = new System.Drawing.Point(544, 214);
            this.TxtCharacter15.MaxLength = 1;
            this.TxtCharacter15.Name = "TxtCharacter15";
            this.TxtCharacter15.Size = new System.Drawing.Size(31, 20);
            this.TxtCharacter15.TabIndex = 31;
            this.TxtCharacter15.TextChanged += new System.EventHandler(this.TxtCharacter_TextChanged);
            this.TxtCharacter15.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBow_KeyDown);
            // 
            // TxtCharacter14
            // 
            this.TxtCharacter14.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TxtCharacter14.Location = new System.Drawing.Point(544, 188);
            this.TxtCharacter14.MaxLength = 1;
            this.TxtCharacter14.Name = "TxtCharacter14";
            this.TxtCharacter14.Size = new System.Drawing.Size(31, 20);
            this.TxtCharacter14.TabIndex = 29;
            this.TxtCharacter14.TextChanged += new System.EventHandler(this.TxtCharacter_TextChanged);
            this.TxtCharacter14.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBow_KeyDown);
            // 
            // TxtCharacter13
            // 
            this.TxtCharacter13.Font = new System.Drawing.Font("Courier New", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TxtCharacter13.Location = new System.Drawing.Point(544, 162);
            this.TxtCharacter13.MaxLength = 1;
            this.TxtCharacter13.Name = "TxtCharacter13";
            this.TxtCharacter13.Size = new System.Drawing.Size(31, 20);
            this.TxtCharacter13.TabIndex = 27;
            this.TxtCharacter13.TextChanged += new System.EventHandler(this.TxtCharacter_TextChanged);
            this.TxtCharacter13.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBow_KeyDown);
            // 
            // FormNotes
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(587, 552);
            this.Controls.Add(this.TxtCharacter15);
            this.Controls.Add(this.TxtCharacter14);
            this.Controls.Add(this.TxtCharacter13);
            this.Controls.Add(this.TxtCharacter12);
            this.Controls.Add(this.TxtCharacter11);
            this.Controls.Add(this.TxtCharacter10);
            this.Controls.Add(this.TxtCharacter9);
            this.Controls.Add(this.TxtCharacter8);
            this.Controls.Add(this.LblLabel15);
            this.Controls.Add(this.LblLabel14);
            this.Controls.Add(this.LblLabel13);
            this.Controls.Add(this.LblLabel12);
            this.Controls.Add(this.LblLabel11);
            this.Controls.Add(this.LblLabel10);
            this.Controls.Add(this.BtnPrint);
            this.Controls.Add(this.BtnPrintPreview);
            this.Controls.Add(this.BtnTls);
            this.Controls.Add(this.BtnSave);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.TxtNotice);
            this.Controls.Add(this.LblNotice);
            this.Controls.Add(this.TxtValue9);
            this.Controls.Add(this.LblLabel9);
            this.Controls.Add(this.TxtValue8);
            this.Controls.Add(this.LblLabel8);
            this.Controls.Add(this.TxtValue7);
            this.Controls.Add(this.LblLabel7);
            this.Controls.Add(this.TxtValue6);
            this.Controls.Add(this.LblLabel6);
            this.Controls.Add(this.TxtValue5);
            this.Controls.Add(this.LblLabel5);
            this.Controls.Add(this.TxtValue4);
            this.Controls.Add(this.LblLabel4);
            this.Controls.Add(this.TxtValue3);
            this.Controls.Add(this.LblLabel3);
            this.Controls.Add(this.TxtValue2);
            this.Controls.Add(this.LblLabel2);
            this.Controls.Add(this.TxtValue1);
            this.Controls.Add(this.LblLabel1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(603, 590);
            this.Name = "FormNotes";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "FormNotes";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormNotes_FormClosing);
            this.Load += new System.EventHandler(this.FormNotes_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion

        private System.Windows.Forms.Label LblLabel1;
        private System.Windows.Forms.TextBox TxtValue1;
        private System.Windows.Forms.TextBox TxtValue2;
        private System.Windows.Forms.Label LblLabel2;
        private System.Windows.Forms.TextBox TxtValue3;
        private System.Windows.Forms.Label LblLabel3;
        private System.Windows.Forms.TextBox TxtValue4;
        private System.Windows.Forms.Label LblLabel4;
        private System.Windows.Forms.TextBox TxtValue5;
        private System.Windows.Forms.Label LblLabel5;
        private System.Windows.Forms.TextBox TxtValue6;
        private System.Windows.Forms.Label LblLabel6;
        private System.Windows.Forms.TextBox TxtValue7;
        private System.Windows.Forms.Label LblLabel7;
        private System.Windows.Forms.TextBox TxtValue8;
        private System.Windows.Forms.Label LblLabel8;
        private System.Windows.Forms.TextBox TxtValue9;
        private System.Windows.Forms.Label LblLabel9;
        private System.Windows.Forms.Label LblNotice;
        private System.Windows.Forms.TextBox TxtNotice;
        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnSave;
        private System.Windows.Forms.Button BtnTls;
        private System.Windows.Forms.Button BtnPrintPreview;
        private System.Windows.Forms.Button BtnPrint;
        private System.Windows.Forms.Label LblLabel12;
        private System.Windows.Forms.Label LblLabel11;
        private System.Windows.Forms.Label LblLabel10;
        private System.Windows.Forms.Label LblLabel15;
        private System.Windows.Forms.Label LblLabel14;
        private System.Windows.Forms.Label LblLabel13;
        private System.Windows.Forms.TextBox TxtCharacter8;
        private System.Windows.Forms.TextBox TxtCharacter9;
        private System.Windows.Forms.TextBox TxtCharacter12;
        private System.Windows.Forms.TextBox TxtCharacter11;
        private System.Windows.Forms.TextBox TxtCharacter10;
        private System.Windows.Forms.TextBox TxtCharacter15;
        private System.Windows.Forms.TextBox TxtCharacter14;
        private System.Windows.Forms.TextBox TxtCharacter13;
    }
}
