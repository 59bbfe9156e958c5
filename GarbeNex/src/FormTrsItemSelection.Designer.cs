namespace GarbeNex
{
    partial class FormTrsItemSelection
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

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormTrsItemSelection));
            this.OlvMachineSelection = new BrightIdeasSoftware.ObjectListView();
            this.OlvColNodeName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColNodeId = new BrightIdeasSoftware.OLVColumn();
            this.OlvColParentNodeId = new BrightIdeasSoftware.OLVColumn();
            this.OlvColType = new BrightIdeasSoftware.OLVColumn();
            this.OlvColDescription = new BrightIdeasSoftware.OLVColumn();
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.LblTemplateTitle = new System.Windows.Forms.Label();
            this.LblTemplateName = new System.Windows.Forms.Label();
            this.LblTemplateDescription = new System.Windows.Forms.Label();
            this.TxtTemplateName = new System.Windows.Forms.TextBox();
            this.TxtTemplateDescription = new System.Windows.Forms.TextBox();
            this.TxtTemplateTitle = new System.Windows.Forms.TextBox();
            this.LblTemplateNameComplement = new System.Windows.Forms.Label();
            this.ChbShowLossDetails = new System.Windows.Forms.CheckBox();
            this.LblTemplateObjectif = new System.Windows.Forms.Label();
            this.TxtTemplateObjectif = new System.Windows.Forms.TextBox();
            this.LblTemplateObjectifLow = new System.Windows.Forms.Label();
            this.TxtTemplateObjectifLow = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.OlvMachineSelection)).BeginInit();
            this.SuspendLayout();
            // 
            // OlvMachineSelection
            // 
            this.OlvMachineSelection.AllColumns.Add(this.OlvColNodeName);
            this.OlvMachineSelection.AllColumns.Add(this.OlvColNodeId);
            this.OlvMachineSelection.AllColumns.Add(this.OlvColParentNodeId);
            this.OlvMachineSelection.AllColumns.Add(this.OlvColType);
            this.OlvMachineSelection.AllColumns.Add(this.OlvColDescription);
            this.OlvMachineSelection.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.OlvMachineSelection.CellEditUseWholeCell = false;
            this.OlvMachineSelection.CheckBoxes = true;
            this.OlvMachineSelection.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColNodeName,
            this.OlvColType,
            this.OlvColDescription});
            this.OlvMachineSelection.Cursor = System.Windows.Forms.Cursors.Default;
            this.OlvMachineSelection.FullRowSelect = true;
            this.OlvMachineSelection.GridLines = true;
            this.OlvMachineSelection.Location = new System.Drawing.Point(12, 110);
            this.OlvMachineSelection.MultiSelect = false;
            this.OlvMachineSelection.Name = "OlvMachineSelection";
            this.OlvMachineSelection.ShowGroups = false;
            this.OlvMachineSelection.Size = new System.Drawing.Size(779, 336);
            this.OlvMachineSelection.TabIndex = 0;
            this.OlvMachineSelection.UseCompatibleStateImageBehavior = false;
            this.OlvMachineSelection.View = System.Windows.Forms.View.Details;
            this.OlvMachineSelection.FormatRow += new System.EventHandler<BrightIdeasSoftware.FormatRowEventArgs>(this.OlvMachineSelection_FormatRow);
            this.OlvMachineSelection.ItemChecked += new System.Windows.Forms.ItemCheckedEventHandler(this.OlvMachineSelection_ItemChecked);
            // 
            // OlvColNodeName
            // 
            this.OlvColNodeName.AspectName = "NodeName";
            this.OlvColNodeName.Text = "NodeName";
            this.OlvColNodeName.Width = 100;
            // 
            // OlvColNodeId
            // 
            this.OlvColNodeId.AspectName = "NodeId";
            this.OlvColNodeId.IsVisible = false;
            this.OlvColNodeId.Text = "NodeId";
            // 
            // OlvColParentNodeId
            // 
            this.OlvColParentNodeId.AspectName = "ParentNodeId";
            this.OlvColParentNodeId.IsVisible = false;
            this.OlvColParentNodeId.Text = "ParentNodeId";
            // 
            // OlvColType
            // 
            this.OlvColType.AspectName = "Type";
            this.OlvColType.Text = "Type";
            // 
            // OlvColDescription
            // 
            this.OlvColDescription.AspectName = "Description";
            this.OlvColDescription.Text = "Description";
            this.OlvColDescription.Width = 300;
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(716, 452);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 3;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(12, 452);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 11;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // LblTemplateTitle
            // 
            this.LblTemplateTitle.AutoSize = true;
            this.LblTemplateTitle.Location = new System.Drawing.Point(12, 35);
            this.LblTemplateTitle.Name = "LblTemplateTitle";
            this.LblTemplateTitle.Size = new System.Drawing.Size(71, 13);
            this.LblTemplateTitle.TabIndex = 12;
            this.LblTemplateTitle.Text = "TemplateTitle";
            // 
            // LblTemplateName
            // 
            this.LblTemplateName.AutoSize = true;
            this.LblTemplateName.Location = new System.Drawing.Point(12, 9);
            this.LblTemplateName.Name = "LblTemplateName";
            this.LblTemplateName.Size = new System.Drawing.Size(79, 13);
            this.LblTemplateName.TabIndex = 15;
            this.LblTemplateName.Text = "TemplateName";
            // 
            // LblTemplateDescription
            // 
            this.LblTemplateDescription.AutoSize = true;
            this.LblTemplateDescription.Location = new System.Drawing.Point(12, 61);
            this.LblTemplateDescription.Name = "LblTemplateDescription";
            this.LblTemplateDescription.Size = new System.Drawing.Size(104, 13);
            this.LblTemplateDescription.TabIndex = 16;
            this.LblTemplateDescription.Text = "TemplateDescription";
            // 
            // TxtTemplateName
            // 
            this.TxtTemplateName.Location = new System.Drawing.Point(119, 6);
            this.TxtTemplateName.MaxLength = 16;
            this.TxtTemplateName.Name = "TxtTemplateName";
            this.TxtTemplateName.Size = new System.Drawing.Size(118, 20);
            this.TxtTemplateName.TabIndex = 17;
            // 
            // TxtTemplateDescription
            // 
            this.TxtTemplateDescription.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtTemplateDescription.Location = new System.Drawing.Point(119, 58);
            this.TxtTemplateDescription.Name = "TxtTemplateDescription";
            this.TxtTemplateDescription.Size = new System.Drawing.Size(672, 20);
            this.TxtTemplateDescription.TabIndex = 18;
            this.TxtTemplateDescription.Visible = false;
            // 
            // TxtTemplateTitle
            // 
            this.TxtTemplateTitle.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtTemplateTitle.Location = new System.Drawing.Point(119, 32);
            this.TxtTemplateTitle.Name = "TxtTemplateTitle";
            this.TxtTemplateTitle.Size = new System.Drawing.Size(358, 20);
            this.TxtTemplateTitle.TabIndex = 19;
            // 
            // LblTemplateNameComplement
            // 
            this.LblTemplateNameComplement.AutoSize = true;
            this.LblTemplateNameComplement.Location = new System.Drawing.Point(243, 9);
            this.LblTemplateNameComplement.Name = "LblTemplateNameComplement";
            this.LblTemplateNameComplement.Size = new System.Drawing.Size(137, 13);
            this.LblTemplateNameComplement.TabIndex = 20;
            this.LblTemplateNameComplement.Text = "TemplateNameComplement";
            // 
            // ChbShowLossDetails
            // 
            this.ChbShowLossDetails.AutoSize = true;
            this.ChbShowLossDetails.Location = new System.Drawing.Point(122, 61);
            this.ChbShowLossDetails.Name = "ChbShowLossDetails";
            this.ChbShowLossDetails.Size = new System.Drawing.Size(15, 14);
            this.ChbShowLossDetails.TabIndex = 21;
            this.ChbShowLossDetails.UseVisualStyleBackColor = true;
            // 
            // LblTemplateObjectif
            // 
            this.LblTemplateObjectif.AutoSize = true;
            this.LblTemplateObjectif.Location = new System.Drawing.Point(14, 87);
            this.LblTemplateObjectif.Name = "LblTemplateObjectif";
            this.LblTemplateObjectif.Size = new System.Drawing.Size(52, 13);
            this.LblTemplateObjectif.TabIndex = 22;
            this.LblTemplateObjectif.Text = "Objective";
            // 
            // TxtTemplateObjectif
            // 
            this.TxtTemplateObjectif.Location = new System.Drawing.Point(119, 84);
            this.TxtTemplateObjectif.Name = "TxtTemplateObjectif";
            this.TxtTemplateObjectif.Size = new System.Drawing.Size(30, 20);
            this.TxtTemplateObjectif.TabIndex = 23;
            // 
            // LblTemplateObjectifLow
            // 
            this.LblTemplateObjectifLow.AutoSize = true;
            this.LblTemplateObjectifLow.Location = new System.Drawing.Point(181, 87);
            this.LblTemplateObjectifLow.Name = "LblTemplateObjectifLow";
            this.LblTemplateObjectifLow.Size = new System.Drawing.Size(72, 13);
            this.LblTemplateObjectifLow.TabIndex = 24;
            this.LblTemplateObjectifLow.Text = "ObjectiveLow";
            // 
            // TxtTemplateObjectifLow
            // 
            this.TxtTemplateObjectifLow.Location = new System.Drawing.Point(255, 83);
            this.TxtTemplateObjectifLow.Name = "TxtTemplateObjectifLow";
            this.TxtTemplateObjectifLow.Size = new System.Drawing.Size(30, 20);
            this.TxtTemplateObjectifLow.TabIndex = 25;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(150, 88);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(15, 13);
            this.label1.TabIndex = 26;
            this.label1.Text = "%";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(287, 87);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(15, 13);
            this.label2.TabIndex = 27;
            this.label2.Text = "%";
            // 
            // FormTrsItemSelection
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(803, 487);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.TxtTemplateObjectifLow);
            this.Controls.Add(this.LblTemplateObjectifLow);
            this.Controls.Add(this.TxtTemplateObjectif);
            this.Controls.Add(this.LblTemplateObjectif);
            this.Controls.Add(this.ChbShowLossDetails);
            this.Controls.Add(this.LblTemplateNameComplement);
            this.Controls.Add(this.TxtTemplateTitle);
            this.Controls.Add(this.TxtTemplateDescription);
            this.Controls.Add(this.TxtTemplateName);
            this.Controls.Add(this.LblTemplateDescription);
            this.Controls.Add(this.LblTemplateName);
            this.Controls.Add(this.LblTemplateTitle);
            this.Controls.Add(this.BtnOk);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.OlvMachineSelection);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormTrsItemSelection";
            this.Text = "FormTrsItemSelection";
            this.Load += new System.EventHandler(this.FormTrsItemSelection_Load);
            ((System.ComponentModel.ISupportInitialize)(this.OlvMachineSelection)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private BrightIdeasSoftware.ObjectListView OlvMachineSelection;
        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnOk;
        private BrightIdeasSoftware.OLVColumn OlvColNodeName;
        private BrightIdeasSoftware.OLVColumn OlvColDescription;
        private BrightIdeasSoftware.OLVColumn OlvColParentNodeId;
        private BrightIdeasSoftware.OLVColumn OlvColNodeId;
        private System.Windows.Forms.Label LblTemplateTitle;
        private System.Windows.Forms.Label LblTemplateName;
        private System.Windows.Forms.Label LblTemplateDescription;
        private System.Windows.Forms.TextBox TxtTemplateName;
        private System.Windows.Forms.TextBox TxtTemplateDescription;
        private BrightIdeasSoftware.OLVColumn OlvColType;
        private System.Windows.Forms.TextBox TxtTemplateTitle;
        private System.Windows.Forms.Label LblTemplateNameComplement;
        private System.Windows.Forms.CheckBox ChbShowLossDetails;
        private System.Windows.Forms.Label LblTemplateObjectif;
        private System.Windows.Forms.TextBox TxtTemplateObjectif;
        private System.Windows.Forms.Label LblTemplateObjectifLow;
        private System.Windows.Forms.TextBox TxtTemplateObjectifLow;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
    }
}
