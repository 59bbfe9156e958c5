namespace TmsnetPlugin
{
    partial class CtlToolList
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

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.OlvToolData = new OLVCustom();
            ((System.ComponentModel.ISupportInitialize)(this.OlvToolData)).BeginInit();
            this.SuspendLayout();
            // 
            // OlvToolData
            // 
            this.OlvToolData.CellEditUseWholeCell = false;
            this.OlvToolData.Cursor = System.Windows.Forms.Cursors.Default;
            this.OlvToolData.Dock = System.Windows.Forms.DockStyle.Fill;
            this.OlvToolData.FullRowSelect = true;
            this.OlvToolData.GridLines = true;
            this.OlvToolData.HideSelection = false;
            this.OlvToolData.Location = new System.Drawing.Point(0, 0);
            this.OlvToolData.MultiSelect = false;
            this.OlvToolData.Name = "OlvToolData";
            this.OlvToolData.SelectAllOnControlA = false;
            this.OlvToolData.SelectColumnsMenuStaysOpen = false;
            this.OlvToolData.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.ModelDialog;
            this.OlvToolData.ShowCommandMenuOnRightClick = true;
            this.OlvToolData.ShowGroups = false;
            this.OlvToolData.Size = new System.Drawing.Size(860, 500);
            this.OlvToolData.SortGroupItemsByPrimaryColumn = false;
            this.OlvToolData.TabIndex = 0;
            this.OlvToolData.UseCompatibleStateImageBehavior = false;
            this.OlvToolData.UseFilterIndicator = true;
            this.OlvToolData.UseFiltering = true;
            this.OlvToolData.View = System.Windows.Forms.View.Details;
            // 
            // CtlToolList
            // 
            this.Controls.Add(this.OlvToolData);
            this.Name = "CtlToolList";
            this.Size = new System.Drawing.Size(860, 500);
            this.Load += new System.EventHandler(this.CtlToolList_Load);
            ((System.ComponentModel.ISupportInitialize)(this.OlvToolData)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

        public OLVCustom OlvToolData;
    }
}
