namespace LorroTro
{
  partial class CtlUserRoleList
  {
    /// <summary> 
    /// Variable nécessaire au concepteur.
    /// </summary>
    private System.ComponentModel.IContainer components = null;

    private const string CONTROL_PARAM_NAME = "CTLUSERROLELIST_STATE";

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

    /// <summary> 
    /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas 
    /// le contenu de cette méthode avec l'éditeur de code.
    /// </summary>
    private void InitializeComponent()
    {
      this.components = new System.ComponentModel.Container();
      this.OlvColPicture = new BrightIdeasSoftware.OLVColumn();
      this.OlvUserRole = new BrightIdeasSoftware.ObjectListView();
      this.OlvColUserRoleName = new BrightIdeasSoftware.OLVColumn();
      this.OlvColMsgSubOW = new BrightIdeasSoftware.OLVColumn();
      this.OlvColMsgSubOI = new BrightIdeasSoftware.OLVColumn();
      this.OlvColMsgSubOIR = new BrightIdeasSoftware.OLVColumn();
      this.OlvColMsgSubORC = new BrightIdeasSoftware.OLVColumn();
      this.OlvColMsgSubORR = new BrightIdeasSoftware.OLVColumn();
      this.OlvColMsgSubRIR = new BrightIdeasSoftware.OLVColumn();
      this.OlvColMsgSubMIS = new BrightIdeasSoftware.OLVColumn();
      this.OlvColMsgSubMIF = new BrightIdeasSoftware.OLVColumn();
      this.OlvColMsgSubMIR = new BrightIdeasSoftware.OLVColumn();
      this.OlvColMsgSubMIC = new BrightIdeasSoftware.OLVColumn();
      this.CmsUserRole = new System.Windows.Forms.ContextMenuStrip(this.components);
      this.MnuUserRoleAdd = new System.Windows.Forms.ToolStripMenuItem();
      this.MnuUserRoleModify = new System.Windows.Forms.ToolStripMenuItem();
      this.MnuUserRoleDelete = new System.Windows.Forms.ToolStripMenuItem();
      this.MnuUserRoleClone = new System.Windows.Forms.ToolStripMenuItem();
      ((System.ComponentModel.ISupportInitialize)(this.OlvUserRole)).BeginInit();
      this.CmsUserRole.SuspendLayout();
      this.SuspendLayout();
      // 
      // OlvColPicture
      // 
      this.OlvColPicture.AspectName = "Picture";
      this.OlvColPicture.DisplayIndex = 0;
      this.OlvColPicture.IsVisible = false;
      this.OlvColPicture.Text = "Picture";
      this.OlvColPicture.Width = 50;
      // 
      // OlvUserRole
      // 
      this.OlvUserRole.AllColumns.Add(this.OlvColUserRoleName);
      this.OlvUserRole.AllColumns.Add(this.OlvColMsgSubOW);
      this.OlvUserRole.AllColumns.Add(this.OlvColMsgSubOI);
      this.OlvUserRole.AllColumns.Add(this.OlvColMsgSubOIR);
      this.OlvUserRole.AllColumns.Add(this.OlvColMsgSubORC);
      this.OlvUserRole.AllColumns.Add(this.OlvColMsgSubORR);
      this.OlvUserRole.AllColumns.Add(this.OlvColMsgSubRIR);
      this.OlvUserRole.AllColumns.Add(this.OlvColMsgSubMIS);
      this.OlvUserRole.AllColumns.Add(this.OlvColMsgSubMIF);
      this.OlvUserRole.AllColumns.Add(this.OlvColMsgSubMIR);
      this.OlvUserRole.AllColumns.Add(this.OlvColMsgSubMIC);
      this.OlvUserRole.CellEditUseWholeCell = false;
      this.OlvUserRole.CheckedAspectName = "";
      this.OlvUserRole.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColUserRoleName,
            this.OlvColMsgSubOW,
            this.OlvColMsgSubOI,
            this.OlvColMsgSubOIR,
            this.OlvColMsgSubORC,
            this.OlvColMsgSubORR,
            this.OlvColMsgSubRIR,
            this.OlvColMsgSubMIS,
            this.OlvColMsgSubMIF,
            this.OlvColMsgSubMIR,
            this.OlvColMsgSubMIC});
      this.OlvUserRole.ContextMenuStrip = this.CmsUserRole;
      this.OlvUserRole.Cursor = System.Windows.Forms.Cursors.Default;
      this.OlvUserRole.Dock = System.Windows.Forms.DockStyle.Fill;
      this.OlvUserRole.FullRowSelect = true;
      this.OlvUserRole.Location = new System.Drawing.Point(0, 0);
      this.OlvUserRole.Name = "OlvUserRole";
      this.OlvUserRole.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.ModelDialog;
      this.OlvUserRole.ShowGroups = false;
      this.OlvUserRole.ShowImagesOnSubItems = true;
      this.OlvUserRole.Size = new System.Drawing.Size(860, 500);
      this.OlvUserRole.TabIndex = 2;
      this.OlvUserRole.UseCompatibleStateImageBehavior = false;
      this.OlvUserRole.UseFilterIndicator = true;
      this.OlvUserRole.UseFiltering = true;
      this.OlvUserRole.UseSubItemCheckBoxes = true;
      this.OlvUserRole.View = System.Windows.Forms.View.Details;
      this.OlvUserRole.Leave += new System.EventHandler(this.CtlUserRoleList_Leave);
      this.OlvUserRole.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.OlvUserRole_MouseDoubleClick);
      // 
      // OlvColUserRoleName
      // 
      this.OlvColUserRoleName.AspectName = "UserRoleName";
      this.OlvColUserRoleName.Text = "UserRoleName";
      this.OlvColUserRoleName.Width = 100;
      // 
      // OlvColMsgSubOW
      // 
      this.OlvColMsgSubOW.AspectName = "MsgSubOW";
      this.OlvColMsgSubOW.CheckBoxes = true;
      this.OlvColMsgSubOW.Groupable = false;
      this.OlvColMsgSubOW.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubOW.IsEditable = false;
      this.OlvColMsgSubOW.Text = "MsgSubOW";
      this.OlvColMsgSubOW.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubOW.Width = 40;
      // 
      // OlvColMsgSubOI
      // 
      this.OlvColMsgSubOI.AspectName = "MsgSubOI";
      this.OlvColMsgSubOI.CheckBoxes = true;
      this.OlvColMsgSubOI.Groupable = false;
      this.OlvColMsgSubOI.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubOI.IsEditable = false;
      this.OlvColMsgSubOI.Text = "MsgSubOI";
      this.OlvColMsgSubOI.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubOI.Width = 40;
      // 
      // OlvColMsgSubOIR
      // 
      this.OlvColMsgSubOIR.AspectName = "MsgSubOIR";
      this.OlvColMsgSubOIR.CheckBoxes = true;
      this.OlvColMsgSubOIR.Groupable = false;
      this.OlvColMsgSubOIR.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubOIR.IsEditable = false;
      this.OlvColMsgSubOIR.Text = "MsgSubOIR";
      this.OlvColMsgSubOIR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubOIR.Width = 40;
      // 
      // OlvColMsgSubORC
      // 
      this.OlvColMsgSubORC.AspectName = "MsgSubORC";
      this.OlvColMsgSubORC.CheckBoxes = true;
      this.OlvColMsgSubORC.Groupable = false;
      this.OlvColMsgSubORC.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubORC.IsEditable = false;
      this.OlvColMsgSubORC.Text = "MsgSubORC";
      this.OlvColMsgSubORC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubORC.Width = 40;
      // 
      // OlvColMsgSubORR
      // 
      this.OlvColMsgSubORR.AspectName = "MsgSubORR";
      this.OlvColMsgSubORR.CheckBoxes = true;
      this.OlvColMsgSubORR.Groupable = false;
      this.OlvColMsgSubORR.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubORR.IsEditable = false;
      this.OlvColMsgSubORR.Text = "MsgSubORR";
      this.OlvColMsgSubORR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubORR.Width = 40;
      // 
      // OlvColMsgSubRIR
      // 
      this.OlvColMsgSubRIR.AspectName = "MsgSubRIR";
      this.OlvColMsgSubRIR.CheckBoxes = true;
      this.OlvColMsgSubRIR.Groupable = false;
      this.OlvColMsgSubRIR.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubRIR.IsEditable = false;
      this.OlvColMsgSubRIR.Text = "MsgSubRIR";
      this.OlvColMsgSubRIR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubRIR.Width = 40;
      // 
      // OlvColMsgSubMIS
      // 
      this.OlvColMsgSubMIS.AspectName = "MsgSubMIS";
      this.OlvColMsgSubMIS.CheckBoxes = true;
      this.OlvColMsgSubMIS.Groupable = false;
      this.OlvColMsgSubMIS.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubMIS.IsEditable = false;
      this.OlvColMsgSubMIS.Text = "MsgSubMIS";
      this.OlvColMsgSubMIS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubMIS.Width = 40;
      // 
      // OlvColMsgSubMIF
      // 
      this.OlvColMsgSubMIF.AspectName = "MsgSubMIF";
      this.OlvColMsgSubMIF.CheckBoxes = true;
      this.OlvColMsgSubMIF.Groupable = false;
      this.OlvColMsgSubMIF.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubMIF.IsEditable = false;
      this.OlvColMsgSubMIF.Text = "MsgSubMIF";
      this.OlvColMsgSubMIF.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubMIF.Width = 40;
      // 
      // OlvColMsgSubMIR
      // 
      this.OlvColMsgSubMIR.AspectName = "MsgSubMIR";
      this.OlvColMsgSubMIR.CheckBoxes = true;
      this.OlvColMsgSubMIR.Groupable = false;
      this.OlvColMsgSubMIR.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubMIR.IsEditable = false;
      this.OlvColMsgSubMIR.Text = "MsgSubMIR";
      this.OlvColMsgSubMIR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubMIR.Width = 40;
      // 
      // OlvColMsgSubMIC
      // 
      this.OlvColMsgSubMIC.AspectName = "MsgSubMIC";
      this.OlvColMsgSubMIC.CheckBoxes = true;
      this.OlvColMsgSubMIC.Groupable = false;
      this.OlvColMsgSubMIC.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubMIC.IsEditable = false;
      this.OlvColMsgSubMIC.Text = "MsgSubMIC";
      this.OlvColMsgSubMIC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      this.OlvColMsgSubMIC.Width = 40;
      // 
      // CmsUserRole
      // 
      this.CmsUserRole.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MnuUserRoleAdd,
            this.MnuUserRoleModify,
            this.MnuUserRoleDelete,
            this.MnuUserRoleClone});
      this.CmsUserRole.Name = "CmsUserUserRole";
      this.CmsUserRole.Size = new System.Drawing.Size(113, 92);
      this.CmsUserRole.Opening += new System.ComponentModel.CancelEventHandler(this.CmsUserRole_Opening);
      // 
      // MnuUserRoleAdd
      // 
      this.MnuUserRoleAdd.Name = "MnuUserRoleAdd";
      this.MnuUserRoleAdd.Size = new System.Drawing.Size(112, 22);
      this.MnuUserRoleAdd.Text = "Add";
      this.MnuUserRoleAdd.Click += new System.EventHandler(this.MnuUserRoleAdd_Click);
      // 
      // MnuUserRoleModify
      // 
      this.MnuUserRoleModify.Name = "MnuUserRoleModify";
      this.MnuUserRoleModify.Size = new System.Drawing.Size(112, 22);
      this.MnuUserRoleModify.Text = "Modify";
      this.MnuUserRoleModify.Click += new System.EventHandler(this.MnuUserRoleModify_Click);
      // 
      // MnuUserRoleDelete
      // 
      this.MnuUserRoleDelete.Name = "MnuUserRoleDelete";
      this.MnuUserRoleDelete.Size = new System.Drawing.Size(112, 22);
      this.MnuUserRoleDelete.Text = "Delete";
      this.MnuUserRoleDelete.Click += new System.EventHandler(this.MnuUserRoleDelete_Click);
      // 
      // MnuUserRoleClone
      // 
      this.MnuUserRoleClone.Name = "MnuUserRoleClone";
      this.MnuUserRoleClone.Size = new System.Drawing.Size(112, 22);
      this.MnuUserRoleClone.Text = "Clone";
      this.MnuUserRoleClone.Click += new System.EventHandler(this.MnuUserRoleClone_Click);
      // 
      // CtlUserRoleList
      // 
      this.Controls.Add(this.OlvUserRole);
      this.Name = "CtlUserRoleList";
      this.Size = new System.Drawing.Size(860, 500);
      this.Load += new System.EventHandler(this.CtlUserRoleList_Load);
      this.Leave += new System.EventHandler(this.CtlUserRoleList_Leave);
      ((System.ComponentModel.ISupportInitialize)(this.OlvUserRole)).EndInit();
      this.CmsUserRole.ResumeLayout(false);
      this.ResumeLayout(false);

    }

    #endregion

    private BrightIdeasSoftware.OLVColumn OlvColPicture;
    private System.Windows.Forms.ContextMenuStrip CmsUserRole;
    private System.Windows.Forms.ToolStripMenuItem MnuUserRoleAdd;
    private System.Windows.Forms.ToolStripMenuItem MnuUserRoleModify;
    private System.Windows.Forms.ToolStripMenuItem MnuUserRoleDelete;
    private System.Windows.Forms.ToolStripMenuItem MnuUserRoleClone;
    private BrightIdeasSoftware.ObjectListView OlvUserRole;
    private BrightIdeasSoftware.OLVColumn OlvColMsgSubOW;
    private BrightIdeasSoftware.OLVColumn OlvColMsgSubOI;
    private BrightIdeasSoftware.OLVColumn OlvColMsgSubOIR;
    private BrightIdeasSoftware.OLVColumn OlvColMsgSubORC;
    private BrightIdeasSoftware.OLVColumn OlvColMsgSubORR;
    private BrightIdeasSoftware.OLVColumn OlvColMsgSubRIR;
    private BrightIdeasSoftware.OLVColumn OlvColMsgSubMIS;
    private BrightIdeasSoftware.OLVColumn OlvColMsgSubMIF;
    private BrightIdeasSoftware.OLVColumn OlvColMsgSubMIR;
    private BrightIdeasSoftware.OLVColumn OlvColMsgSubMIC;
    private BrightIdeasSoftware.OLVColumn OlvColUserRoleName;
  }
}
