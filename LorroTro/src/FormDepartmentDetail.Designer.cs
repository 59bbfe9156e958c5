namespace LorroTro
{
    using System;
    using System.Data.Common;
    using System.Data.Entity;
    using System.Drawing;
    using System.Windows.Forms;
    using LorroTro.Enumerations;
    using syreTix;
    using brideRia;

    public partial class FormDepartmentDetail
    {
        #region Windows Form Designer generated code

        /// <summary>
        ///   Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        ///   Clean up any resources being used.
        /// </summary>
        /// <param name="disposing"> true if managed resources should be disposed; otherwise, false. </param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormDepartmentDetail));
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.LblDescription = new System.Windows.Forms.Label();
            this.TxtDescription = new System.Windows.Forms.TextBox();
            this.LblDepartmentName = new System.Windows.Forms.Label();
            this.TxtDepartmentName = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(544, 63);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 14;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(12, 63);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 15;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // LblDescription
            // 
            this.LblDescription.AutoSize = true;
            this.LblDescription.Location = new System.Drawing.Point(12, 41);
            this.LblDescription.Name = "LblDescription";
            this.LblDescription.Size = new System.Drawing.Size(63, 13);
            this.LblDescription.TabIndex = 8;
            this.LblDescription.Text = "Description:";
            // 
            // TxtDescription
            // 
            this.TxtDescription.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtDescription.Location = new System.Drawing.Point(144, 38);
            this.TxtDescription.MaxLength = 255;
            this.TxtDescription.Name = "TxtDescription";
            this.TxtDescription.Size = new System.Drawing.Size(475, 20);
            this.TxtDescription.TabIndex = 9;
            // 
            // LblDepartmentName
            // 
            this.LblDepartmentName.AutoSize = true;
            this.LblDepartmentName.Location = new System.Drawing.Point(12, 15);
            this.LblDepartmentName.Name = "LblDepartmentName";
            this.LblDepartmentName.Size = new System.Drawing.Size(93, 13);
            this.LblDepartmentName.TabIndex = 0;
            this.LblDepartmentName.Text = "DepartmentName:";
            // 
            // TxtDepartmentName
            // 
            this.TxtDepartmentName.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtDepartmentName.Location = new System.Drawing.Point(144, 12);
            this.TxtDepartmentName.MaxLength = 50;
            this.TxtDepartmentName.Name = "TxtDepartmentName";
            this.TxtDepartmentName.Size = new System.Drawing.Size(475, 20);
            this.TxtDepartmentName.TabIndex = 1;
            this.TxtDepartmentName.TextChanged += new System.EventHandler(this.TxtName_TextChanged);
            // 
            // FormDepartmentDetail
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(631, 98);
            this.Controls.Add(this.LblDepartmentName);
            this.Controls.Add(this.TxtDepartmentName);
            this.Controls.Add(this.LblDescription);
            this.Controls.Add(this.TxtDescription);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormDepartmentDetail";
            this.Text = "FormDepartmentDetail";
            this.Load += new System.EventHandler(this.FormDepartmentDetail_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnOk;
        private System.Windows.Forms.Label LblDescription;
        private System.Windows.Forms.TextBox TxtDescription;
        private System.Windows.Forms.Label LblDepartmentName;
        private System.Windows.Forms.TextBox TxtDepartmentName;
    }

    public partial class FormWorkTaskDetail
    {
        #region Windows Form Designer generated code

        /// <summary>
        ///   Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        ///   Clean up any resources being used.
        /// </summary>
        /// <param name="disposing"> true if managed resources should be disposed; otherwise, false. </param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        ///   Required method for Designer support - do not modify the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormWorkTaskDetail));
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.TxtDescription = new System.Windows.Forms.TextBox();
            this.LblDescription = new System.Windows.Forms.Label();
            this.LblWorkTaskName = new System.Windows.Forms.Label();
            this.TxtWorkTaskName = new System.Windows.Forms.TextBox();
            this.ChbNeedExtern = new System.Windows.Forms.CheckBox();
            this.LblNeedExtern = new System.Windows.Forms.Label();
            this.TxtDuration = new System.Windows.Forms.TextBox();
            this.LblDuration = new System.Windows.Forms.Label();
            this.TxtTimeUsed = new System.Windows.Forms.TextBox();
            this.LblTimeUsed = new System.Windows.Forms.Label();
            this.CmbWorkTaskState = new System.Windows.Forms.ComboBox();
            this.LblWorkTaskState = new System.Windows.Forms.Label();
            this.TxtExecutionDate = new System.Windows.Forms.TextBox();
            this.LblExecutionDate = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(544, 232);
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
            this.BtnOk.Location = new System.Drawing.Point(12, 232);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 13;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // TxtDescription
            // 
            this.TxtDescription.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtDescription.Location = new System.Drawing.Point(144, 38);
            this.TxtDescription.MaxLength = 50;
            this.TxtDescription.Name = "TxtDescription";
            this.TxtDescription.Size = new System.Drawing.Size(475, 20);
            this.TxtDescription.TabIndex = 3;
            this.TxtDescription.TextChanged += new System.EventHandler(this.TxtName_TextChanged);
            // 
            // LblDescription
            // 
            this.LblDescription.AutoSize = true;
            this.LblDescription.Location = new System.Drawing.Point(12, 41);
            this.LblDescription.Name = "LblDescription";
            this.LblDescription.Size = new System.Drawing.Size(63, 13);
            this.LblDescription.TabIndex = 2;
            this.LblDescription.Text = "Description:";
            // 
            // LblWorkTaskName
            // 
            this.LblWorkTaskName.AutoSize = true;
            this.LblWorkTaskName.Location = new System.Drawing.Point(12, 15);
            this.LblWorkTaskName.Name = "LblWorkTaskName";
            this.LblWorkTaskName.Size = new System.Drawing.Size(38, 13);
            this.LblWorkTaskName.TabIndex = 0;
            this.LblWorkTaskName.Text = "Name:";
            // 
            // TxtWorkTaskName
            // 
            this.TxtWorkTaskName.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtWorkTaskName.Location = new System.Drawing.Point(144, 12);
            this.TxtWorkTaskName.MaxLength = 50;
            this.TxtWorkTaskName.Name = "TxtWorkTaskName";
            this.TxtWorkTaskName.Size = new System.Drawing.Size(475, 20);
            this.TxtWorkTaskName.TabIndex = 1;
            this.TxtWorkTaskName.TextChanged += new System.EventHandler(this.TxtName_TextChanged);
            // 
            // ChbNeedExtern
            // 
            this.ChbNeedExtern.AutoSize = true;
            this.ChbNeedExtern.Location = new System.Drawing.Point(144, 120);
            this.ChbNeedExtern.Name = "ChbNeedExtern";
            this.ChbNeedExtern.Size = new System.Drawing.Size(15, 14);
            this.ChbNeedExtern.TabIndex = 17;
            this.ChbNeedExtern.UseVisualStyleBackColor = true;
            // 
            // LblNeedExtern
            // 
            this.LblNeedExtern.AutoSize = true;
            this.LblNeedExtern.Location = new System.Drawing.Point(12, 120);
            this.LblNeedExtern.Name = "LblNeedExtern";
            this.LblNeedExtern.Size = new System.Drawing.Size(66, 13);
            this.LblNeedExtern.TabIndex = 16;
            this.LblNeedExtern.Text = "NeedExtern:";
            // 
            // TxtDuration
            // 
            this.TxtDuration.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtDuration.Location = new System.Drawing.Point(144, 91);
            this.TxtDuration.MaxLength = 20;
            this.TxtDuration.Name = "TxtDuration";
            this.TxtDuration.Size = new System.Drawing.Size(100, 20);
            this.TxtDuration.TabIndex = 15;
            // 
            // LblDuration
            // 
            this.LblDuration.AutoSize = true;
            this.LblDuration.Location = new System.Drawing.Point(12, 94);
            this.LblDuration.Name = "LblDuration";
            this.LblDuration.Size = new System.Drawing.Size(50, 13);
            this.LblDuration.TabIndex = 14;
            this.LblDuration.Text = "Duration:";
            // 
            // TxtTimeUsed
            // 
            this.TxtTimeUsed.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtTimeUsed.Location = new System.Drawing.Point(144, 140);
            this.TxtTimeUsed.MaxLength = 20;
            this.TxtTimeUsed.Name = "TxtTimeUsed";
            this.TxtTimeUsed.Size = new System.Drawing.Size(100, 20);
            this.TxtTimeUsed.TabIndex = 19;
            // 
            // LblTimeUsed
            // 
            this.LblTimeUsed.AutoSize = true;
            this.LblTimeUsed.Location = new System.Drawing.Point(12, 143);
            this.LblTimeUsed.Name = "LblTimeUsed";
            this.LblTimeUsed.Size = new System.Drawing.Size(58, 13);
            this.LblTimeUsed.TabIndex = 18;
            this.LblTimeUsed.Text = "TimeUsed:";
            // 
            // CmbWorkTaskState
            // 
            this.CmbWorkTaskState.FormattingEnabled = true;
            this.CmbWorkTaskState.Location = new System.Drawing.Point(144, 64);
            this.CmbWorkTaskState.Name = "CmbWorkTaskState";
            this.CmbWorkTaskState.Size = new System.Drawing.Size(169, 21);
            this.CmbWorkTaskState.TabIndex = 21;
            // 
            // LblWorkTaskState
            // 
            this.LblWorkTaskState.AutoSize = true;
            this.LblWorkTaskState.Location = new System.Drawing.Point(12, 67);
            this.LblWorkTaskState.Name = "LblWorkTaskState";
            this.LblWorkTaskState.Size = new System.Drawing.Size(85, 13);
            this.LblWorkTaskState.TabIndex = 20;
            this.LblWorkTaskState.Text = "WorkTaskState:";
            // 
            // TxtExecutionDate
            // 
            this.TxtExecutionDate.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtExecutionDate.Location = new System.Drawing.Point(144, 166);
            this.TxtExecutionDate.MaxLength = 20;
            this.TxtExecutionDate.Name = "TxtExecutionDate";
            this.TxtExecutionDate.ReadOnly = true;
            this.TxtExecutionDate.Size = new System.Drawing.Size(169, 20);
            this.TxtExecutionDate.TabIndex = 22;
            this.TxtExecutionDate.MouseClick += new System.Windows.Forms.MouseEventHandler(this.TxtExecutionDate_MouseClick);
            // 
            // LblExecutionDate
            // 
            this.LblExecutionDate.AutoSize = true;
            this.LblExecutionDate.Location = new System.Drawing.Point(12, 169);
            this.LblExecutionDate.Name = "LblExecutionDate";
            this.LblExecutionDate.Size = new System.Drawing.Size(80, 13);
            this.LblExecutionDate.TabIndex = 23;
            this.LblExecutionDate.Text = "ExecutionDate:";
            // 
            // FormWorkTaskDetail
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(631, 267);
            this.Controls.Add(this.LblExecutionDate);
            this.Controls.Add(this.TxtExecutionDate);
            this.Controls.Add(this.CmbWorkTaskState);
            this.Controls.Add(this.LblWorkTaskState);
            this.Controls.Add(this.TxtTimeUsed);
            this.Controls.Add(this.LblTimeUsed);
            this.Controls.Add(this.ChbNeedExtern);
            this.Controls.Add(this.LblNeedExtern);
            this.Controls.Add(this.TxtDuration);
            this.Controls.Add(this.LblDuration);
            this.Controls.Add(this.LblWorkTaskName);
            this.Controls.Add(this.TxtWorkTaskName);
            this.Controls.Add(this.LblDescription);
            this.Controls.Add(this.TxtDescription);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormWorkTaskDetail";
            this.Text = "FormWorkTaskDetail";
            this.Load += new System.EventHandler(this.FormWorkTaskDetail_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnOk;
        private System.Windows.Forms.TextBox TxtDescription;
        private System.Windows.Forms.Label LblDescription;
        private System.Windows.Forms.Label LblWorkTaskName;
        private System.Windows.Forms.TextBox TxtWorkTaskName;
        private System.Windows.Forms.CheckBox ChbNeedExtern;
        private System.Windows.Forms.Label LblNeedExtern;
        private System.Windows.Forms.TextBox TxtDuration;
        private System.Windows.Forms.Label LblDuration;
        private System.Windows.Forms.TextBox TxtTimeUsed;
        private System.Windows.Forms.Label LblTimeUsed;
        private System.Windows.Forms.ComboBox CmbWorkTaskState;
        private System.Windows.Forms.Label LblWorkTaskState;
        private System.Windows.Forms.TextBox TxtExecutionDate;
        private System.Windows.Forms.Label LblExecutionDate;
    }
}
