/*
 * A modal dialog that deletes notes through DBAcces.PurgeNotes. The constructor stores the
 * all-users flag and the user in fields, enables the three "without" filters only for admin
 * rights, and sets the title and a default cutoff. When Purge is clicked, the cutoff date, the
 * flag, the user and the three filter checkbox states are passed to PurgeNotes. The returned count
 * is shown, and the form closes with OK; every other way out closes it with Cancel.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using brideRia;
using System.Data.Entity;


namespace AlraLio
{
    /// <summary>
    /// Description résumée de FormPurge.
    /// </summary>
    public class FormPurge : System.Windows.Forms.Form
    {
        /// <summary>
        /// Set once in the constructor. When true, the purge covers every user's notes instead of
        /// only utilisateur's.
        /// </summary>
        bool tous;
        /// <summary>
        /// Decides which filters are enabled, supplies the name in the title, and is passed to
        /// PurgeNotes at click time.
        /// </summary>
        T_User utilisateur;

        private System.Windows.Forms.Button btnPurge;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.DateTimePicker dateLimite;
        private System.Windows.Forms.Label lbAvertissement;
        private CheckBox cbSansObj;
        private CheckBox cbSansCreat;
        private CheckBox cbSansDest;
        private CheckBox cbDate;

        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.Container components = null;

        /// <summary>
        /// all selects every user's notes; user supplies the rights check and the name shown in the
        /// title.
        /// </summary>
        public FormPurge(bool all, T_User user)
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
            // Called before the title lines below, so those lines are the last to set this.Text.
            Globals.SetContainerLanguage(this);

            tous = all;
            utilisateur = user;

            // Only rights level 3 may use the filters for notes with no object, creator or
            // recipient; for others these boxes stay disabled and unchecked.
            cbSansCreat.Enabled = utilisateur.Droit == Globals.DR_ADMIN;
            cbSansDest.Enabled = utilisateur.Droit == Globals.DR_ADMIN;
            cbSansObj.Enabled = utilisateur.Droit == Globals.DR_ADMIN;

            // The all-users title uses msg_21 alone; the single-user title fills msg_22 with the
            // user's name.
            if (all)
                this.Text = Globals.Lang.GetMsg("msg_21");            
            else
                this.Text = Globals.Lang.GetMsg("msg_22", utilisateur.Utilisateur);

            // Replaces the fixed designer date, so the default cutoff is always two years before
            // the moment the dialog opens.
            dateLimite.Value = DateTime.Now.AddYears(-2);
        }

        private void BtnPurge_Click(object sender, System.EventArgs e)
        {            
            // The date and checkbox states are read at click time, so the user's last choices are
            // used; a disabled box is still unchecked and passes false.
            int nb = DBAcces.PurgeNotes(dateLimite.Value, tous, utilisateur, cbSansObj.Checked,
                                cbSansCreat.Checked, cbSansDest.Checked);
            // Reports the count returned by PurgeNotes.
            MessageBox.Show(Globals.Lang.GetMsg("msg_19", nb.ToString()), Globals.Lang.GetMsg("msg_20"));            
            // The button's own DialogResult is Cancel, so setting OK here, after the purge, is
            // what lets the caller tell a finished purge from a cancel.
            DialogResult = DialogResult.OK;
            Close();
        }

        /// <summary>
        /// Pressing Escape reaches this same handler, because the form's CancelButton is this
        /// button.
        /// </summary>
        private void BtnCancel_Click(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }
        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            // When disposing is false, the components are left alone, but base.Dispose still runs
            // in both cases.
            if( disposing )
            {
                if(components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }

        #region Code généré par le Concepteur Windows Form
        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormPurge));
            this.btnPurge = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.dateLimite = new System.Windows.Forms.DateTimePicker();
            this.lbAvertissement = new System.Windows.Forms.Label();
            this.cbSansObj = new System.Windows.Forms.CheckBox();
            this.cbSansCreat = new System.Windows.Forms.CheckBox();
            this.cbSansDest = new System.Windows.Forms.CheckBox();
            this.cbDate = new System.Windows.Forms.CheckBox();
            this.SuspendLayout();
            // 
            // btnPurge
            // 
            this.btnPurge.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnPurge.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnPurge.Location = new System.Drawing.Point(149, 150);
            this.btnPurge.Name = "btnPurge";
            this.btnPurge.Size = new System.Drawing.Size(90, 32);
            this.btnPurge.TabIndex = 2;
            this.btnPurge.Text = "Purge";
            this.btnPurge.UseVisualStyleBackColor = true;
            this.btnPurge.Click += new System.EventHandler(this.BtnPurge_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(245, 150);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(90, 32);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "Annuler";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.BtnCancel_Click);
            // 
            // dateLimite
            // 
            this.dateLimite.Location = new System.Drawing.Point(139, 46);
            this.dateLimite.Name = "dateLimite";
            this.dateLimite.Size = new System.Drawing.Size(196, 20);
            this.dateLimite.TabIndex = 1;
            this.dateLimite.Value = new System.DateTime(2009, 12, 9, 0, 0, 0, 0);
            // 
            // lbAvertissement
            // 
            this.lbAvertissement.AutoSize = true;
            this.lbAvertissement.Location = new System.Drawing.Point(12, 9);
            this.lbAvertissement.Name = "lbAvertissement";
            this.lbAvertissement.Size = new System.Drawing.Size(120, 13);
            this.lbAvertissement.TabIndex = 28;
            this.lbAvertissement.Text = "Suppression des notes :";
            // 
            // cbSansObj
            // 
            this.cbSansObj.AutoSize = true;
            this.cbSansObj.Location = new System.Drawing.Point(12, 79);
            this.cbSansObj.Name = "cbSansObj";
            this.cbSansObj.Size = new System.Drawing.Size(113, 17);
            this.cbSansObj.TabIndex = 30;
            this.cbSansObj.Text = "sans objet attaché";
            this.cbSansObj.UseVisualStyleBackColor = true;
            // 
            // cbSansCreat
            // 
            this.cbSansCreat.AutoSize = true;
            this.cbSansCreat.Location = new System.Drawing.Point(12, 102);
            this.cbSansCreat.Name = "cbSansCreat";
            this.cbSansCreat.Size = new System.Drawing.Size(90, 17);
            this.cbSansCreat.TabIndex = 31;
            this.cbSansCreat.Text = "sans créateur";
            this.cbSansCreat.UseVisualStyleBackColor = true;
            // 
            // cbSansDest
            // 
            this.cbSansDest.AutoSize = true;
            this.cbSansDest.Location = new System.Drawing.Point(12, 125);
            this.cbSansDest.Name = "cbSansDest";
            this.cbSansDest.Size = new System.Drawing.Size(105, 17);
            this.cbSansDest.TabIndex = 32;
            this.cbSansDest.Text = "sans destinataire";
            this.cbSansDest.UseVisualStyleBackColor = true;
            // 
            // cbDate
            // 
            this.cbDate.AutoSize = true;
            this.cbDate.Location = new System.Drawing.Point(12, 46);
            this.cbDate.Name = "cbDate";
            this.cbDate.Size = new System.Drawing.Size(105, 17);
            this.cbDate.TabIndex = 33;
            this.cbDate.Text = "créées avant le :";
            this.cbDate.UseVisualStyleBackColor = true;
            // 
            // FormPurge
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(339, 187);
            this.ControlBox = false;
            this.Controls.Add(this.cbDate);
            this.Controls.Add(this.cbSansDest);
            this.Controls.Add(this.cbSansCreat);
            this.Controls.Add(this.cbSansObj);
            this.Controls.Add(this.lbAvertissement);
            this.Controls.Add(this.dateLimite);
            this.Controls.Add(this.btnPurge);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormPurge";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Purge";
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
    }
}
