namespace LorroTro
{
    partial class FormShowConsumableOrder
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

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
        /// Required method for Designer support.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormShowConsumableOrder));
            this.BtnPrint = new System.Windows.Forms.Button();
            this.LvpConsumableOrder = new BrightIdeasSoftware.ListViewPrinter();
            this.OlvConsumableOrder = new BrightIdeasSoftware.ObjectListView();
            this.OlvColConsumableName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColDescription = new BrightIdeasSoftware.OLVColumn();
            this.OlvColMark = new BrightIdeasSoftware.OLVColumn();
            this.OlvColConsumableType = new BrightIdeasSoftware.OLVColumn();
            this.OlvColSupplierName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColReferenceConsumable = new BrightIdeasSoftware.OLVColumn();
            this.OlvColUnitPrice = new BrightIdeasSoftware.OLVColumn();
            this.OlvColAlertAlarm = new BrightIdeasSoftware.OLVColumn();
            this.OlvColWarningLevel = new BrightIdeasSoftware.OLVColumn();
            this.MnuConsumableOrder = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.MnuConsumableOrderAddOrder = new System.Windows.Forms.ToolStripMenuItem();
            this.BtnPrintPreview = new System.Windows.Forms.Button();
            this.BtnPageSetup = new System.Windows.Forms.Button();
            this.BtnExport = new System.Windows.Forms.Button();
            this.saveFileDlg = new System.Windows.Forms.SaveFileDialog();
            this.saveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
            ((System.ComponentModel.ISupportInitialize)(this.OlvConsumableOrder)).BeginInit();
            this.MnuConsumableOrder.SuspendLayout();
            this.SuspendLayout();
            // 
            // BtnPrint
            // 
            this.BtnPrint.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnPrint.Location = new System.Drawing.Point(12, 529);
            this.BtnPrint.Name = "BtnPrint";
            this.BtnPrint.Size = new System.Drawing.Size(150, 23);
            this.BtnPrint.TabIndex = 1;
            this.BtnPrint.Text = "Print";
            this.BtnPrint.UseVisualStyleBackColor = true;
            this.BtnPrint.Click += new System.EventHandler(this.BtnPrint_Click);
            // 
            // LvpConsumableOrder
            // 
            this.LvpConsumableOrder.CellFormat.CanWrap = true;
            this.LvpConsumableOrder.CellFormat.Font = new System.Drawing.Font("Arial Narrow", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.LvpConsumableOrder.Footer = "{1:F}\t\tPage: {0}";
            this.LvpConsumableOrder.FooterFormat.Font = new System.Drawing.Font("Verdana", 10F, System.Drawing.FontStyle.Italic);
            this.LvpConsumableOrder.GroupHeaderFormat.Font = new System.Drawing.Font("Verdana", 10F, System.Drawing.FontStyle.Bold);
            this.LvpConsumableOrder.Header = "Liste des OF en cours";
            this.LvpConsumableOrder.HeaderFormat.Font = new System.Drawing.Font("Verdana", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.LvpConsumableOrder.IsListHeaderOnEachPage = false;
            this.LvpConsumableOrder.ListHeaderFormat.CanWrap = true;
            this.LvpConsumableOrder.ListHeaderFormat.Font = new System.Drawing.Font("Verdana", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.LvpConsumableOrder.ListView = this.OlvConsumableOrder;
            // 
            // OlvConsumableOrder
            // 
            this.OlvConsumableOrder.AllColumns.Add(this.OlvColConsumableName);
            this.OlvConsumableOrder.AllColumns.Add(this.OlvColDescription);
            this.OlvConsumableOrder.AllColumns.Add(this.OlvColMark);
            this.OlvConsumableOrder.AllColumns.Add(this.OlvColConsumableType);
            this.OlvConsumableOrder.AllColumns.Add(this.OlvColSupplierName);
            this.OlvConsumableOrder.AllColumns.Add(this.OlvColReferenceConsumable);
            this.OlvConsumableOrder.AllColumns.Add(this.OlvColUnitPrice);
            this.OlvConsumableOrder.AllColumns.Add(this.OlvColAlertAlarm);
            this.OlvConsumableOrder.AllColumns.Add(this.OlvColWarningLevel);
            this.OlvConsumableOrder.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.OlvConsumableOrder.CellEditUseWholeCell = false;
            this.OlvConsumableOrder.CheckedAspectName = "IsActive";
            this.OlvConsumableOrder.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColConsumableName,
            this.OlvColDescription,
            this.OlvColMark,
            this.OlvColConsumableType,
            this.OlvColSupplierName,
            this.OlvColReferenceConsumable,
            this.OlvColUnitPrice,
            this.OlvColAlertAlarm,
            this.OlvColWarningLevel});
            this.OlvConsumableOrder.ContextMenuStrip = this.MnuConsumableOrder;
            this.OlvConsumableOrder.Cursor = System.Windows.Forms.Cursors.Default;
            this.OlvConsumableOrder.FullRowSelect = true;
            this.OlvConsumableOrder.HasCollapsibleGroups = false;
            this.OlvConsumableOrder.Location = new System.Drawing.Point(12, 12);
            this.OlvConsumableOrder.Name = "OlvConsumableOrder";
            this.OlvConsumableOrder.ShowImagesOnSubItems = true;
            this.OlvConsumableOrder.Size = new System.Drawing.Size(933, 511);
            this.OlvConsumableOrder.TabIndex = 9;
            this.OlvConsumableOrder.UseCompatibleStateImageBehavior = false;
            this.OlvConsumableOrder.UseFiltering = true;
            this.OlvConsumableOrder.UseSubItemCheckBoxes = true;
            this.OlvConsumableOrder.View = System.Windows.Forms.View.Details;
            this.OlvConsumableOrder.BeforeCreatingGroups += new System.EventHandler<BrightIdeasSoftware.CreateGroupsEventArgs>(this.OlvConsumableOrder_BeforeCreatingGroups);
            this.OlvConsumableOrder.FormatRow += new System.EventHandler<BrightIdeasSoftware.FormatRowEventArgs>(this.OlvConsumableOrder_FormatRow);
            this.OlvConsumableOrder.SelectedIndexChanged += new System.EventHandler(this.OlvConsumableOrder_SelectedIndexChanged);
            // 
            // OlvColConsumableName
            // 
            this.OlvColConsumableName.AspectName = "ConsumableName";
            this.OlvColConsumableName.Groupable = false;
            this.OlvColConsumableName.Text = "ConsumableName";
            this.OlvColConsumableName.Width = 150;
            // 
            // OlvColDescription
            // 
            this.OlvColDescription.AspectName = "Description";
            this.OlvColDescription.Groupable = false;
            this.OlvColDescription.Text = "Description";
            this.OlvColDescription.Width = 183;
            // 
            // OlvColMark
            // 
            this.OlvColMark.AspectName = "Mark";
            this.OlvColMark.Groupable = false;
            this.OlvColMark.Text = "Mark";
            this.OlvColMark.Width = 100;
            // 
            // OlvColConsumableType
            // 
            this.OlvColConsumableType.AspectName = "ConsumableType";
            this.OlvColConsumableType.Groupable = false;
            this.OlvColConsumableType.Text = "ConsumableType";
            this.OlvColConsumableType.Width = 109;
            // 
            // OlvColSupplierName
            // 
            this.OlvColSupplierName.AspectName = "SupplierName";
            this.OlvColSupplierName.Groupable = false;
            this.OlvColSupplierName.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColSupplierName.IsEditable = false;
            this.OlvColSupplierName.Text = "SupplierName";
            this.OlvColSupplierName.Width = 147;
            // 
            // OlvColReferenceConsumable
            // 
            this.OlvColReferenceConsumable.AspectName = "Reference";
            this.OlvColReferenceConsumable.Text = "Reference";
            this.OlvColReferenceConsumable.Width = 94;
            // 
            // OlvColUnitPrice
            // 
            this.OlvColUnitPrice.AspectName = "Price";
            this.OlvColUnitPrice.Text = "Price";
            this.OlvColUnitPrice.Width = 85;
            // 
            // OlvColAlertAlarm
            // 
            this.OlvColAlertAlarm.AspectName = "AlertAlarm";
            this.OlvColAlertAlarm.Text = "AlertAlarm";
            // 
            // OlvColWarningLevel
            // 
            this.OlvColWarningLevel.AspectName = "UnitWarningLevel";
            this.OlvColWarningLevel.Text = "UnitWarningLevel";
            // 
            // MnuConsumableOrder
            // 
            this.MnuConsumableOrder.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MnuConsumableOrderAddOrder});
            this.MnuConsumableOrder.Name = "MnuConsumableOrder";
            this.MnuConsumableOrder.Size = new System.Drawing.Size(127, 26);
            // 
            // MnuConsumableOrderAddOrder
            // 
            this.MnuConsumableOrderAddOrder.Name = "MnuConsumableOrderAddOrder";
            this.MnuConsumableOrderAddOrder.Size = new System.Drawing.Size(126, 22);
            this.MnuConsumableOrderAddOrder.Text = "AddOrder";
            this.MnuConsumableOrderAddOrder.Click += new System.EventHandler(this.MnuConsumableOrderAddOrder_Click);
            // 
            // BtnPrintPreview
            // 
            this.BtnPrintPreview.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnPrintPreview.Location = new System.Drawing.Point(168, 529);
            this.BtnPrintPreview.Name = "BtnPrintPreview";
            this.BtnPrintPreview.Size = new System.Drawing.Size(150, 23);
            this.BtnPrintPreview.TabIndex = 6;
            this.BtnPrintPreview.Text = "PrintPreview";
            this.BtnPrintPreview.UseVisualStyleBackColor = true;
            this.BtnPrintPreview.Click += new System.EventHandler(this.BtnPrintPreview_Click);
            // 
            // BtnPageSetup
            // 
            this.BtnPageSetup.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnPageSetup.Location = new System.Drawing.Point(324, 529);
            this.BtnPageSetup.Name = "BtnPageSetup";
            this.BtnPageSetup.Size = new System.Drawing.Size(150, 23);
            this.BtnPageSetup.TabIndex = 7;
            this.BtnPageSetup.Text = "PageSetup";
            this.BtnPageSetup.UseVisualStyleBackColor = true;
            this.BtnPageSetup.Click += new System.EventHandler(this.BtnPageSetup_Click);
            // 
            // BtnExport
            // 
            this.BtnExport.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnExport.Location = new System.Drawing.Point(795, 529);
            this.BtnExport.Name = "BtnExport";
            this.BtnExport.Size = new System.Drawing.Size(150, 23);
            this.BtnExport.TabIndex = 8;
            this.BtnExport.Text = "Export";
            this.BtnExport.UseVisualStyleBackColor = true;
            this.BtnExport.Click += new System.EventHandler(this.BtnExport_Click);
            // 
            // FormShowConsumableOrder
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(957, 603);
            this.Controls.Add(this.OlvConsumableOrder);
            this.Controls.Add(this.BtnExport);
            this.Controls.Add(this.BtnPageSetup);
            this.Controls.Add(this.BtnPrintPreview);
            this.Controls.Add(this.BtnPrint);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(757, 641);
            this.Name = "FormShowConsumableOrder";
            this.Text = "FormShowConsumableOrder";
            this.Load += new System.EventHandler(this.FormShowManufacturingOrder_Load);
            ((System.ComponentModel.ISupportInitialize)(this.OlvConsumableOrder)).EndInit();
            this.MnuConsumableOrder.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Button BtnPrint;
        private BrightIdeasSoftware.ListViewPrinter LvpConsumableOrder;
        private System.Windows.Forms.Button BtnPrintPreview;
        private System.Windows.Forms.Button BtnPageSetup;
        private System.Windows.Forms.Button BtnExport;
        private System.Windows.Forms.SaveFileDialog saveFileDlg;
        private BrightIdeasSoftware.ObjectListView OlvConsumableOrder;
        private BrightIdeasSoftware.OLVColumn OlvColConsumableName;
        private BrightIdeasSoftware.OLVColumn OlvColDescription;
        private BrightIdeasSoftware.OLVColumn OlvColMark;
        private BrightIdeasSoftware.OLVColumn OlvColConsumableType;
        private BrightIdeasSoftware.OLVColumn OlvColSupplierName;
        private BrightIdeasSoftware.OLVColumn OlvColReferenceConsumable;
        private BrightIdeasSoftware.OLVColumn OlvColUnitPrice;
        private System.Windows.Forms.SaveFileDialog saveFileDialog1;
        private BrightIdeasSoftware.OLVColumn OlvColAlertAlarm;
        private System.Windows.Forms.ContextMenuStrip MnuConsumableOrder;
        private System.Windows.Forms.ToolStripMenuItem MnuConsumableOrderAddOrder;
        private BrightIdeasSoftware.OLVColumn OlvColWarningLevel;
    }
}
