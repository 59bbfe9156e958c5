namespace syreTix
{
	partial class EditCtl
	{
		/// <summary>
		/// Variable nécessaire au concepteur.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Nettoyage des ressources utilisées.
		/// </summary>
		/// <param name="disposing">true si les ressources managées doivent être supprimées ; sinon, false.</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Code généré par le Concepteur de composants

		private void InitializeComponent()
		{
			this.panelTop = new System.Windows.Forms.Panel();
			this.lblTitleEditCtl = new System.Windows.Forms.Label();
			this.panelBottom = new System.Windows.Forms.Panel();
			this.btnResetAll = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnOK = new System.Windows.Forms.Button();
			this.panelLeft = new System.Windows.Forms.Panel();
			this.panelRight = new System.Windows.Forms.Panel();
			this.panelFill = new System.Windows.Forms.Panel();
			this.panelTop.SuspendLayout();
			this.panelBottom.SuspendLayout();
			this.SuspendLayout();
			// 
			// panelTop
			// 
			this.panelTop.Controls.Add(this.lblTitleEditCtl);
			this.panelTop.Dock = System.Windows.Forms.DockStyle.Top;
			this.panelTop.Location = new System.Drawing.Point(0, 0);
			this.panelTop.Name = "panelTop";
			this.panelTop.Size = new System.Drawing.Size(602, 22);
			this.panelTop.TabIndex = 0;
			// 
			// lblTitleEditCtl
			// 
			this.lblTitleEditCtl.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblTitleEditCtl.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblTitleEditCtl.Location = new System.Drawing.Point(0, 0);
			this.lblTitleEditCtl.Name = "lblTitleEditCtl";
			this.lblTitleEditCtl.Size = new System.Drawing.Size(602, 22);
			this.lblTitleEditCtl.TabIndex = 0;
			this.lblTitleEditCtl.Text = "lblTitleEditCtl";
			this.lblTitleEditCtl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// panelBottom
			// 
			this.panelBottom.Controls.Add(this.btnResetAll);
			this.panelBottom.Controls.Add(this.btnCancel);
			this.panelBottom.Controls.Add(this.btnOK);
			this.panelBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.panelBottom.Location = new System.Drawing.Point(0, 219);
			this.panelBottom.Name = "panelBottom";
			this.panelBottom.Size = new System.Drawing.Size(602, 33);
			this.panelBottom.TabIndex = 1;
			// 
			// btnResetAll
			// 
			this.btnResetAll.Dock = System.Windows.Forms.DockStyle.Fill;
			this.btnResetAll.Location = new System.Drawing.Point(122, 0);
			this.btnResetAll.Name = "btnResetAll";
			this.btnResetAll.Size = new System.Drawing.Size(358, 33);
			this.btnResetAll.TabIndex = 3;
			this.btnResetAll.Text = "btnResetAll";
			this.btnResetAll.UseVisualStyleBackColor = true;
			this.btnResetAll.Visible = false;
			this.btnResetAll.Click += new System.EventHandler(this.btnResetAll_Click);
			// 
			// btnCancel
			// 
			this.btnCancel.Dock = System.Windows.Forms.DockStyle.Right;
			this.btnCancel.Location = new System.Drawing.Point(480, 0);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(122, 33);
			this.btnCancel.TabIndex = 2;
			this.btnCancel.Text = "btnCancel";
			this.btnCancel.UseVisualStyleBackColor = true;
			this.btnCancel.Visible = true;
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// btnOK
			// 
			this.btnOK.Dock = System.Windows.Forms.DockStyle.Left;
			this.btnOK.Location = new System.Drawing.Point(0, 0);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(122, 33);
			this.btnOK.TabIndex = 1;
			this.btnOK.Text = "btnOK";
			this.btnOK.UseVisualStyleBackColor = true;
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// panelLeft
			// 
			this.panelLeft.Dock = System.Windows.Forms.DockStyle.Left;
			this.panelLeft.Location = new System.Drawing.Point(0, 22);
			this.panelLeft.Name = "panelLeft";
			this.panelLeft.Size = new System.Drawing.Size(16, 197);
			this.panelLeft.TabIndex = 1;
			// 
			// panelRight
			// 
			this.panelRight.Dock = System.Windows.Forms.DockStyle.Right;
			this.panelRight.Location = new System.Drawing.Point(586, 22);
			this.panelRight.Name = "panelRight";
			this.panelRight.Size = new System.Drawing.Size(16, 197);
			this.panelRight.TabIndex = 1;
			// 
			// panelFill
			// 
			this.panelFill.AutoScroll = true;
			this.panelFill.Dock = System.Windows.Forms.DockStyle.Fill;
			this.panelFill.Location = new System.Drawing.Point(16, 22);
			this.panelFill.Name = "panelFill";
			this.panelFill.Size = new System.Drawing.Size(570, 197);
			this.panelFill.TabIndex = 1;
			// 
			// EditCtl
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.panelFill);
			this.Controls.Add(this.panelRight);
			this.Controls.Add(this.panelLeft);
			this.Controls.Add(this.panelBottom);
			this.Controls.Add(this.panelTop);
			this.Name = "EditCtl";
			this.Size = new System.Drawing.Size(602, 252);
			this.panelTop.ResumeLayout(false);
			this.panelBottom.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		#endregion

		private System.Windows.Forms.Panel panelTop;
		private System.Windows.Forms.Panel panelBottom;
		private System.Windows.Forms.Panel panelLeft;
		private System.Windows.Forms.Panel panelRight;
		private System.Windows.Forms.Panel panelFill;
		private System.Windows.Forms.Label lblTitleEditCtl;
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnResetAll;
	}
}
