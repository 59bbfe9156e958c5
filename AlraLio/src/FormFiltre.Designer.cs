namespace AlraLio {
    partial class FormFiltre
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormFiltre));
            this.gbDestinataire = new System.Windows.Forms.GroupBox();
            this.cbTous = new System.Windows.Forms.CheckBox();
            this.cbUser = new System.Windows.Forms.CheckBox();
            this.gbImportance = new System.Windows.Forms.GroupBox();
            this.cbFaible = new System.Windows.Forms.CheckBox();
            this.cbMoyen = new System.Windows.Forms.CheckBox();
            this.cbEleve = new System.Windows.Forms.CheckBox();
            this.cbSousObjet = new System.Windows.Forms.CheckBox();
            this.btnFermer = new System.Windows.Forms.Button();
            this.cbToutesNotes = new System.Windows.Forms.CheckBox();
            this.cbSystem = new System.Windows.Forms.CheckBox();
            this.gbDestinataire.SuspendLayout();
            this.gbImportance.SuspendLayout();
            this.SuspendLayout();
            // 
            // gbDestinataire
            // 
            this.gbDestinataire.Controls.Add(this.cbTous);
            this.gbDestinataire.Controls.Add(this.cbUser);
            this.gbDestinataire.Location = new System.Drawing.Point(17, 17);
            this.gbDestinataire.Name = "gbDestinataire";
            this.gbDestinataire.Size = new System.Drawing.Size(175, 84);
            this.gbDestinataire.TabIndex = 0;
            this.gbDestinataire.TabStop = false;
            this.gbDestinataire.Text = "Destinataire";
            // 
            // cbTous
            // 
            this.cbTous.AutoSize = true;
            this.cbTous.Location = new System.Drawing.Point(6, 57);
            this.cbTous.Name = "cbTous";
            this.cbTous.Size = new System.Drawing.Size(142, 17);
            this.cbTous.TabIndex = 1;
            this.cbTous.Text = "Les notes pour le monde";
            this.cbTous.UseVisualStyleBackColor = true;
            // 
            // cbUser
            // 
            this.cbUser.AutoSize = true;
            this.cbUser.Location = new System.Drawing.Point(6, 28);
            this.cbUser.Name = "cbUser";
            this.cbUser.Size = new System.Drawing.Size(75, 17);
            this.cbUser.TabIndex = 0;
            this.cbUser.Text = "Mes notes";
            this.cbUser.UseVisualStyleBackColor = true;
            // 
            // gbImportance
            // 
            this.gbImportance.Controls.Add(this.cbFaible);
            this.gbImportance.Controls.Add(this.cbMoyen);
            this.gbImportance.Controls.Add(this.cbEleve);
            this.gbImportance.Location = new System.Drawing.Point(227, 17);
            this.gbImportance.Name = "gbImportance";
            this.gbImportance.Size = new System.Drawing.Size(107, 114);
            this.gbImportance.TabIndex = 1;
            this.gbImportance.TabStop = false;
            this.gbImportance.Text = "Importance";
            // 
            // cbFaible
            // 
            this.cbFaible.AutoSize = true;
            this.cbFaible.Location = new System.Drawing.Point(6, 84);
            this.cbFaible.Name = "cbFaible";
            this.cbFaible.Size = new System.Drawing.Size(54, 17);
            this.cbFaible.TabIndex = 2;
            this.cbFaible.Text = "Faible";
            this.cbFaible.UseVisualStyleBackColor = true;
            // 
            // cbMoyen
            // 
            this.cbMoyen.AutoSize = true;
            this.cbMoyen.Location = new System.Drawing.Point(6, 57);
            this.cbMoyen.Name = "cbMoyen";
            this.cbMoyen.Size = new System.Drawing.Size(58, 17);
            this.cbMoyen.TabIndex = 1;
            this.cbMoyen.Text = "Moyen";
            this.cbMoyen.UseVisualStyleBackColor = true;
            // 
            // cbEleve
            // 
            this.cbEleve.AutoSize = true;
            this.cbEleve.Location = new System.Drawing.Point(6, 28);
            this.cbEleve.Name = "cbEleve";
            this.cbEleve.Size = new System.Drawing.Size(53, 17);
            this.cbEleve.TabIndex = 0;
            this.cbEleve.Text = "Elevé";
            this.cbEleve.UseVisualStyleBackColor = true;
            // 
            // cbSousObjet
            // 
            this.cbSousObjet.AutoSize = true;
            this.cbSousObjet.Location = new System.Drawing.Point(23, 119);
            this.cbSousObjet.Name = "cbSousObjet";
            this.cbSousObjet.Size = new System.Drawing.Size(179, 17);
            this.cbSousObjet.TabIndex = 2;
            this.cbSousObjet.Text = "Inclure les notes des sous-objets";
            this.cbSousObjet.UseVisualStyleBackColor = true;
            // 
            // btnFermer
            // 
            this.btnFermer.Location = new System.Drawing.Point(155, 198);
            this.btnFermer.Name = "btnFermer";
            this.btnFermer.Size = new System.Drawing.Size(75, 23);
            this.btnFermer.TabIndex = 3;
            this.btnFermer.Text = "Fermer";
            this.btnFermer.UseVisualStyleBackColor = true;
            this.btnFermer.Click += new System.EventHandler(this.BtnFermer_Click);
            // 
            // cbToutesNotes
            // 
            this.cbToutesNotes.AutoSize = true;
            this.cbToutesNotes.Location = new System.Drawing.Point(23, 151);
            this.cbToutesNotes.Name = "cbToutesNotes";
            this.cbToutesNotes.Size = new System.Drawing.Size(139, 17);
            this.cbToutesNotes.TabIndex = 4;
            this.cbToutesNotes.Text = "Afficher toutes les notes";
            this.cbToutesNotes.UseVisualStyleBackColor = true;
            this.cbToutesNotes.CheckedChanged += new System.EventHandler(this.cbToutesNotes_CheckedChanged);
            // 
            // cbSystem
            // 
            this.cbSystem.AutoSize = true;
            this.cbSystem.Location = new System.Drawing.Point(233, 139);
            this.cbSystem.Name = "cbSystem";
            this.cbSystem.Size = new System.Drawing.Size(148, 17);
            this.cbSystem.TabIndex = 5;
            this.cbSystem.Text = "Afficher les notes sytèmes";
            this.cbSystem.UseVisualStyleBackColor = true;
            // 
            // FormFiltre
            // 
            this.AcceptButton = this.btnFermer;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(386, 229);
            this.Controls.Add(this.cbSystem);
            this.Controls.Add(this.cbToutesNotes);
            this.Controls.Add(this.btnFermer);
            this.Controls.Add(this.cbSousObjet);
            this.Controls.Add(this.gbImportance);
            this.Controls.Add(this.gbDestinataire);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormFiltre";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Filtre";
            this.Load += new System.EventHandler(this.FormFiltre_Load);
            this.gbDestinataire.ResumeLayout(false);
            this.gbDestinataire.PerformLayout();
            this.gbImportance.ResumeLayout(false);
            this.gbImportance.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.GroupBox gbDestinataire;
        private System.Windows.Forms.CheckBox cbTous;
        private System.Windows.Forms.CheckBox cbUser;
        private System.Windows.Forms.GroupBox gbImportance;
        private System.Windows.Forms.CheckBox cbFaible;
        private System.Windows.Forms.CheckBox cbMoyen;
        private System.Windows.Forms.CheckBox cbEleve;
        private System.Windows.Forms.CheckBox cbSousObjet;
        private System.Windows.Forms.Button btnFermer;
        private System.Windows.Forms.CheckBox cbToutesNotes;
        private System.Windows.Forms.CheckBox cbSystem;
    }
}
