namespace LorroTro
{
    partial class FormUserRoleDetail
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormUserRoleDetail));
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.TxtUserRoleName = new System.Windows.Forms.TextBox();
            this.LblDescription = new System.Windows.Forms.Label();
            this.TxtDescription = new System.Windows.Forms.TextBox();
            this.LblUserRoleName = new System.Windows.Forms.Label();
            this.LblUserRoleID = new System.Windows.Forms.Label();
            this.TxtUserRoleID = new System.Windows.Forms.TextBox();
            this.LblMessageUserSpecific = new System.Windows.Forms.Label();
            this.CbMessageUserSpecific = new System.Windows.Forms.CheckBox();
            this.GpbMessageSubscription = new System.Windows.Forms.GroupBox();
            this.CbMessageMIC = new System.Windows.Forms.CheckBox();
            this.CbMessageMIR = new System.Windows.Forms.CheckBox();
            this.CbMessageORR = new System.Windows.Forms.CheckBox();
            this.CbMessageMIF = new System.Windows.Forms.CheckBox();
            this.CbMessageMIS = new System.Windows.Forms.CheckBox();
            this.CbMessageRIR = new System.Windows.Forms.CheckBox();
            this.CbMessageORC = new System.Windows.Forms.CheckBox();
            this.CbMessageOIR = new System.Windows.Forms.CheckBox();
            this.CbMessageOI = new System.Windows.Forms.CheckBox();
            this.CbMessageOW = new System.Windows.Forms.CheckBox();
            this.GpbMessageSubscription.SuspendLayout();
            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(544, 395);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 12;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(12, 395);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 13;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // TxtUserRoleName
            // 
            this.TxtUserRoleName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtUserRoleName.Location = new System.Drawing.Point(178, 38);
            this.TxtUserRoleName.MaxLength = 50;
            this.TxtUserRoleName.Name = "TxtUserRoleName";
            this.TxtUserRoleName.Size = new System.Drawing.Size(441, 20);
            this.TxtUserRoleName.TabIndex = 3;
            this.TxtUserRoleName.TextChanged += new System.EventHandler(this.TxtUserRoleName_TextChanged);
            // 
            // LblDescription
            // 
            this.LblDescription.AutoSize = true;
            this.LblDescription.Location = new System.Drawing.Point(12, 67);
            this.LblDescription.Name = "LblDescription";
            this.LblDescription.Size = new System.Drawing.Size(63, 13);
            this.LblDescription.TabIndex = 4;
            this.LblDescription.Text = "Description:";
            // 
            // TxtDescription
            // 
            this.TxtDescription.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtDescription.Location = new System.Drawing.Point(178, 64);
            this.TxtDescription.MaxLength = 255;
            this.TxtDescription.Name = "TxtDescription";
            this.TxtDescription.Size = new System.Drawing.Size(441, 20);
            this.TxtDescription.TabIndex = 5;
            // 
            // LblUserRoleName
            // 
            this.LblUserRoleName.AutoSize = true;
            this.LblUserRoleName.Location = new System.Drawing.Point(12, 41);
            this.LblUserRoleName.Name = "LblUserRoleName";
            this.LblUserRoleName.Size = new System.Drawing.Size(82, 13);
            this.LblUserRoleName.TabIndex = 2;
            this.LblUserRoleName.Text = "UserRoleName:";
            // 
            // LblUserRoleID
            // 
            this.LblUserRoleID.AutoSize = true;
            this.LblUserRoleID.Location = new System.Drawing.Point(12, 15);
            this.LblUserRoleID.Name = "LblUserRoleID";
            this.LblUserRoleID.Size = new System.Drawing.Size(65, 13);
            this.LblUserRoleID.TabIndex = 0;
            this.LblUserRoleID.Text = "UserRoleID:";
            // 
            // TxtUserRoleID
            // 
            this.TxtUserRoleID.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtUserRoleID.Location = new System.Drawing.Point(178, 12);
            this.TxtUserRoleID.MaxLength = 50;
            this.TxtUserRoleID.Name = "TxtUserRoleID";
            this.TxtUserRoleID.ReadOnly = true;
            this.TxtUserRoleID.Size = new System.Drawing.Size(94, 20);
            this.TxtUserRoleID.TabIndex = 1;
            this.TxtUserRoleID.TextChanged += new System.EventHandler(this.TxtUserRoleName_TextChanged);
            // 
            // LblMessageUserSpecific
            // 
            this.LblMessageUserSpecific.AutoSize = true;
            this.LblMessageUserSpecific.Location = new System.Drawing.Point(12, 93);
            this.LblMessageUserSpecific.Name = "LblMessageUserSpecific";
            this.LblMessageUserSpecific.Size = new System.Drawing.Size(113, 13);
            this.LblMessageUserSpecific.TabIndex = 15;
            this.LblMessageUserSpecific.Text = "MessageUserSpecific:";
            this.LblMessageUserSpecific.Visible = false;
            // 
            // CbMessageUserSpecific
            // 
            this.CbMessageUserSpecific.AutoSize = true;
            this.CbMessageUserSpecific.Location = new System.Drawing.Point(178, 93);
            this.CbMessageUserSpecific.Name = "CbMessageUserSpecific";
            this.CbMessageUserSpecific.Size = new System.Drawing.Size(15, 14);
            this.CbMessageUserSpecific.TabIndex = 16;
            this.CbMessageUserSpecific.UseVisualStyleBackColor = true;
            this.CbMessageUserSpecific.Visible = false;
            // 
            // GpbMessageSubscription
            // 
            this.GpbMessageSubscription.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.GpbMessageSubscription.Controls.Add(this.CbMessageMIC);
            this.GpbMessageSubscription.Controls.Add(this.CbMessageMIR);
            this.GpbMessageSubscription.Controls.Add(this.CbMessageORR);
            this.GpbMessageSubscription.Controls.Add(this.CbMessageMIF);
            this.GpbMessageSubscription.Controls.Add(this.CbMessageMIS);
            this.GpbMessageSubscription.Controls.Add(this.CbMessageRIR);
            this.GpbMessageSubscription.Controls.Add(this.CbMessageORC);
            this.GpbMessageSubscription.Controls.Add(this.CbMessageOIR);
            this.GpbMessageSubscription.Controls.Add(this.CbMessageOI);
            this.GpbMessageSubscription.Controls.Add(this.CbMessageOW);
            this.GpbMessageSubscription.Location = new System.Drawing.Point(72, 129);
            this.GpbMessageSubscription.Name = "GpbMessageSubscription";
            this.GpbMessageSubscription.Size = new System.Drawing.Size(483, 251);
            this.GpbMessageSubscription.TabIndex = 17;
            this.GpbMessageSubscription.TabStop = false;
            this.GpbMessageSubscription.Text = "Abonnement aux messages";
            // 
            // CbMessageMIC
            // 
            this.CbMessageMIC.AutoSize = true;
            this.CbMessageMIC.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.CbMessageMIC.Location = new System.Drawing.Point(6, 226);
            this.CbMessageMIC.Name = "CbMessageMIC";
            this.CbMessageMIC.Size = new System.Drawing.Size(210, 17);
            this.CbMessageMIC.TabIndex = 9;
            this.CbMessageMIC.Text = "Message Fin Intervention Maintenance";
            this.CbMessageMIC.UseVisualStyleBackColor = true;
            // 
            // CbMessageMIR
            // 
            this.CbMessageMIR.AutoSize = true;
            this.CbMessageMIR.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.CbMessageMIR.Location = new System.Drawing.Point(6, 203);
            this.CbMessageMIR.Name = "CbMessageMIR";
            this.CbMessageMIR.Size = new System.Drawing.Size(232, 17);
            this.CbMessageMIR.TabIndex = 8;
            this.CbMessageMIR.Text = "Message Reprise Intervention Maintenance";
            this.CbMessageMIR.UseVisualStyleBackColor = true;
            // 
            // CbMessageORR
            // 
            this.CbMessageORR.AutoSize = true;
            this.CbMessageORR.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.CbMessageORR.Location = new System.Drawing.Point(6, 111);
            this.CbMessageORR.Name = "CbMessageORR";
            this.CbMessageORR.Size = new System.Drawing.Size(205, 17);
            this.CbMessageORR.TabIndex = 4;
            this.CbMessageORR.Text = "Message Rejet Demande Intervention";
            this.CbMessageORR.UseVisualStyleBackColor = true;
            // 
            // CbMessageMIF
            // 
            this.CbMessageMIF.AutoSize = true;
            this.CbMessageMIF.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.CbMessageMIF.Location = new System.Drawing.Point(6, 180);
            this.CbMessageMIF.Name = "CbMessageMIF";
            this.CbMessageMIF.Size = new System.Drawing.Size(255, 17);
            this.CbMessageMIF.TabIndex = 7;
            this.CbMessageMIF.Text = "Message Ajournement Intervention Maintenance";
            this.CbMessageMIF.UseVisualStyleBackColor = true;
            // 
            // CbMessageMIS
            // 
            this.CbMessageMIS.AutoSize = true;
            this.CbMessageMIS.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.CbMessageMIS.Location = new System.Drawing.Point(6, 157);
            this.CbMessageMIS.Name = "CbMessageMIS";
            this.CbMessageMIS.Size = new System.Drawing.Size(225, 17);
            this.CbMessageMIS.TabIndex = 6;
            this.CbMessageMIS.Text = "Message Début Intervention Maintenance";
            this.CbMessageMIS.UseVisualStyleBackColor = true;
            // 
            // CbMessageRIR
            // 
            this.CbMessageRIR.AutoSize = true;
            this.CbMessageRIR.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.CbMessageRIR.Location = new System.Drawing.Point(6, 134);
            this.CbMessageRIR.Name = "CbMessageRIR";
            this.CbMessageRIR.Size = new System.Drawing.Size(242, 17);
            this.CbMessageRIR.TabIndex = 5;
            this.CbMessageRIR.Text = "Message Demande Intervention Responsable";
            this.CbMessageRIR.UseVisualStyleBackColor = true;
            // 
            // CbMessageORC
            // 
            this.CbMessageORC.AutoSize = true;
            this.CbMessageORC.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.CbMessageORC.Location = new System.Drawing.Point(6, 88);
            this.CbMessageORC.Name = "CbMessageORC";
            this.CbMessageORC.Size = new System.Drawing.Size(238, 17);
            this.CbMessageORC.TabIndex = 3;
            this.CbMessageORC.Text = "Message Confirmation Demande Intervention";
            this.CbMessageORC.UseVisualStyleBackColor = true;
            // 
            // CbMessageOIR
            // 
            this.CbMessageOIR.AutoSize = true;
            this.CbMessageOIR.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.CbMessageOIR.Location = new System.Drawing.Point(6, 65);
            this.CbMessageOIR.Name = "CbMessageOIR";
            this.CbMessageOIR.Size = new System.Drawing.Size(227, 17);
            this.CbMessageOIR.TabIndex = 2;
            this.CbMessageOIR.Text = "Message Demande Intervention Opérateur";
            this.CbMessageOIR.UseVisualStyleBackColor = true;
            // 
            // CbMessageOI
            // 
            this.CbMessageOI.AutoSize = true;
            this.CbMessageOI.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.CbMessageOI.Location = new System.Drawing.Point(6, 42);
            this.CbMessageOI.Name = "CbMessageOI";
            this.CbMessageOI.Size = new System.Drawing.Size(178, 17);
            this.CbMessageOI.TabIndex = 1;
            this.CbMessageOI.Text = "Message Intervention Opérateur";
            this.CbMessageOI.UseVisualStyleBackColor = true;
            // 
            // CbMessageOW
            // 
            this.CbMessageOW.AutoSize = true;
            this.CbMessageOW.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.CbMessageOW.Location = new System.Drawing.Point(6, 19);
            this.CbMessageOW.Name = "CbMessageOW";
            this.CbMessageOW.Size = new System.Drawing.Size(156, 17);
            this.CbMessageOW.TabIndex = 0;
            this.CbMessageOW.Text = "Message Attente Opérateur";
            this.CbMessageOW.UseVisualStyleBackColor = true;
            // 
            // FormUserRoleDetail
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(631, 430);
            this.Controls.Add(this.GpbMessageSubscription);
            this.Controls.Add(this.CbMessageUserSpecific);
            this.Controls.Add(this.LblMessageUserSpecific);
            this.Controls.Add(this.LblUserRoleID);
            this.Controls.Add(this.TxtUserRoleID);
            this.Controls.Add(this.LblUserRoleName);
            this.Controls.Add(this.TxtUserRoleName);
            this.Controls.Add(this.LblDescription);
            this.Controls.Add(this.TxtDescription);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormUserRoleDetail";
            this.Text = "FormUserRoleDetail";
            this.Load += new System.EventHandler(this.FormUserRoleDetail_Load);
            this.GpbMessageSubscription.ResumeLayout(false);
            this.GpbMessageSubscription.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnOk;
        private System.Windows.Forms.TextBox TxtUserRoleName;
        private System.Windows.Forms.Label LblDescription;
        private System.Windows.Forms.TextBox TxtDescription;
        private System.Windows.Forms.Label LblUserRoleName;
        private System.Windows.Forms.Label LblUserRoleID;
        private System.Windows.Forms.TextBox TxtUserRoleID;
        private System.Windows.Forms.Label LblMessageUserSpecific;
        private System.Windows.Forms.CheckBox CbMessageUserSpecific;
        private System.Windows.Forms.GroupBox GpbMessageSubscription;
        private System.Windows.Forms.CheckBox CbMessageMIC;
        private System.Windows.Forms.CheckBox CbMessageMIR;
        private System.Windows.Forms.CheckBox CbMessageORR;
        private System.Windows.Forms.CheckBox CbMessageMIF;
        private System.Windows.Forms.CheckBox CbMessageMIS;
        private System.Windows.Forms.CheckBox CbMessageRIR;
        private System.Windows.Forms.CheckBox CbMessageORC;
        private System.Windows.Forms.CheckBox CbMessageOIR;
        private System.Windows.Forms.CheckBox CbMessageOI;
        private System.Windows.Forms.CheckBox CbMessageOW;
    }
}
