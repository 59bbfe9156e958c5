/*
 * Lets the user fill in the name, description and comment of one tree node, shown next to
 * read-only details of its node type. Load fills the read-only boxes from ActTreeNodeType and,
 * when editing, the input boxes from ActTreeNodeItem. From then on, the name box's TextChanged
 * handler keeps the full path and the OK button in step with what is typed. OK either adds a new
 * entity linked to its type and parent, or reloads and updates the existing one, through
 * Globals.DbManager. A failed save keeps the dialog open.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Linq;
using brideRia;
using System.Drawing;
using System.Data.Objects;

namespace LorroTro
{
    /// <summary>
    /// Dialog for adding or editing one tree node. Set ActTreeNodeType before showing it, and set
    /// ActTreeNodeItem only to edit an existing node.
    /// </summary>
    public class FormTreeNodeDetail : Form
    {
        private IContainer components;
        private Button BtnCancel;
        private Button BtnOk;
        private Label LblTreeNodeType;
        private TextBox TxtTreeNodeName;
        private Label LblComment;
        private Label LblDescription;
        private TextBox TxtComment;
        private TextBox TxtDescription;
        private Label LblTreeNodeName;
        private Label LblPicture;
        private PictureBox PtbPicture;
        private TextBox TxtTreeLevel;
        private Label LblTreeLevel;
        private TextBox TxtTreeNodeType;
        private Label LblFullTreeName;
        private TextBox TxtFullTreeName;
        /// <summary>
        /// Used only by ObjectAdd when the type's level is above 0, to look up the parent entity.
        /// ParentFullTreeName only feeds the displayed path and is never saved.
        /// </summary>
        public int ParentTreeNodeItemID { get; set; }
        public string ParentFullTreeName { get; set; }
        public brideRia.TreeNodeType ActTreeNodeType { get; set; }
        /// <summary>
        /// On OK, a null value selects add and any non-null value selects modify.
        /// </summary>
        public brideRia.TreeNodeItem ActTreeNodeItem { get; set; }

        public FormTreeNodeDetail()
        {
            InitializeComponent();
            // Runs after InitializeComponent because it overwrites the designer's default texts.
            Translate();
        }

        private void FormTreeNodeDetail_Load(object sender, EventArgs e)
        {
            // The message key is "TreeType" followed by the enum member name.
            TxtTreeNodeType.Text = Globals.Lang.GetMsg(string.Format("TreeType{0}", Enum.GetName(typeof(Enumerations.TreeType), this.ActTreeNodeType.TreeType)));
            // Level 2 with type name "Area" shows "2 - Area".
            this.TxtTreeLevel.Text = string.Format("{0} - {1}", this.ActTreeNodeType.TreeLevel.ToString(), this.ActTreeNodeType.TreeNodeTypeName);
            // A type without picture bytes leaves the picture box empty.
            if (this.ActTreeNodeType.Picture != null)
            {
                byte[] b = this.ActTreeNodeType.Picture;
                ImageConverter ic = new ImageConverter();
                // ImageConverter turns the byte array into an Image, and a new Bitmap is built
                // from it for display.
                var bitmap = new Bitmap((Image)ic.ConvertFrom(b));
                this.PtbPicture.Image = bitmap;
            }
            if (this.ActTreeNodeItem != null && !string.IsNullOrEmpty(ActTreeNodeItem.TreeNodeItemName))
            {
                // Setting the name raises TextChanged, which fills the full path and the OK state
                // for an existing node.
                this.TxtTreeNodeName.Text = this.ActTreeNodeItem.TreeNodeItemName;
                this.TxtDescription.Text = this.ActTreeNodeItem.Description;
                this.TxtComment.Text = this.ActTreeNodeItem.Comment;
            }
            else
            {
                // For a new node, the path starts as the parent path plus "/". The first keystroke
                // in the name box replaces it through TextChanged.
                this.TxtFullTreeName.Text = string.IsNullOrEmpty(this.ParentFullTreeName) ? string.Empty : string.Format("{0}/", this.ParentFullTreeName);
                // The designer gives the name box no text, so OK starts disabled for a new node.
                this.BtnOk.Enabled = !string.IsNullOrEmpty(this.TxtTreeNodeName.Text);
            }
            // Puts the input focus in the name box so the user can type at once.
            TxtTreeNodeName.Select();
        }

        private void BtnOk_Click(object sender, EventArgs e)
        {
            string QueryResult = string.Empty;
            if (this.ActTreeNodeItem != null)
            {
                ObjectModify();
            }
            else
            {
                ObjectAdd();
            }
        }

        private void TxtTreeNodeName_TextChanged(object sender, EventArgs e)
        {
            // With parent "Plant/Line1" and name "Pump", this gives "Plant/Line1/Pump"; with no
            // parent path, it gives just "Pump".
            this.TxtFullTreeName.Text = string.IsNullOrEmpty(this.ParentFullTreeName) ? string.Format("{0}", this.TxtTreeNodeName.Text) : string.Format("{0}/{1}", this.ParentFullTreeName, this.TxtTreeNodeName.Text);
            // Clearing the name disables OK, so a node can't be saved without a name.
            this.BtnOk.Enabled = !string.IsNullOrEmpty(this.TxtTreeNodeName.Text);
        }

        private void ObjectAdd()
        {
            // The new entity takes its type and level from ActTreeNodeType and its texts from the
            // input boxes, so the node always matches the type the dialog was opened with.
            brideRia.TreeNodeItem objTreeNodeItem = new brideRia.TreeNodeItem();
            objTreeNodeItem.TreeType = this.ActTreeNodeType.TreeType;
            objTreeNodeItem.TreeLevel = this.ActTreeNodeType.TreeLevel;
            objTreeNodeItem.TreeNodeItemName = this.TxtTreeNodeName.Text;
            objTreeNodeItem.Description = this.TxtDescription.Text;
            objTreeNodeItem.Comment = this.TxtComment.Text;
            // Level 0 nodes are roots; deeper levels are linked to the parent given by
            // ParentTreeNodeItemID.
            if (this.ActTreeNodeType.TreeLevel > 0)
            {
                // The parent is fetched from the same context the new node will be added through,
                // along with its TreeNodeType. When no item has the ID, FirstOrDefault gives null
                // and the node gets no parent link.
                brideRia.TreeNodeItem objParentTreeNodeItem = Globals.MmsConnector.MmsEntities.TreeNodeItem
                                                     .Include("TreeNodeType")
                                                     .Where(item => item.TreeNodeItemID == this.ParentTreeNodeItemID)
                                                     .FirstOrDefault();
                objTreeNodeItem.TreeNodeItem2 = objParentTreeNodeItem;
            }
            objTreeNodeItem.TreeNodeType = this.ActTreeNodeType;

            string QueryResult = string.Empty;
            // AddObject reports success as a bool. The message in QueryResult is not shown to the
            // user.
            if (Globals.DbManager.AddObject(objTreeNodeItem, out QueryResult))
            {
                // Called only after a successful add.
                Globals.DbConnector.ResetEntities();
            }
            else
            {
                // OK carries DialogResult.OK, so the dialog would close after this handler;
                // resetting it to None keeps the dialog open when the save fails.
                this.DialogResult = DialogResult.None;
            }
        }

        private void ObjectModify()
        {
            // The node is reloaded from the context by ID, so the change is made to the tracked
            // entity rather than to the instance passed in.
            brideRia.TreeNodeItem objTreeNodeItem = Globals.MmsConnector.MmsEntities.TreeNodeItem
                                                   .Include("TreeNodeType")
                                                   .Where(item => item.TreeNodeItemID == this.ActTreeNodeItem.TreeNodeItemID)
                                                   .FirstOrDefault();
            // Only these three texts change; type, level and parent link stay as stored.
            objTreeNodeItem.TreeNodeItemName = this.TxtTreeNodeName.Text;
            objTreeNodeItem.Description = this.TxtDescription.Text;
            objTreeNodeItem.Comment = this.TxtComment.Text;
            if (!Globals.DbManager.ModifyObject(objTreeNodeItem))
            {
                // Same as in ObjectAdd: None keeps the dialog open after a failed save.
                this.DialogResult = DialogResult.None;
            }
        }
        /// <summary>
        /// Each text is fetched by key from Globals.Lang. Form fields use keys with the
        /// "FormTreeNodeDetail" prefix, while the buttons use the shared keys "BtnOk" and
        /// "BtnCancel".
        /// </summary>
        private void Translate()
        {
            this.Text = Globals.Lang.GetMsg("FormTreeNodeDetailTitle");
            this.LblTreeNodeType.Text = Globals.Lang.GetMsg("FormTreeNodeDetailTreeNodeType");
            this.LblTreeLevel.Text = Globals.Lang.GetMsg("FormTreeNodeDetailTreeLevel");
            this.LblPicture.Text = Globals.Lang.GetMsg("FormTreeNodeDetailPicture");
            this.LblFullTreeName.Text = Globals.Lang.GetMsg("FormTreeNodeDetailFullTreeName");
            this.LblTreeNodeName.Text = Globals.Lang.GetMsg("FormTreeNodeDetailTreeNodeName");
            this.LblDescription.Text = Globals.Lang.GetMsg("FormTreeNodeDetailDescription");
            this.LblComment.Text = Globals.Lang.GetMsg("FormTreeNodeDetailComment");
            this.BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            this.BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");

        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // components is disposed only on an explicit Dispose and only when it exists. The base
            // class is disposed in both cases.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds, sizes and anchors every control. The texts set here are only defaults that
        /// Translate replaces. BtnCancel carries DialogResult.Cancel, so it closes a modal dialog
        /// without running any save code. The type, level and full path boxes are disabled and
        /// read-only, so they can't be edited. MaxLength caps the name at 50 characters and
        /// description and comment at 255. The OK click and name TextChanged handlers, plus the
        /// form's Load handler, are wired up at the end of their sections.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormTreeNodeDetail));
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.LblTreeNodeType = new System.Windows.Forms.Label();
            this.TxtTreeNodeName = new System.Windows.Forms.TextBox();
            this.LblComment = new System.Windows.Forms.Label();
            this.LblDescription = new System.Windows.Forms.Label();
            this.TxtComment = new System.Windows.Forms.TextBox();
            this.TxtDescription = new System.Windows.Forms.TextBox();
            this.LblTreeNodeName = new System.Windows.Forms.Label();
            this.LblPicture = new System.Windows.Forms.Label();
            this.PtbPicture = new System.Windows.Forms.PictureBox();
            this.TxtTreeLevel = new System.Windows.Forms.TextBox();
            this.LblTreeLevel = new System.Windows.Forms.Label();
            this.TxtTreeNodeType = new System.Windows.Forms.TextBox();
            this.LblFullTreeName = new System.Windows.Forms.Label();
            this.TxtFullTreeName = new System.Windows.Forms.TextBox();
            ((System.ComponentModel.ISupportInitialize)(this.PtbPicture)).BeginInit();
            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(544, 224);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 12;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(12, 224);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 13;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // LblTreeNodeType
            // 
            this.LblTreeNodeType.AutoSize = true;
            this.LblTreeNodeType.Location = new System.Drawing.Point(12, 15);
            this.LblTreeNodeType.Name = "LblTreeNodeType";
            this.LblTreeNodeType.Size = new System.Drawing.Size(34, 13);
            this.LblTreeNodeType.TabIndex = 0;
            this.LblTreeNodeType.Text = "Type:";
            // 
            // TxtTreeNodeName
            // 
            this.TxtTreeNodeName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtTreeNodeName.Location = new System.Drawing.Point(144, 128);
            this.TxtTreeNodeName.MaxLength = 50;
            this.TxtTreeNodeName.Name = "TxtTreeNodeName";
            this.TxtTreeNodeName.Size = new System.Drawing.Size(475, 20);
            this.TxtTreeNodeName.TabIndex = 5;
            this.TxtTreeNodeName.TextChanged += new System.EventHandler(this.TxtTreeNodeName_TextChanged);
            // 
            // LblComment
            // 
            this.LblComment.AutoSize = true;
            this.LblComment.Location = new System.Drawing.Point(12, 183);
            this.LblComment.Name = "LblComment";
            this.LblComment.Size = new System.Drawing.Size(71, 13);
            this.LblComment.TabIndex = 8;
            this.LblComment.Text = "Commentaire:";
            // 
            // LblDescription
            // 
            this.LblDescription.AutoSize = true;
            this.LblDescription.Location = new System.Drawing.Point(12, 157);
            this.LblDescription.Name = "LblDescription";
            this.LblDescription.Size = new System.Drawing.Size(63, 13);
            this.LblDescription.TabIndex = 6;
            this.LblDescription.Text = "Description:";
            // 
            // TxtComment
            // 
            this.TxtComment.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtComment.Location = new System.Drawing.Point(144, 180);
            this.TxtComment.MaxLength = 255;
            this.TxtComment.Name = "TxtComment";
            this.TxtComment.Size = new System.Drawing.Size(475, 20);
            this.TxtComment.TabIndex = 9;
            // 
            // TxtDescription
            // 
            this.TxtDescription.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtDescription.Location = new System.Drawing.Point(144, 154);
            this.TxtDescription.MaxLength = 255;
            this.TxtDescription.Name = "TxtDescription";
            this.TxtDescription.Size = new System.Drawing.Size(475, 20);
            this.TxtDescription.TabIndex = 7;
            // 
            // LblTreeNodeName
            // 
            this.LblTreeNodeName.AutoSize = true;
            this.LblTreeNodeName.Location = new System.Drawing.Point(12, 131);
            this.LblTreeNodeName.Name = "LblTreeNodeName";
            this.LblTreeNodeName.Size = new System.Drawing.Size(32, 13);
            this.LblTreeNodeName.TabIndex = 4;
            this.LblTreeNodeName.Text = "Nom:";
            // 
            // LblPicture
            // 
            this.LblPicture.AutoSize = true;
            this.LblPicture.Location = new System.Drawing.Point(12, 74);
            this.LblPicture.Name = "LblPicture";
            this.LblPicture.Size = new System.Drawing.Size(43, 13);
            this.LblPicture.TabIndex = 10;
            this.LblPicture.Text = "Picture:";
            // 
            // PtbPicture
            // 
            this.PtbPicture.Location = new System.Drawing.Point(144, 64);
            this.PtbPicture.Name = "PtbPicture";
            this.PtbPicture.Size = new System.Drawing.Size(32, 32);
            this.PtbPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.PtbPicture.TabIndex = 12;
            this.PtbPicture.TabStop = false;
            // 
            // TxtTreeLevel
            // 
            this.TxtTreeLevel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtTreeLevel.Enabled = false;
            this.TxtTreeLevel.Location = new System.Drawing.Point(144, 38);
            this.TxtTreeLevel.MaxLength = 50;
            this.TxtTreeLevel.Name = "TxtTreeLevel";
            this.TxtTreeLevel.ReadOnly = true;
            this.TxtTreeLevel.Size = new System.Drawing.Size(475, 20);
            this.TxtTreeLevel.TabIndex = 3;
            // 
            // LblTreeLevel
            // 
            this.LblTreeLevel.AutoSize = true;
            this.LblTreeLevel.Location = new System.Drawing.Point(12, 41);
            this.LblTreeLevel.Name = "LblTreeLevel";
            this.LblTreeLevel.Size = new System.Drawing.Size(44, 13);
            this.LblTreeLevel.TabIndex = 2;
            this.LblTreeLevel.Text = "Niveau:";
            // 
            // TxtTreeNodeType
            // 
            this.TxtTreeNodeType.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtTreeNodeType.Enabled = false;
            this.TxtTreeNodeType.Location = new System.Drawing.Point(144, 12);
            this.TxtTreeNodeType.MaxLength = 50;
            this.TxtTreeNodeType.Name = "TxtTreeNodeType";
            this.TxtTreeNodeType.ReadOnly = true;
            this.TxtTreeNodeType.Size = new System.Drawing.Size(475, 20);
            this.TxtTreeNodeType.TabIndex = 14;
            // 
            // LblFullTreeName
            // 
            this.LblFullTreeName.AutoSize = true;
            this.LblFullTreeName.Location = new System.Drawing.Point(12, 105);
            this.LblFullTreeName.Name = "LblFullTreeName";
            this.LblFullTreeName.Size = new System.Drawing.Size(76, 13);
            this.LblFullTreeName.TabIndex = 15;
            this.LblFullTreeName.Text = "FullTreeName:";
            // 
            // TxtFullTreeName
            // 
            this.TxtFullTreeName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtFullTreeName.Enabled = false;
            this.TxtFullTreeName.Location = new System.Drawing.Point(144, 102);
            this.TxtFullTreeName.MaxLength = 50;
            this.TxtFullTreeName.Name = "TxtFullTreeName";
            this.TxtFullTreeName.ReadOnly = true;
            this.TxtFullTreeName.Size = new System.Drawing.Size(475, 20);
            this.TxtFullTreeName.TabIndex = 16;
            // 
            // FormTreeNodeDetail
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(631, 259);
            this.Controls.Add(this.LblFullTreeName);
            this.Controls.Add(this.TxtFullTreeName);
            this.Controls.Add(this.TxtTreeNodeType);
            this.Controls.Add(this.LblTreeNodeType);
            this.Controls.Add(this.LblTreeNodeName);
            this.Controls.Add(this.TxtTreeNodeName);
            this.Controls.Add(this.LblTreeLevel);
            this.Controls.Add(this.TxtTreeLevel);
            this.Controls.Add(this.LblDescription);
            this.Controls.Add(this.TxtDescription);
            this.Controls.Add(this.LblComment);
            this.Controls.Add(this.TxtComment);
            this.Controls.Add(this.LblPicture);
            this.Controls.Add(this.PtbPicture);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormTreeNodeDetail";
            this.Text = "FormTreeNodeDetail";
            this.Load += new System.EventHandler(this.FormTreeNodeDetail_Load);
            ((System.ComponentModel.ISupportInitialize)(this.PtbPicture)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
