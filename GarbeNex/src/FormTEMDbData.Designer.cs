using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GarbeNex
{
	public partial class FormTEMDbData : Form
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
			ComponentResourceManager resources = new ComponentResourceManager(typeof(FormTEMDbData));
			this.dgvLogs = new DataGridView();
			this.panel1 = new Panel();
			this.panel2 = new Panel();
			this.btnClose = new Button();
			((ISupportInitialize)this.dgvLogs).BeginInit();
			this.panel1.SuspendLayout();
			this.panel2.SuspendLayout();
			base.SuspendLayout();
			this.dgvLogs.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.dgvLogs.Dock = DockStyle.Fill;
			this.dgvLogs.Location = new Point(0, 0);
			this.dgvLogs.Name = "dgvLogs";
			this.dgvLogs.ReadOnly = true;
			this.dgvLogs.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
			this.dgvLogs.Size = new Size(956, 569);
			this.dgvLogs.TabIndex = 0;
			this.panel1.Controls.Add(this.dgvLogs);
			this.panel1.Dock = DockStyle.Fill;
			this.panel1.Location = new Point(0, 0);
			this.panel1.Name = "panel1";
			this.panel1.Size = new Size(956, 569);
			this.panel1.TabIndex = 1;
			this.panel2.Controls.Add(this.btnClose);
			this.panel2.Dock = DockStyle.Bottom;
			this.panel2.Location = new Point(0, 569);
			this.panel2.Name = "panel2";
			this.panel2.Size = new Size(956, 54);
			this.panel2.TabIndex = 2;
			this.btnClose.Anchor = (AnchorStyles.Bottom | AnchorStyles.Right);
			this.btnClose.Location = new Point(869, 19);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new Size(75, 23);
			this.btnClose.TabIndex = 2;
			this.btnClose.Text = "Fermer";
			this.btnClose.UseVisualStyleBackColor = true;
			this.btnClose.Click += new EventHandler(this.btnClose_Click);
			base.AutoScaleDimensions = new SizeF(6f, 13f);
			base.AutoScaleMode = AutoScaleMode.Font;
			base.ClientSize = new Size(956, 623);
			base.Controls.Add(this.panel1);
			base.Controls.Add(this.panel2);
			base.Icon = (Icon)resources.GetObject("$this.Icon");
			base.Name = "FormTEMDbData";
			base.ShowInTaskbar = false;
			this.Text = "Données enregistrées";
			base.WindowState = FormWindowState.Maximized;
			base.FormClosing += new FormClosingEventHandler(this.FormTEMDbData_FormClosing);
			((ISupportInitialize)this.dgvLogs).EndInit();
			this.panel1.ResumeLayout(false);
			this.panel2.ResumeLayout(false);
			base.ResumeLayout(false);
		}
	}
}
