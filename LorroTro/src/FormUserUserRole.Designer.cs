using LorroTro.Properties;

namespace LorroTro
{
    partial class FormUserUserRole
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormUserUserRole));
            this.TxtUser = new System.Windows.Forms.TextBox();
            this.LblUser = new System.Windows.Forms.Label();
            this.CboUserRole = new System.Windows.Forms.ComboBox();
            this.CboTreeNodeItem = new System.Windows.Forms.ComboBox();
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
            this.LblTreeNodeItem = new System.Windows.Forms.Label();
            this.LblUserRole = new System.Windows.Forms.Label();
            this.CbEnvoiMail = new System.Windows.Forms.CheckBox();
            this.CbEnvoiSMS = new System.Windows.Forms.CheckBox();
            this.GpbMessageForm = new System.Windows.Forms.GroupBox();
            this.GpbMessageSubscription = new System.Windows.Forms.GroupBox();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.GpbMessageForm.SuspendLayout();
            this.GpbMessageSubscription.SuspendLayout();
            this.SuspendLayout();
            // 
            // TxtUser
            // 
            this.TxtUser.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtUser.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.TxtUser.Enabled = false;
            this.TxtUser.Location = new System.Drawing.Point(118, 6);
            this.TxtUser.Name = "TxtUser";
            this.TxtUser.Size = new System.Drawing.Size(394, 20);
            this.TxtUser.TabIndex = 1;
            // 
            // LblUser
            // 
            this.LblUser.Location = new System.Drawing.Point(12, 9);
            this.LblUser.Name = "LblUser";
            this.LblUser.Size = new System.Drawing.Size(100, 18);
            this.LblUser.TabIndex = 0;
            this.LblUser.Text = "Intervenant :";
            // 
            // CboUserRole
            // 
            this.CboUserRole.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.CboUserRole.FormattingEnabled = true;
            this.CboUserRole.Location = new System.Drawing.Point(118, 32);
            this.CboUserRole.Name = "CboUserRole";
            this.CboUserRole.Size = new System.Drawing.Size(394, 21);
            this.CboUserRole.TabIndex = 3;
            this.CboUserRole.SelectedIndexChanged += new System.EventHandler(this.CboRole_SelectedIndexChanged);
            // 
            // CboTreeNodeItem
            // 
            this.CboTreeNodeItem.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.CboTreeNodeItem.FormattingEnabled = true;
            this.CboTreeNodeItem.Location = new System.Drawing.Point(118, 59);
            this.CboTreeNodeItem.Name = "CboTreeNodeItem";
            this.CboTreeNodeItem.Size = new System.Drawing.Size(394, 21);
            this.CboTreeNodeItem.TabIndex = 5;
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
            // LblTreeNodeItem
            // 
            this.LblTreeNodeItem.AutoSize = true;
            this.LblTreeNodeItem.Location = new System.Drawing.Point(12, 62);
            this.LblTreeNodeItem.Name = "LblTreeNodeItem";
            this.LblTreeNodeItem.Size = new System.Drawing.Size(88, 13);
            this.LblTreeNodeItem.TabIndex = 4;
            this.LblTreeNodeItem.Text = "Centre de coûts :";
            // 
            // LblUserRole
            // 
            this.LblUserRole.AutoSize = true;
            this.LblUserRole.Location = new System.Drawing.Point(12, 35);
            this.LblUserRole.Name = "LblUserRole";
            this.LblUserRole.Size = new System.Drawing.Size(35, 13);
            this.LblUserRole.TabIndex = 2;
            this.LblUserRole.Text = "Rôle :";
            // 
            // CbEnvoiMail
            // 
            this.CbEnvoiMail.AutoSize = true;
            this.CbEnvoiMail.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.CbEnvoiMail.Location = new System.Drawing.Point(6, 42);
            this.CbEnvoiMail.Name = "CbEnvoiMail";
            this.CbEnvoiMail.Size = new System.Drawing.Size(75, 17);
            this.CbEnvoiMail.TabIndex = 1;
            this.CbEnvoiMail.Text = "Envoi Mail";
            this.CbEnvoiMail.UseVisualStyleBackColor = true;
            // 
            // CbEnvoiSMS
            // 
            this.CbEnvoiSMS.AutoSize = true;
            this.CbEnvoiSMS.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.CbEnvoiSMS.Location = new System.Drawing.Point(6, 19);
            this.CbEnvoiSMS.Name = "CbEnvoiSMS";
            this.CbEnvoiSMS.Size = new System.Drawing.Size(79, 17);
            this.CbEnvoiSMS.TabIndex = 0;
            this.CbEnvoiSMS.Text = "Envoi SMS";
            this.CbEnvoiSMS.UseVisualStyleBackColor = true;
            // 
            // GpbMessageForm
            // 
            this.GpbMessageForm.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.GpbMessageForm.Controls.Add(this.GpbMessageSubscription);
            this.GpbMessageForm.Controls.Add(this.CbEnvoiSMS);
            this.GpbMessageForm.Controls.Add(this.CbEnvoiMail);
            this.GpbMessageForm.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.GpbMessageForm.Location = new System.Drawing.Point(17, 95);
            this.GpbMessageForm.Name = "GpbMessageForm";
            this.GpbMessageForm.Size = new System.Drawing.Size(495, 322);
            this.GpbMessageForm.TabIndex = 6;
            this.GpbMessageForm.TabStop = false;
            this.GpbMessageForm.Text = "Forme des messages";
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
            this.GpbMessageSubscription.Enabled = false;
            this.GpbMessageSubscription.Location = new System.Drawing.Point(6, 65);
            this.GpbMessageSubscription.Name = "GpbMessageSubscription";
            this.GpbMessageSubscription.Size = new System.Drawing.Size(483, 251);
            this.GpbMessageSubscription.TabIndex = 2;
            this.GpbMessageSubscription.TabStop = false;
            this.GpbMessageSubscription.Text = "Abonnement aux messages";
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnOK.Image = global::LorroTro.Properties.Resources.button_ok;
            this.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopLeft;
            this.btnOK.Location = new System.Drawing.Point(12, 426);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 8;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.Image = global::LorroTro.Properties.Resources.button_cancel;
            this.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnCancel.Location = new System.Drawing.Point(437, 426);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 7;
            this.btnCancel.Text = "Annuler";
            this.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // FormUserUserRole
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(524, 461);
            this.Controls.Add(this.CboUserRole);
            this.Controls.Add(this.LblUserRole);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.GpbMessageForm);
            this.Controls.Add(this.TxtUser);
            this.Controls.Add(this.CboTreeNodeItem);
            this.Controls.Add(this.LblUser);
            this.Controls.Add(this.LblTreeNodeItem);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormUserUserRole";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Rôle utilisateur";
            this.Load += new System.EventHandler(this.FormUserUserRole_Load);
            this.GpbMessageForm.ResumeLayout(false);
            this.GpbMessageForm.PerformLayout();
            this.GpbMessageSubscription.ResumeLayout(false);
            this.GpbMessageSubscription.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
        private System.Windows.Forms.Label LblUser;
        private System.Windows.Forms.TextBox TxtUser;
        private System.Windows.Forms.CheckBox CbEnvoiMail;
        private System.Windows.Forms.CheckBox CbEnvoiSMS;
        private System.Windows.Forms.Label LblTreeNodeItem;
        private System.Windows.Forms.Label LblUserRole;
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
        private System.Windows.Forms.ComboBox CboUserRole;
        private System.Windows.Forms.ComboBox CboTreeNodeItem;
        private System.Windows.Forms.GroupBox GpbMessageForm;
        private System.Windows.Forms.GroupBox GpbMessageSubscription;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;
    }
}
