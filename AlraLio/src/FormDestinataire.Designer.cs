using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using BrightIdeasSoftware;

namespace AlraLio
{
    partial class FormDestinataire
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private IContainer components = null;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AlraLio.FormDestinataire));
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnOk = new System.Windows.Forms.Button();
            this.OlvDestinataire = new BrightIdeasSoftware.ObjectListView();
            this.olvColSelection = new BrightIdeasSoftware.OLVColumn();
            this.olvColName = new BrightIdeasSoftware.OLVColumn();
            this.olvColEquipe = new BrightIdeasSoftware.OLVColumn();
            this.olvColQuittance = new BrightIdeasSoftware.OLVColumn();
            this.olvColHorodateur = new BrightIdeasSoftware.OLVColumn();
            this.olvColCommentaire = new BrightIdeasSoftware.OLVColumn();
            ((System.ComponentModel.ISupportInitialize)(this.OlvDestinataire)).BeginInit();
            this.SuspendLayout();
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.CausesValidation = false;
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(760, 470);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(92, 30);
            this.btnCancel.TabIndex = 0;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnOk
            // 
            this.btnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOk.Location = new System.Drawing.Point(662, 470);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new System.Drawing.Size(92, 30);
            this.btnOk.TabIndex = 1;
            this.btnOk.Text = "Ok";
            this.btnOk.UseVisualStyleBackColor = true;
            // 
            // OlvDestinataire
            // 
            this.OlvDestinataire.AllColumns.Add(this.olvColSelection);
            this.OlvDestinataire.AllColumns.Add(this.olvColName);
            this.OlvDestinataire.AllColumns.Add(this.olvColEquipe);
            this.OlvDestinataire.AllColumns.Add(this.olvColQuittance);
            this.OlvDestinataire.AllColumns.Add(this.olvColHorodateur);
            this.OlvDestinataire.AllColumns.Add(this.olvColCommentaire);
            this.OlvDestinataire.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.OlvDestinataire.CellEditUseWholeCell = false;
            this.OlvDestinataire.CheckBoxes = true;
            this.OlvDestinataire.CheckedAspectName = "Selected";
            this.OlvDestinataire.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.olvColSelection,
            this.olvColName,
            this.olvColEquipe,
            this.olvColQuittance,
            this.olvColHorodateur,
            this.olvColCommentaire});
            this.OlvDestinataire.Cursor = System.Windows.Forms.Cursors.Default;
            this.OlvDestinataire.FullRowSelect = true;
            this.OlvDestinataire.GridLines = true;
            this.OlvDestinataire.Location = new System.Drawing.Point(12, 12);
            this.OlvDestinataire.MultiSelect = false;
            this.OlvDestinataire.Name = "OlvDestinataire";
            this.OlvDestinataire.SelectAllOnControlA = false;
            this.OlvDestinataire.SelectColumnsMenuStaysOpen = false;
            this.OlvDestinataire.SelectColumnsOnRightClick = false;
            this.OlvDestinataire.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.None;
            this.OlvDestinataire.ShowCommandMenuOnRightClick = true;
            this.OlvDestinataire.ShowGroups = false;
            this.OlvDestinataire.Size = new System.Drawing.Size(840, 452);
            this.OlvDestinataire.SortGroupItemsByPrimaryColumn = false;
            this.OlvDestinataire.TabIndex = 2;
            this.OlvDestinataire.UseCompatibleStateImageBehavior = false;
            this.OlvDestinataire.UseFilterIndicator = true;
            this.OlvDestinataire.UseFiltering = true;
            this.OlvDestinataire.View = System.Windows.Forms.View.Details;
            // 
            // olvColSelection
            // 
            this.olvColSelection.MinimumWidth = 50;
            this.olvColSelection.Text = "Sélection";
            this.olvColSelection.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.olvColSelection.Width = 50;
            // 
            // olvColName
            // 
            this.olvColName.AspectName = "Name";
            this.olvColName.IsEditable = false;
            this.olvColName.MinimumWidth = 75;
            this.olvColName.Text = "Nom";
            this.olvColName.Width = 150;
            // 
            // olvColEquipe
            // 
            this.olvColEquipe.AspectName = "Team";
            this.olvColEquipe.IsEditable = false;
            this.olvColEquipe.MinimumWidth = 50;
            this.olvColEquipe.Text = "Equipe";
            this.olvColEquipe.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // olvColQuittance
            // 
            this.olvColQuittance.AspectName = "AcknowledgeNotification";
            this.olvColQuittance.CheckBoxes = true;
            this.olvColQuittance.IsEditable = false;
            this.olvColQuittance.MinimumWidth = 50;
            this.olvColQuittance.Text = "Quittancé";
            this.olvColQuittance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // olvColHorodateur
            // 
            this.olvColHorodateur.AspectName = "Timestamp";
            this.olvColHorodateur.IsEditable = false;
            this.olvColHorodateur.MinimumWidth = 50;
            this.olvColHorodateur.Text = "Date et Heure";
            this.olvColHorodateur.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.olvColHorodateur.Width = 92;
            // 
            // olvColCommentaire
            // 
            this.olvColCommentaire.AspectName = "Comment";
            this.olvColCommentaire.FillsFreeSpace = true;
            this.olvColCommentaire.IsEditable = false;
            this.olvColCommentaire.MinimumWidth = 75;
            this.olvColCommentaire.Text = "Commentaire";
            this.olvColCommentaire.Width = 142;
            // 
            // FormDestinataire
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(864, 512);
            this.Controls.Add(this.OlvDestinataire);
            this.Controls.Add(this.btnOk);
            this.Controls.Add(this.btnCancel);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(525, 200);
            this.Name = "FormDestinataire";
            this.ShowInTaskbar = false;
            this.Text = "FormDestinataire";
            this.Load += new System.EventHandler(this.FormDestinataire_Load);
            ((System.ComponentModel.ISupportInitialize)(this.OlvDestinataire)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnOk;
        private BrightIdeasSoftware.ObjectListView OlvDestinataire;
        private BrightIdeasSoftware.OLVColumn olvColName;
        private BrightIdeasSoftware.OLVColumn olvColEquipe;
        private BrightIdeasSoftware.OLVColumn olvColQuittance;
        private BrightIdeasSoftware.OLVColumn olvColHorodateur;
        private BrightIdeasSoftware.OLVColumn olvColCommentaire;
        private BrightIdeasSoftware.OLVColumn olvColSelection;
    }
}
