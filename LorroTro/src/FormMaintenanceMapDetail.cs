/*
 * A dialog that creates or edits a MaintenanceMap from a name and a description. The caller sets
 * ActMaintenanceMap to edit that map, or leaves it null to add a new one. BtnOk carries
 * DialogResult.OK, so the dialog closes after its click handler unless a failed save resets
 * DialogResult to None, which keeps the dialog open.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Linq;
using brideRia;

namespace LorroTro
{
    public class FormMaintenanceMapDetail : Form
    {
        private IContainer components;
        private Button BtnCancel;
        private Button BtnOk;
        private Label LblMaintenanceMapName;
        private TextBox TxtMaintenanceMapName;
        private Label LblDescription;
        private TextBox TxtDescription;

        public MaintenanceMap ActMaintenanceMap { get; set; }

        public FormMaintenanceMapDetail()
        {
            InitializeComponent();
            // Runs in the constructor, so the captions are set before the dialog is first shown.
            Translate();
        }

        private void FormMaintenanceMapDetail_Load(object sender, EventArgs e)
        {
            // Fields are filled only when the map already has a non-empty name.
            if ((ActMaintenanceMap != null) && (!string.IsNullOrEmpty(ActMaintenanceMap.MaintenanceMapName)))
            {
                TxtMaintenanceMapName.Text = ActMaintenanceMap.MaintenanceMapName;
                TxtDescription.Text = ActMaintenanceMap.Description;
            }
            // Puts the focus on the name box.
            this.TxtMaintenanceMapName.Select();
        }

        private void BtnOk_Click(object sender, EventArgs e)
		{
            if (ActMaintenanceMap != null)
                ObjectModify();
            else
                ObjectAdd();
        }

        private void TxtMaintenanceMapName_TextChanged(object sender, EventArgs e)
        {
            // Disables OK whenever the name box is empty. It runs only on a text change.
            this.BtnOk.Enabled = (!string.IsNullOrEmpty(this.TxtMaintenanceMapName.Text));
        }

        /// <summary>
        /// Builds a new map from the text boxes. Entities are reset only after a successful add; a
        /// failure keeps the dialog open.
        /// </summary>
        private void ObjectAdd()
        {
            MaintenanceMap aMaintenanceMap = new MaintenanceMap();
            aMaintenanceMap.MaintenanceMapName = this.TxtMaintenanceMapName.Text;
            aMaintenanceMap.Description = this.TxtDescription.Text;
            if (Globals.DbManager.AddObject(aMaintenanceMap))
                Globals.DbConnector.ResetEntities();
            else
                this.DialogResult = DialogResult.None;
        }

        private void ObjectModify()
        {
            // Loads the entity again from MmsEntities by ID, so the edit goes to the instance from
            // that context and not to the object the caller passed in.
            MaintenanceMap aMaintenanceMap = Globals.MmsConnector.MmsEntities.MaintenanceMap
                .Where((item) => (item.MaintenanceMapID == ActMaintenanceMap.MaintenanceMapID)).FirstOrDefault();
            aMaintenanceMap.MaintenanceMapName = this.TxtMaintenanceMapName.Text;
            aMaintenanceMap.Description = this.TxtDescription.Text;
            // On failure the dialog stays open so the user can retry or cancel.
            if (!Globals.DbManager.ModifyObject(aMaintenanceMap))
                this.DialogResult = DialogResult.None;
        }
        private void Translate()
        {
            this.Text = Globals.Lang.GetMsg("FormMaintenanceMapDetailTitle");
            this.LblMaintenanceMapName.Text = Globals.Lang.GetMsg("FormMaintenanceMapDetailMaintenanceMapName");
            this.LblDescription.Text = Globals.Lang.GetMsg("FormMaintenanceMapDetailDescription");
            this.BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            this.BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }

        protected override void Dispose(bool disposing)
        {
            if ((disposing) && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FormMaintenanceMapDetail));
            this.BtnCancel = new Button();
            this.BtnOk = new Button();
            this.LblMaintenanceMapName = new Label();
            this.TxtMaintenanceMapName = new TextBox();
            this.LblDescription = new Label();
            this.TxtDescription = new TextBox();
            base.SuspendLayout();
            this.BtnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.BtnCancel.DialogResult = DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(544, 296);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 14;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            this.BtnOk.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            this.BtnOk.DialogResult = DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(12, 296);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 15;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new EventHandler(this.BtnOk_Click);
            this.LblMaintenanceMapName.AutoSize = true;
            this.LblMaintenanceMapName.Location = new System.Drawing.Point(12, 15);
            this.LblMaintenanceMapName.Name = "LblMaintenanceMapName";
            this.LblMaintenanceMapName.Size = new System.Drawing.Size(121, 13);
            this.LblMaintenanceMapName.TabIndex = 0;
            this.LblMaintenanceMapName.Text = "MaintenanceMapName:";
            this.TxtMaintenanceMapName.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
            this.TxtMaintenanceMapName.Location = new System.Drawing.Point(144, 12);
            this.TxtMaintenanceMapName.MaxLength = 50;
            this.TxtMaintenanceMapName.Name = "TxtMaintenanceMapName";
            this.TxtMaintenanceMapName.Size = new System.Drawing.Size(475, 20);
            this.TxtMaintenanceMapName.TabIndex = 1;
            this.TxtMaintenanceMapName.TextChanged += new EventHandler(this.TxtMaintenanceMapName_TextChanged);
            this.LblDescription.AutoSize = true;
            this.LblDescription.Location = new System.Drawing.Point(12, 67);
            this.LblDescription.Name = "LblDescription";
            this.LblDescription.Size = new System.Drawing.Size(63, 13);
            this.LblDescription.TabIndex = 4;
            this.LblDescription.Text = "Description:";
            this.TxtDescription.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
            this.TxtDescription.Location = new System.Drawing.Point(144, 64);
            this.TxtDescription.MaxLength = 255;
            this.TxtDescription.Name = "TxtDescription";
            this.TxtDescription.Size = new System.Drawing.Size(475, 20);
            this.TxtDescription.TabIndex = 5;
            base.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
            base.AutoScaleMode = AutoScaleMode.Font;
            base.ClientSize = new System.Drawing.Size(631, 331);
            base.Controls.Add(this.LblDescription);
            base.Controls.Add(this.TxtDescription);
            base.Controls.Add(this.LblMaintenanceMapName);
            base.Controls.Add(this.TxtMaintenanceMapName);
            base.Controls.Add(this.BtnCancel);
            base.Controls.Add(this.BtnOk);
            base.Icon = ((System.Drawing.Icon)resources.GetObject("$this.Icon"));
            base.Name = "FormMaintenanceMapDetail";
            this.Text = "FormMaintenanceMapDetail";
            base.Load += new EventHandler(this.FormMaintenanceMapDetail_Load);
            base.ResumeLayout(false);
            base.PerformLayout();
        }
    }
}
