using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GarbeNex
{
	public partial class FormTEMConfirm : Form
	{
		protected override void Dispose(bool disposing)
		{
			if (disposing && this.components != null)
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			ComponentResourceManager resources = new ComponentResourceManager(typeof(FormTEMConfirm));
			this.txtPassword = new TextBox();
			this.btnOk = new Button();
			this.btnCancel = new Button();
			this.cboUser = new ComboBox();
			this.lblUser = new Label();
			this.pictureBox1 = new PictureBox();
			this.panel1 = new Panel();
			this.txtUser = new TextBox();
			this.lblPassword = new Label();
			((ISupportInitialize)this.pictureBox1).BeginInit();
			this.panel1.SuspendLayout();
			base.SuspendLayout();
			this.txtPassword.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			this.txtPassword.Location = new Point(155, 65);
			this.txtPassword.Name = "txtPassword";
			this.txtPassword.Size = new Size(285, 20);
			this.txtPassword.TabIndex = 3;
			this.txtPassword.UseSystemPasswordChar = true;
			this.txtPassword.Visible = false;
			this.btnOk.Anchor = (AnchorStyles.Bottom | AnchorStyles.Left);
			this.btnOk.DialogResult = DialogResult.OK;
			this.btnOk.Location = new Point(12, 258);
			this.btnOk.Name = "btnOk";
			this.btnOk.Size = new Size(75, 23);
			this.btnOk.TabIndex = 5;
			this.btnOk.Text = "Ok";
			this.btnOk.UseVisualStyleBackColor = true;
			this.btnOk.Click += new EventHandler(this.btnOk_Click);
			this.btnCancel.Anchor = (AnchorStyles.Bottom | AnchorStyles.Right);
			this.btnCancel.DialogResult = DialogResult.Cancel;
			this.btnCancel.Location = new Point(365, 258);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new Size(75, 23);
			this.btnCancel.TabIndex = 6;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.UseVisualStyleBackColor = true;
			this.cboUser.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			this.cboUser.FormattingEnabled = true;
			this.cboUser.Location = new Point(155, 26);
			this.cboUser.Name = "cboUser";
			this.cboUser.Size = new Size(285, 21);
			this.cboUser.TabIndex = 3;
			this.cboUser.Visible = false;
			this.lblUser.AutoSize = true;
			this.lblUser.Location = new Point(12, 29);
			this.lblUser.Name = "lblUser";
			this.lblUser.Size = new Size(29, 13);
			this.lblUser.TabIndex = 0;
			this.lblUser.Text = "User";
			this.lblUser.Visible = false;
			this.pictureBox1.Location = new Point(43, 16);
			this.pictureBox1.Name = "pictureBox1";
			this.pictureBox1.Size = new Size(80, 80);
			this.pictureBox1.SizeMode = PictureBoxSizeMode.StretchImage;
			this.pictureBox1.TabIndex = 5;
			this.pictureBox1.TabStop = false;
			this.panel1.Controls.Add(this.pictureBox1);
			this.panel1.Location = new Point(140, 120);
			this.panel1.Name = "panel1";
			this.panel1.Size = new Size(168, 113);
			this.panel1.TabIndex = 4;
			this.txtUser.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			this.txtUser.Location = new Point(155, 26);
			this.txtUser.Name = "txtUser";
			this.txtUser.Size = new Size(285, 20);
			this.txtUser.TabIndex = 1;
			this.txtUser.Visible = false;
			this.lblPassword.AutoSize = true;
			this.lblPassword.Location = new Point(12, 68);
			this.lblPassword.Name = "lblPassword";
			this.lblPassword.Size = new Size(53, 13);
			this.lblPassword.TabIndex = 2;
			this.lblPassword.Text = "Password";
			this.lblPassword.Visible = false;
			base.AcceptButton = this.btnOk;
			base.AutoScaleDimensions = new SizeF(6f, 13f);
			base.AutoScaleMode = AutoScaleMode.Font;
			base.ClientSize = new Size(452, 293);
			base.Controls.Add(this.lblPassword);
			base.Controls.Add(this.txtUser);
			base.Controls.Add(this.panel1);
			base.Controls.Add(this.lblUser);
			base.Controls.Add(this.cboUser);
			base.Controls.Add(this.btnCancel);
			base.Controls.Add(this.btnOk);
			base.Controls.Add(this.txtPassword);
			base.FormBorderStyle = FormBorderStyle.FixedDialog;
			base.Icon = (Icon)resources.GetObject("$this.Icon");
			base.MaximizeBox = false;
			base.MaximumSize = new Size(468, 331);
			base.MinimizeBox = false;
			base.MinimumSize = new Size(468, 331);
			base.Name = "FormTEMConfirm";
			base.StartPosition = FormStartPosition.CenterScreen;
			this.Text = "TEMConfirm";
			base.Load += new EventHandler(this.FormTEMConfirm_Load);
			((ISupportInitialize)this.pictureBox1).EndInit();
			this.panel1.ResumeLayout(false);
			base.ResumeLayout(false);
			base.PerformLayout();
		}
	}
}
