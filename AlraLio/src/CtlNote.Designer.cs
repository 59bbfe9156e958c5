namespace AlraLio
{
    partial class CtlNote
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

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.GrbNote = new System.Windows.Forms.GroupBox();
            this.rtfNote = new System.Windows.Forms.RichTextBox();
            this.ctlNoteTemplate = new CtlNoteTemplate();
            this.btnDestinataire = new System.Windows.Forms.Button();
            this.lbTitre = new System.Windows.Forms.Label();
            this.tbTitre = new System.Windows.Forms.TextBox();
            this.lbType = new System.Windows.Forms.Label();
            this.comboType = new System.Windows.Forms.ComboBox();
            this.tbObjet = new System.Windows.Forms.TextBox();
            this.lbObjet = new System.Windows.Forms.Label();
            this.lbDestination = new System.Windows.Forms.Label();
            this.tbDestination = new System.Windows.Forms.TextBox();
            this.cbAll = new System.Windows.Forms.CheckBox();
            this.lbEnvoi = new System.Windows.Forms.Label();
            this.lbDestinataire = new System.Windows.Forms.Label();
            this.tbDateCreation = new System.Windows.Forms.TextBox();
            this.comboEnvoi = new System.Windows.Forms.ComboBox();
            this.lbDateCreation = new System.Windows.Forms.Label();
            this.tbCreateur = new System.Windows.Forms.TextBox();
            this.comboAlarme = new System.Windows.Forms.ComboBox();
            this.lbCreateur = new System.Windows.Forms.Label();
            this.lbAlarme = new System.Windows.Forms.Label();
            this.tbHeureAlarme = new System.Windows.Forms.TextBox();
            this.comboNiveau = new System.Windows.Forms.ComboBox();
            this.tbDateAlarme = new System.Windows.Forms.TextBox();
            this.lbNiveau = new System.Windows.Forms.Label();
            this.lbDateAlarme = new System.Windows.Forms.Label();
            this.dateAlarme = new System.Windows.Forms.DateTimePicker();
            this.tbAlarme = new System.Windows.Forms.TextBox();
            this.heureAlarme = new System.Windows.Forms.DateTimePicker();
            this.GrbNote.SuspendLayout();
            this.SuspendLayout();
            // 
            // GrbNote
            // 
            this.GrbNote.Controls.Add(this.rtfNote);
            this.GrbNote.Controls.Add(this.ctlNoteTemplate);
            this.GrbNote.Controls.Add(this.btnDestinataire);
            this.GrbNote.Controls.Add(this.lbTitre);
            this.GrbNote.Controls.Add(this.tbTitre);
            this.GrbNote.Controls.Add(this.lbType);
            this.GrbNote.Controls.Add(this.comboType);
            this.GrbNote.Controls.Add(this.tbObjet);
            this.GrbNote.Controls.Add(this.lbObjet);
            this.GrbNote.Controls.Add(this.lbDestination);
            this.GrbNote.Controls.Add(this.tbDestination);
            this.GrbNote.Controls.Add(this.cbAll);
            this.GrbNote.Controls.Add(this.lbEnvoi);
            this.GrbNote.Controls.Add(this.lbDestinataire);
            this.GrbNote.Controls.Add(this.tbDateCreation);
            this.GrbNote.Controls.Add(this.comboEnvoi);
            this.GrbNote.Controls.Add(this.lbDateCreation);
            this.GrbNote.Controls.Add(this.tbCreateur);
            this.GrbNote.Controls.Add(this.comboAlarme);
            this.GrbNote.Controls.Add(this.lbCreateur);
            this.GrbNote.Controls.Add(this.lbAlarme);
            this.GrbNote.Controls.Add(this.tbHeureAlarme);
            this.GrbNote.Controls.Add(this.comboNiveau);
            this.GrbNote.Controls.Add(this.tbDateAlarme);
            this.GrbNote.Controls.Add(this.lbNiveau);
            this.GrbNote.Controls.Add(this.lbDateAlarme);
            this.GrbNote.Controls.Add(this.dateAlarme);
            this.GrbNote.Controls.Add(this.tbAlarme);
            this.GrbNote.Controls.Add(this.heureAlarme);
            this.GrbNote.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GrbNote.Location = new System.Drawing.Point(0, 0);
            this.GrbNote.Name = "GrbNote";
            this.GrbNote.Size = new System.Drawing.Size(857, 491);
            this.GrbNote.TabIndex = 1002;
            this.GrbNote.TabStop = false;
            this.GrbNote.Text = "Note";
            // 
            // rtfNote
            // 
            this.rtfNote.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.rtfNote.BackColor = System.Drawing.SystemColors.Window;
            this.rtfNote.Location = new System.Drawing.Point(9, 38);
            this.rtfNote.MinimumSize = new System.Drawing.Size(300, 300);
            this.rtfNote.Name = "rtfNote";
            this.rtfNote.Size = new System.Drawing.Size(619, 447);
            this.rtfNote.TabIndex = 1;
            this.rtfNote.Text = "";
            // 
            // ctlNoteTemplate
            // 
            this.ctlNoteTemplate.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ctlNoteTemplate.Location = new System.Drawing.Point(9, 39);
            this.ctlNoteTemplate.Name = "ctlNoteTemplate";
            this.ctlNoteTemplate.Size = new System.Drawing.Size(619, 447);
            this.ctlNoteTemplate.TabIndex = 1001;
            this.ctlNoteTemplate.Visible = false;
            // 
            // btnDestinataire
            // 
            this.btnDestinataire.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnDestinataire.Location = new System.Drawing.Point(731, 215);
            this.btnDestinataire.Name = "btnDestinataire";
            this.btnDestinataire.Size = new System.Drawing.Size(118, 21);
            this.btnDestinataire.TabIndex = 1000;
            this.btnDestinataire.Text = "Destinataire";
            this.btnDestinataire.UseVisualStyleBackColor = true;
            this.btnDestinataire.Visible = false;
            this.btnDestinataire.Click += new System.EventHandler(this.btnDestinataire_Click);
            // 
            // lbTitre
            // 
            this.lbTitre.AutoSize = true;
            this.lbTitre.Location = new System.Drawing.Point(6, 16);
            this.lbTitre.Name = "lbTitre";
            this.lbTitre.Size = new System.Drawing.Size(28, 13);
            this.lbTitre.TabIndex = 4;
            this.lbTitre.Text = "Titre";
            // 
            // tbTitre
            // 
            this.tbTitre.Location = new System.Drawing.Point(40, 13);
            this.tbTitre.MaxLength = 50;
            this.tbTitre.Name = "tbTitre";
            this.tbTitre.Size = new System.Drawing.Size(310, 20);
            this.tbTitre.TabIndex = 0;
            // 
            // lbType
            // 
            this.lbType.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lbType.AutoSize = true;
            this.lbType.Location = new System.Drawing.Point(634, 41);
            this.lbType.Name = "lbType";
            this.lbType.Size = new System.Drawing.Size(31, 13);
            this.lbType.TabIndex = 46;
            this.lbType.Text = "Type";
            // 
            // comboType
            // 
            this.comboType.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.comboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboType.FormattingEnabled = true;
            this.comboType.Location = new System.Drawing.Point(731, 38);
            this.comboType.Name = "comboType";
            this.comboType.Size = new System.Drawing.Size(118, 21);
            this.comboType.TabIndex = 999;
            // 
            // tbObjet
            // 
            this.tbObjet.AcceptsTab = true;
            this.tbObjet.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.tbObjet.Location = new System.Drawing.Point(731, 65);
            this.tbObjet.Name = "tbObjet";
            this.tbObjet.ReadOnly = true;
            this.tbObjet.Size = new System.Drawing.Size(118, 20);
            this.tbObjet.TabIndex = 5;
            this.tbObjet.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // lbObjet
            // 
            this.lbObjet.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lbObjet.AutoSize = true;
            this.lbObjet.Location = new System.Drawing.Point(634, 68);
            this.lbObjet.Name = "lbObjet";
            this.lbObjet.Size = new System.Drawing.Size(45, 13);
            this.lbObjet.TabIndex = 43;
            this.lbObjet.Text = "Objet lié";
            // 
            // lbDestination
            // 
            this.lbDestination.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lbDestination.AutoSize = true;
            this.lbDestination.Location = new System.Drawing.Point(634, 324);
            this.lbDestination.Name = "lbDestination";
            this.lbDestination.Size = new System.Drawing.Size(60, 13);
            this.lbDestination.TabIndex = 42;
            this.lbDestination.Text = "Destination";
            this.lbDestination.Visible = false;
            // 
            // tbDestination
            // 
            this.tbDestination.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.tbDestination.Location = new System.Drawing.Point(728, 323);
            this.tbDestination.Name = "tbDestination";
            this.tbDestination.Size = new System.Drawing.Size(121, 20);
            this.tbDestination.TabIndex = 13;
            this.tbDestination.Visible = false;
            // 
            // cbAll
            // 
            this.cbAll.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cbAll.BackColor = System.Drawing.SystemColors.Control;
            this.cbAll.Location = new System.Drawing.Point(637, 13);
            this.cbAll.Name = "cbAll";
            this.cbAll.Size = new System.Drawing.Size(217, 17);
            this.cbAll.TabIndex = 2;
            this.cbAll.Text = "Permettre à tout le monde de voir la note";
            this.cbAll.UseVisualStyleBackColor = false;
            // 
            // lbEnvoi
            // 
            this.lbEnvoi.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lbEnvoi.AutoSize = true;
            this.lbEnvoi.Location = new System.Drawing.Point(634, 299);
            this.lbEnvoi.Name = "lbEnvoi";
            this.lbEnvoi.Size = new System.Drawing.Size(34, 13);
            this.lbEnvoi.TabIndex = 40;
            this.lbEnvoi.Text = "Envoi";
            this.lbEnvoi.Visible = false;
            // 
            // lbDestinataire
            // 
            this.lbDestinataire.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lbDestinataire.AutoSize = true;
            this.lbDestinataire.Location = new System.Drawing.Point(634, 218);
            this.lbDestinataire.Name = "lbDestinataire";
            this.lbDestinataire.Size = new System.Drawing.Size(63, 13);
            this.lbDestinataire.TabIndex = 16;
            this.lbDestinataire.Text = "Destinataire";
            this.lbDestinataire.Visible = false;
            // 
            // tbDateCreation
            // 
            this.tbDateCreation.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.tbDateCreation.Location = new System.Drawing.Point(731, 117);
            this.tbDateCreation.Name = "tbDateCreation";
            this.tbDateCreation.ReadOnly = true;
            this.tbDateCreation.Size = new System.Drawing.Size(118, 20);
            this.tbDateCreation.TabIndex = 8;
            this.tbDateCreation.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // comboEnvoi
            // 
            this.comboEnvoi.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.comboEnvoi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboEnvoi.FormattingEnabled = true;
            this.comboEnvoi.ItemHeight = 13;
            this.comboEnvoi.Location = new System.Drawing.Point(728, 296);
            this.comboEnvoi.Name = "comboEnvoi";
            this.comboEnvoi.Size = new System.Drawing.Size(121, 21);
            this.comboEnvoi.TabIndex = 999;
            this.comboEnvoi.Visible = false;
            // 
            // lbDateCreation
            // 
            this.lbDateCreation.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lbDateCreation.AutoSize = true;
            this.lbDateCreation.Location = new System.Drawing.Point(634, 120);
            this.lbDateCreation.Name = "lbDateCreation";
            this.lbDateCreation.Size = new System.Drawing.Size(86, 13);
            this.lbDateCreation.TabIndex = 18;
            this.lbDateCreation.Text = "Date de création";
            // 
            // tbCreateur
            // 
            this.tbCreateur.AcceptsTab = true;
            this.tbCreateur.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.tbCreateur.Location = new System.Drawing.Point(731, 91);
            this.tbCreateur.Name = "tbCreateur";
            this.tbCreateur.ReadOnly = true;
            this.tbCreateur.Size = new System.Drawing.Size(118, 20);
            this.tbCreateur.TabIndex = 6;
            this.tbCreateur.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // comboAlarme
            // 
            this.comboAlarme.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.comboAlarme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboAlarme.Location = new System.Drawing.Point(731, 188);
            this.comboAlarme.Name = "comboAlarme";
            this.comboAlarme.Size = new System.Drawing.Size(118, 21);
            this.comboAlarme.TabIndex = 999;
            // 
            // lbCreateur
            // 
            this.lbCreateur.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lbCreateur.AutoSize = true;
            this.lbCreateur.Location = new System.Drawing.Point(634, 94);
            this.lbCreateur.Name = "lbCreateur";
            this.lbCreateur.Size = new System.Drawing.Size(47, 13);
            this.lbCreateur.TabIndex = 36;
            this.lbCreateur.Text = "Createur";
            // 
            // lbAlarme
            // 
            this.lbAlarme.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lbAlarme.AutoSize = true;
            this.lbAlarme.Location = new System.Drawing.Point(632, 191);
            this.lbAlarme.Name = "lbAlarme";
            this.lbAlarme.Size = new System.Drawing.Size(73, 13);
            this.lbAlarme.TabIndex = 22;
            this.lbAlarme.Text = "Type d'alarme";
            // 
            // tbHeureAlarme
            // 
            this.tbHeureAlarme.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.tbHeureAlarme.Location = new System.Drawing.Point(776, 270);
            this.tbHeureAlarme.Name = "tbHeureAlarme";
            this.tbHeureAlarme.ReadOnly = true;
            this.tbHeureAlarme.Size = new System.Drawing.Size(55, 20);
            this.tbHeureAlarme.TabIndex = 11;
            this.tbHeureAlarme.Visible = false;
            // 
            // comboNiveau
            // 
            this.comboNiveau.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.comboNiveau.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboNiveau.FormattingEnabled = true;
            this.comboNiveau.ItemHeight = 13;
            this.comboNiveau.Location = new System.Drawing.Point(731, 242);
            this.comboNiveau.Name = "comboNiveau";
            this.comboNiveau.Size = new System.Drawing.Size(118, 21);
            this.comboNiveau.TabIndex = 999;
            // 
            // tbDateAlarme
            // 
            this.tbDateAlarme.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.tbDateAlarme.Location = new System.Drawing.Point(684, 270);
            this.tbDateAlarme.Name = "tbDateAlarme";
            this.tbDateAlarme.ReadOnly = true;
            this.tbDateAlarme.Size = new System.Drawing.Size(67, 20);
            this.tbDateAlarme.TabIndex = 10;
            this.tbDateAlarme.Visible = false;
            // 
            // lbNiveau
            // 
            this.lbNiveau.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lbNiveau.AutoSize = true;
            this.lbNiveau.Location = new System.Drawing.Point(634, 245);
            this.lbNiveau.Name = "lbNiveau";
            this.lbNiveau.Size = new System.Drawing.Size(83, 13);
            this.lbNiveau.TabIndex = 24;
            this.lbNiveau.Text = "Niveau d'alarme";
            // 
            // lbDateAlarme
            // 
            this.lbDateAlarme.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lbDateAlarme.AutoSize = true;
            this.lbDateAlarme.Location = new System.Drawing.Point(632, 273);
            this.lbDateAlarme.Name = "lbDateAlarme";
            this.lbDateAlarme.Size = new System.Drawing.Size(30, 13);
            this.lbDateAlarme.TabIndex = 25;
            this.lbDateAlarme.Text = "Date";
            this.lbDateAlarme.Visible = false;
            // 
            // dateAlarme
            // 
            this.dateAlarme.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.dateAlarme.CustomFormat = "";
            this.dateAlarme.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dateAlarme.Location = new System.Drawing.Point(684, 270);
            this.dateAlarme.Name = "dateAlarme";
            this.dateAlarme.Size = new System.Drawing.Size(92, 20);
            this.dateAlarme.TabIndex = 999;
            this.dateAlarme.Value = new System.DateTime(2009, 12, 9, 0, 0, 0, 0);
            this.dateAlarme.Visible = false;
            // 
            // tbAlarme
            // 
            this.tbAlarme.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.tbAlarme.Location = new System.Drawing.Point(731, 188);
            this.tbAlarme.Name = "tbAlarme";
            this.tbAlarme.ReadOnly = true;
            this.tbAlarme.Size = new System.Drawing.Size(118, 20);
            this.tbAlarme.TabIndex = 9;
            this.tbAlarme.Visible = false;
            // 
            // heureAlarme
            // 
            this.heureAlarme.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.heureAlarme.CustomFormat = "";
            this.heureAlarme.Format = System.Windows.Forms.DateTimePickerFormat.Time;
            this.heureAlarme.Location = new System.Drawing.Point(776, 270);
            this.heureAlarme.Name = "heureAlarme";
            this.heureAlarme.ShowUpDown = true;
            this.heureAlarme.Size = new System.Drawing.Size(74, 20);
            this.heureAlarme.TabIndex = 999;
            this.heureAlarme.Value = new System.DateTime(2016, 1, 25, 12, 34, 0, 0);
            this.heureAlarme.Visible = false;
            // 
            // CtlNote
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.Controls.Add(this.GrbNote);
            this.Name = "CtlNote";
            this.Size = new System.Drawing.Size(857, 491);
            this.Load += new System.EventHandler(this.CtlNote_Load);
            this.GrbNote.ResumeLayout(false);
            this.GrbNote.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox GrbNote;
        private System.Windows.Forms.Label lbTitre;
        private System.Windows.Forms.TextBox tbTitre;
        private System.Windows.Forms.Label lbType;
        private System.Windows.Forms.ComboBox comboType;
        private System.Windows.Forms.RichTextBox rtfNote;
        private System.Windows.Forms.TextBox tbObjet;
        private System.Windows.Forms.Label lbObjet;
        private System.Windows.Forms.Label lbDestination;
        private System.Windows.Forms.CheckBox cbAll;
        private System.Windows.Forms.Label lbEnvoi;
        private System.Windows.Forms.Label lbDestinataire;
        private System.Windows.Forms.TextBox tbDateCreation;
        private System.Windows.Forms.ComboBox comboEnvoi;
        private System.Windows.Forms.Label lbDateCreation;
        private System.Windows.Forms.TextBox tbCreateur;
        private System.Windows.Forms.ComboBox comboAlarme;
        private System.Windows.Forms.Label lbCreateur;
        private System.Windows.Forms.Label lbAlarme;
        private System.Windows.Forms.TextBox tbHeureAlarme;
        private System.Windows.Forms.ComboBox comboNiveau;
        private System.Windows.Forms.TextBox tbDateAlarme;
        private System.Windows.Forms.Label lbNiveau;
        private System.Windows.Forms.Label lbDateAlarme;
        private System.Windows.Forms.DateTimePicker dateAlarme;
        private System.Windows.Forms.TextBox tbAlarme;
        private System.Windows.Forms.DateTimePicker heureAlarme;
        private System.Windows.Forms.TextBox tbDestination;
        private System.Windows.Forms.Button btnDestinataire;
        private CtlNoteTemplate ctlNoteTemplate;
    }
}
