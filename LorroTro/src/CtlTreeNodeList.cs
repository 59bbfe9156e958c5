/*
 * Shows TreeNodeItem records from the entity context as an expandable tree in a TreeListView,
 * filtered by the tree type picked in a combo box. On Load it builds translated labels for each
 * TreeType value, fills the combo, loads one picture per node type, wires the tree's child
 * getters, loads the level-0 items and translates the captions. The Add, Modify and Delete
 * context-menu entries open FormTreeNodeDetail or call DbManager.DeleteObject, then reload the
 * tree. The view's state is stored as comma-separated bytes in a user parameter when focus leaves.
 * LoadData restores that state each time it runs.
 */
namespace LorroTro
{
    using brideRia;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Linq;
    using System.Windows.Forms;
    using LorroTro.Enumerations;
    using syreTix;

    public class CtlTreeNodeList : System.Windows.Forms.UserControl
    {
        /// <summary>
        /// Read only by FillCmbSelectTreeType to preselect the combo, so setting it after Load has
        /// no effect until the combo is filled again.
        /// </summary>
        public LorroTro.Enumerations.TreeType ActTreeType { get; set; }
        /// <summary>
        /// Mirrors the tree's selection; set to null when nothing is selected.
        /// </summary>
        public HierarchicalTreeNode SelectedNode { get; set; }

        /// <summary>
        /// Maps each TreeType's int value to its translated label; FillCmbSelectTreeType indexes it
        /// by every enum value, so it must be filled first.
        /// </summary>
        Dictionary<int, string> dTreeNodeType = new Dictionary<int, string>();

        /// <summary>
        /// While true, the tree type combo is disabled, so the shown tree type stays fixed, and
        /// double-click no longer opens the editor.
        /// </summary>
        public bool SelectionMode
        {
            get { return fSelectionMode; }
            set
            {
                fSelectionMode = value;
                CmbSelectTreeType.Enabled = !fSelectionMode;
            }
        }

        private bool fSelectionMode = false;

        /// <summary>
        /// Key of the user parameter that holds the serialized view state; it is already upper
        /// case, so RestoreState's ToUpper yields the same key that SaveState writes.
        /// </summary>
        private const string CONTROL_PARAM_NAME = "CTLTREENODELIST_STATE";

        public CtlTreeNodeList()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Wired to both this control's and the tree list's Leave event.
        /// </summary>
        private void CtlTreeNodeList_Leave(object sender, System.EventArgs e)
        {
            SaveState();
        }

        private void CtlTreeNodeList_Load(object sender, System.EventArgs e)
        {
            // These settings replace the designer's 8-bit 16x16 setup and are made before
            // GetImageList adds any images.
            ImlPicture.ColorDepth = ColorDepth.Depth32Bit;
            ImlPicture.ImageSize = new Size(32, 32);

            // Returns the node type ID as a string, the same key GetImageList uses for each
            // picture, so every row shows its node type's image.
            OlvColName.ImageGetter = delegate(object row)
            {
                HierarchicalTreeNode _HierarchicalTreeNode =
                    row as HierarchicalTreeNode;

                return _HierarchicalTreeNode.TreeNodeTypeID.ToString();
            };

            // Keeps the designer from reaching Globals and the database.
            if (!this.DesignMode)
            {
                // Built only once, since Add throws on a duplicate key if Load runs again.
                if (dTreeNodeType.Count == 0)
                {
                    foreach (TreeType _Item in Enum.GetValues(typeof(TreeType)).Cast<TreeType>())
                    {
                        // The message key is "TreeType" plus the enum member's name, so a member
                        // named X is labelled by the message "TreeTypeX".
                        dTreeNodeType.Add((int)_Item, Globals.Lang.GetMsg(String.Format("TreeType{0}", Enum.GetName(typeof(TreeType), _Item))));
                    }
                }

                // Setting the combo's SelectedItem inside FillCmbSelectTreeType can already fire
                // LoadData; the explicit LoadData below runs again once images and child getters
                // are in place.
                FillCmbSelectTreeType();
                GetImageList();
                InitTreeNode();
                LoadData();
                Translate();
            }
        }

        private void CmbSelectTreeType_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            LoadData();
        }

        /// <summary>
        /// Add stays enabled even with no selection, because adding then creates a root node;
        /// modify and delete need a selected node.
        /// </summary>
        private void CmsTreeNode_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            try
            {
                if (TlvTreeNode.SelectedObject != null)
                {
                    MnuTreeNodeAdd.Enabled = true;
                    MnuTreeNodeDelete.Enabled = true;
                    MnuTreeNodeModify.Enabled = true;
                }
                else
                {
                    MnuTreeNodeAdd.Enabled = true;
                    MnuTreeNodeDelete.Enabled = false;
                    MnuTreeNodeModify.Enabled = false;
                }
            }
            catch (System.Exception ex)
            {
                MessageBox.Show(this, "Error in CmsTreeNode_Opening: " + ex.Message,
                    Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Default values describe a new root: level 0, parent ID 0, empty parent name.
        /// </summary>
        private void MnuTreeNodeAdd_Click(object sender, System.EventArgs e)
        {
            int intTreeType;

            // handle add to root node
            int intLevel = 0;
            int intParentTreeNodeID = 0;
            string strParentFullTreeName = string.Empty;

            try
            {
                // handle add to sub node
                if (TlvTreeNode.SelectedObject != null)
                {
                    // The entity is reloaded from the database so its stored TreeLevel, not the
                    // view's copy, decides the new node's level.
                    int intTreeNodeItemID = (TlvTreeNode.SelectedObject as HierarchicalTreeNode).ID;

                    brideRia.TreeNodeItem _ActTreeNodeItem = Globals.MmsConnector.MmsEntities.TreeNodeItem
                            .Include("TreeNodeType")
                            .Where(item => item.TreeNodeItemID == intTreeNodeItemID).FirstOrDefault();

                    // A child sits one level below its parent; for example, a parent at level 1
                    // gives a new node at level 2.
                    intLevel = _ActTreeNodeItem.TreeLevel + 1;
                    intParentTreeNodeID = _ActTreeNodeItem.TreeNodeItemID; 
                    strParentFullTreeName = (TlvTreeNode.SelectedObject as HierarchicalTreeNode).TreeName;
                }

                intTreeType = (CmbSelectTreeType.SelectedItem as StringIntKvp).Pair.Value;

                // A node can only be added where a TreeNodeType exists for this tree type at
                // exactly that level; with none, the error message below is shown instead.
                brideRia.TreeNodeType _ParentTreeNodeType = Globals.MmsConnector.MmsEntities.TreeNodeType
                    .Where(item => item.TreeType == intTreeType && item.TreeLevel == intLevel)
                    .FirstOrDefault();

                if (_ParentTreeNodeType != null && _ParentTreeNodeType.TreeNodeTypeID > 0)
                {
                    FormTreeNodeDetail _FormTreeNodeDetail = new FormTreeNodeDetail();

                    _FormTreeNodeDetail.ParentTreeNodeItemID = intParentTreeNodeID;
                    _FormTreeNodeDetail.ParentFullTreeName = strParentFullTreeName;
                    _FormTreeNodeDetail.ActTreeNodeType = _ParentTreeNodeType;

                    // The tree is reloaded only when the dialog ends with OK.
                    if (DialogResult.OK.Equals(_FormTreeNodeDetail.ShowDialog(this)))
                    {
                        LoadData();
                    }
                }
                else
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("CtlTreeNodeListAddError"),
                        Globals.Lang.GetMsg("CtlTreeNodeListAddObject"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            catch (Exception sysEx)
            {
                ExceptionDialog.Show(this, sysEx);
            }
        }

        /// <summary>
        /// Deletes the selected item through DbManager and reloads only when DeleteObject returns
        /// true; exceptions are shown in a message box.
        /// </summary>
        private void MnuTreeNodeDelete_Click(object sender, System.EventArgs e)
        {
            if (TlvTreeNode.SelectedObject != null)
            {
                int intTreeNodeItemID = (TlvTreeNode.SelectedObject as HierarchicalTreeNode).ID;

                brideRia.TreeNodeItem _ActTreeNodeItem = Globals.MmsConnector.MmsEntities.TreeNodeItem
                        .Where(item => item.TreeNodeItemID == intTreeNodeItemID).FirstOrDefault();

                try
                {
                    // The lookup above sits outside the try, so only the delete and reload are
                    // covered by this handler.
                    if (Globals.DbManager.DeleteObject(_ActTreeNodeItem))
                    {
                        LoadData();
                    }
                }
                catch (Exception ex)
                {
                    MessageBox.Show(this, ex.Message, "Error in MnuTreeNodeDelete_Click",
                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        private void MnuTreeNodeModify_Click(object sender, System.EventArgs e)
        {
            try
            {
                EditObject();
            }
            catch (Exception sysEx)
            {
                ExceptionDialog.Show(this, sysEx);
            }
        }

        /// <summary>
        /// Double-click edits the node unless the control is in selection mode.
        /// </summary>
        private void TlvTreeNode_MouseDoubleClick(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            try
            {
                if (!fSelectionMode)
                {
                    EditObject();
                }
            }
            catch (Exception sysEx)
            {
                ExceptionDialog.Show(this, sysEx);
            }
        }

        private void TlvTreeNode_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            this.SelectedNode = TlvTreeNode.SelectedObject as HierarchicalTreeNode;
        }

        /// <summary>
        /// Opens the detail form for the selected node with its stored parent and node type; unlike
        /// adding, the existing entity is passed in as ActTreeNodeItem.
        /// </summary>
        private void EditObject()
        {
            if (TlvTreeNode.SelectedObject != null)
            {
                int intTreeNodeItemID = (TlvTreeNode.SelectedObject as HierarchicalTreeNode).ID;

                brideRia.TreeNodeItem _ActTreeNodeItem = Globals.MmsConnector.MmsEntities.TreeNodeItem
                        .Include("TreeNodeType")
                        .Where(item => item.TreeNodeItemID == intTreeNodeItemID).FirstOrDefault();

                FormTreeNodeDetail _FormTreeNodeDetail = new FormTreeNodeDetail();

                // With no TreeNodeItem2 on the entity, parent ID 0 is passed.
                _FormTreeNodeDetail.ParentTreeNodeItemID = _ActTreeNodeItem.TreeNodeItem2 != null ? _ActTreeNodeItem.TreeNodeItem2.TreeNodeItemID : 0;
                // The parent's name comes from the view's node, not from the entity.
                _FormTreeNodeDetail.ParentFullTreeName = (TlvTreeNode.SelectedObject as HierarchicalTreeNode).Parent != null ? (TlvTreeNode.SelectedObject as HierarchicalTreeNode).Parent.TreeName : string.Empty;
                _FormTreeNodeDetail.ActTreeNodeType = _ActTreeNodeItem.TreeNodeType;
                _FormTreeNodeDetail.ActTreeNodeItem = _ActTreeNodeItem;

                if (DialogResult.OK.Equals(_FormTreeNodeDetail.ShowDialog(this)))
                {
                    LoadData();
                }
            }
        }

        /// <summary>
        /// Adds one entry per TreeType value, holding the translated label and the int value, and
        /// preselects the one equal to ActTreeType; with no match nothing is selected and LoadData
        /// falls back to tree type 0.
        /// </summary>
        private void FillCmbSelectTreeType()
        {
            StringIntKvp _SelectedItem = null;

            CmbSelectTreeType.Items.Clear();

            foreach (TreeType _Item in Enum.GetValues(typeof(TreeType)).Cast<TreeType>())
            {
                StringIntKvp _ListItem = new StringIntKvp(new KeyValuePair<string, int>(dTreeNodeType[(int)_Item], (int)_Item));

                CmbSelectTreeType.Items.Add(_ListItem);

                if (this.ActTreeType == _Item)
                {
                    _SelectedItem = _ListItem;
                }
            }

            if (_SelectedItem != null)
            {
                CmbSelectTreeType.SelectedItem = _SelectedItem;
            }
        }

        /// <summary>
        /// Loads every TreeNodeType and turns its stored picture bytes into an Image, keyed by the
        /// type ID as a string; types without a picture get no image, and any error is shown in a
        /// message box.
        /// </summary>
        private void GetImageList()
        {
            try
            {
                List<brideRia.TreeNodeType> TreeNodeTypeEntities = Globals.MmsConnector.MmsEntities.TreeNodeType.Select(item => item).ToList();
                ImlPicture.Images.Clear();

                // convert image stored in database to System.Drawing.Image
                ImageConverter _ImageConverter = new ImageConverter();

                foreach (brideRia.TreeNodeType _TreeNodeTypeEntity in TreeNodeTypeEntities)
                {
                    if (_TreeNodeTypeEntity.Picture != null)
                    {
                        Image _Image = _ImageConverter.ConvertFrom(_TreeNodeTypeEntity.Picture) as Image;
                        ImlPicture.Images.Add(_TreeNodeTypeEntity.TreeNodeTypeID.ToString(), _Image);
                    }
                }
            }
            catch (System.Exception ex)
            {
                MessageBox.Show(this, ex.Message, "Error in  GetImageList", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// A node is expandable only when its Children list is non-empty, and the tree takes that
        /// same list as its children.
        /// </summary>
        private void InitTreeNode()
        {
            this.TlvTreeNode.CanExpandGetter = delegate(object x)
            {
                return (x as HierarchicalTreeNode).Children.Count > 0;
            };

            this.TlvTreeNode.ChildrenGetter = delegate(object x)
            {
                return (x as HierarchicalTreeNode).Children;
            };
        }

        /// <summary>
        /// Only level-0 items of the chosen tree type are loaded as roots; deeper levels come from
        /// each node's Children through the getters set in InitTreeNode.
        /// </summary>
        public void LoadData()
        {
            try
            {
                // With no combo selection the query uses tree type 0.
                int intTreeType = (CmbSelectTreeType.SelectedItem == null) ? 0 : (CmbSelectTreeType.SelectedItem as StringIntKvp).Pair.Value;

                List<HierarchicalTreeNode> TreeNodes = Globals.MmsConnector.MmsEntities.TreeNodeItem
                    .Where(item => item.TreeType == intTreeType && item.TreeLevel == 0)
                    .Select(item => new HierarchicalTreeNode
                    {
                        ID = item.TreeNodeItemID,
                        TreeNodeTypeID = item.TreeNodeType.TreeNodeTypeID,
                        TreeName = item.TreeNodeItemName,
                        Name = item.TreeNodeItemName,
                        Description = item.Description,
                        Comment = item.Comment,
                    }).ToList();

                // EntityType is set in memory on each root after the query has run.
                foreach (HierarchicalTreeNode _TreeNode in TreeNodes)
                {
                    _TreeNode.EntityType = typeof(TreeNodeItem);
                }

                // Replacing Roots discards the old view, so the tree is expanded and the saved
                // view state is applied again after each load.
                this.TlvTreeNode.Roots = TreeNodes;
                this.TlvTreeNode.ExpandAll();
                RestoreState();
            }
            catch (Exception plEx)
            {
                // Shows the inner exception's message when there is one, else the outer one.
                MessageBox.Show(plEx.InnerException != null ? plEx.InnerException.Message : plEx.Message);
            }
        }

        public void Translate()
        {
            this.GpbTreeNodeList.Text = Globals.Lang.GetMsg("CtlTreeNodeListGpbTreeNodeList");
            this.LblSelectTreeType.Text = Globals.Lang.GetMsg("CtlTreeNodeListLblSelectTreeType");
            this.OlvColName.Text = Globals.Lang.GetMsg("CtlTreeNodeListOlvColName");
            this.OlvColDescription.Text = Globals.Lang.GetMsg("CtlTreeNodeListOlvColDescription");
            this.OlvColComment.Text = Globals.Lang.GetMsg("CtlTreeNodeListOlvColComment");
            this.MnuTreeNodeAdd.Text = Globals.Lang.GetMsg("CtlTreeNodeListMnuTreeNodeAdd");
            this.MnuTreeNodeDelete.Text = Globals.Lang.GetMsg("CtlTreeNodeListMnuTreeNodeDelete");
            this.MnuTreeNodeModify.Text = Globals.Lang.GetMsg("CtlTreeNodeListMnuTreeNodeModify");
            // These FilterMenuBuilder labels are static, so they change the filter menu text for
            // every ObjectListView in the process, not only this one.
            BrightIdeasSoftware.FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
            BrightIdeasSoftware.FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
            BrightIdeasSoftware.FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
            BrightIdeasSoftware.FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");
            this.TlvTreeNode.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
        }

        /// <summary>
        /// Writes the tree list's state bytes as comma-separated decimal numbers; for example,
        /// bytes 1, 200 and 7 are stored as "1,200,7". Failures are logged, not shown.
        /// </summary>
        private void SaveState()
        {
            try
            {
                byte[] state = this.TlvTreeNode.SaveState();
                var binaryAsString = new string[state.Length];

                for (int i = 0; i < state.Length; i++)
                {
                    binaryAsString[i] = Convert.ToString(state[i]);
                }

                string key = CtlTreeNodeList.CONTROL_PARAM_NAME;

                Globals.PluginParams.SetUserParam(key, String.Join(",", binaryAsString));
            }
            catch (Exception ex)
            {
                string strMessage = (ex.InnerException == null) ? ex.Message : ex.InnerException.Message;
                string strLogging = "Error during save state of view module " + CtlTreeNodeList.CONTROL_PARAM_NAME + " : " + strMessage;
                Globals.LogSystem.WriteLog(strLogging, true);
            }
        }

        /// <summary>
        /// Reverses SaveState: splits the stored text on commas, parses each part as a byte and
        /// applies the result. A null value means nothing is stored and is skipped.
        /// </summary>
        private void RestoreState()
        {
            try
            {
                // look up parameter in table
                string key = CtlTreeNodeList.CONTROL_PARAM_NAME.ToUpper();
                string strParamValue = Globals.PluginParams.GetUserParam(key);

                if (strParamValue != null)
                {
                    string[] asString = strParamValue.Split(new char[] { ',' });
                    int arrayLength = asString.Length;
                    byte[] state = new byte[arrayLength];

                    for (int index = 0; index < arrayLength; index++)
                    {
                        // An empty or malformed part makes byte.Parse throw; the catch below logs
                        // it and the view keeps its current state.
                        state[index] = byte.Parse(asString[index]);
                    }

                    this.TlvTreeNode.RestoreState(state);
                    // Columns are rebuilt so the restored column layout takes effect.
                    this.TlvTreeNode.RebuildColumns();
                }
            }
            catch (Exception ex)
            {
                string strMessage = (ex.InnerException == null) ? ex.Message : ex.InnerException.Message;
                string strLogging = "Error during restore state of view module " + CtlTreeNodeList.CONTROL_PARAM_NAME + " : " + strMessage;
                Globals.LogSystem.WriteLog(strLogging, true);
            }
        }

        /// <summary>
        /// Owns the image list and context menu so Dispose releases them with the control.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private BrightIdeasSoftware.OLVColumn OlvColPicture;
        private System.Windows.Forms.ImageList ImlPicture;
        private System.Windows.Forms.ComboBox CmbSelectTreeType;
        private System.Windows.Forms.Label LblSelectTreeType;
        private BrightIdeasSoftware.TreeListView TlvTreeNode;
        private BrightIdeasSoftware.OLVColumn OlvColName;
        private BrightIdeasSoftware.OLVColumn OlvColDescription;
        private BrightIdeasSoftware.OLVColumn OlvColComment;
        private System.Windows.Forms.GroupBox GpbTreeNodeList;
        private System.Windows.Forms.ContextMenuStrip CmsTreeNode;
        private System.Windows.Forms.ToolStripMenuItem MnuTreeNodeAdd;
        private System.Windows.Forms.ToolStripMenuItem MnuTreeNodeModify;
        private System.Windows.Forms.ToolStripMenuItem MnuTreeNodeDelete;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Lays out a group box holding a split container: a fixed 32-pixel top panel with the
        /// label and the tree type combo, and below it the tree list in virtual details mode. The
        /// tree list uses the context menu and image list, and its event handlers are wired here.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.ImlPicture = new System.Windows.Forms.ImageList(this.components);
            this.OlvColPicture = new BrightIdeasSoftware.OLVColumn();
            this.GpbTreeNodeList = new System.Windows.Forms.GroupBox();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.LblSelectTreeType = new System.Windows.Forms.Label();
            this.CmbSelectTreeType = new System.Windows.Forms.ComboBox();
            this.TlvTreeNode = new BrightIdeasSoftware.TreeListView();
            this.OlvColName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColDescription = new BrightIdeasSoftware.OLVColumn();
            this.OlvColComment = new BrightIdeasSoftware.OLVColumn();
            this.CmsTreeNode = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.MnuTreeNodeAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuTreeNodeModify = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuTreeNodeDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.GpbTreeNodeList.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.TlvTreeNode)).BeginInit();
            this.CmsTreeNode.SuspendLayout();
            this.SuspendLayout();
            // 
            // ImlPicture
            // 
            this.ImlPicture.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.ImlPicture.ImageSize = new System.Drawing.Size(16, 16);
            this.ImlPicture.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // OlvColPicture
            // 
            this.OlvColPicture.AspectName = "Picture";
            this.OlvColPicture.DisplayIndex = 0;
            this.OlvColPicture.IsVisible = false;
            this.OlvColPicture.Text = "Picture";
            this.OlvColPicture.Width = 50;
            // 
            // GpbTreeNodeList
            // 
            this.GpbTreeNodeList.Controls.Add(this.splitContainer1);
            this.GpbTreeNodeList.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GpbTreeNodeList.Location = new System.Drawing.Point(0, 0);
            this.GpbTreeNodeList.Name = "GpbTreeNodeList";
            this.GpbTreeNodeList.Size = new System.Drawing.Size(860, 500);
            this.GpbTreeNodeList.TabIndex = 0;
            this.GpbTreeNodeList.TabStop = false;
            this.GpbTreeNodeList.Text = "GpbTreeNodeList";
            // 
            // splitContainer1
            // 
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainer1.IsSplitterFixed = true;
            this.splitContainer1.Location = new System.Drawing.Point(3, 16);
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
            this.splitContainer1.Panel1.Controls.Add(this.LblSelectTreeType);
            this.splitContainer1.Panel1.Controls.Add(this.CmbSelectTreeType);
            this.splitContainer1.Panel2.Controls.Add(this.TlvTreeNode);
            this.splitContainer1.Size = new System.Drawing.Size(854, 481);
            this.splitContainer1.SplitterDistance = 32;
            this.splitContainer1.SplitterWidth = 1;
            this.splitContainer1.TabIndex = 23;
            // 
            // LblSelectTreeType
            // 
            this.LblSelectTreeType.AutoSize = true;
            this.LblSelectTreeType.Location = new System.Drawing.Point(3, 9);
            this.LblSelectTreeType.Name = "LblSelectTreeType";
            this.LblSelectTreeType.Size = new System.Drawing.Size(75, 13);
            this.LblSelectTreeType.TabIndex = 1;
            this.LblSelectTreeType.Text = "LblSelectType";
            // 
            // CmbSelectTreeType
            // 
            this.CmbSelectTreeType.FormattingEnabled = true;
            this.CmbSelectTreeType.Location = new System.Drawing.Point(99, 6);
            this.CmbSelectTreeType.Name = "CmbSelectTreeType";
            this.CmbSelectTreeType.Size = new System.Drawing.Size(168, 21);
            this.CmbSelectTreeType.TabIndex = 8;
            this.CmbSelectTreeType.SelectedIndexChanged += new System.EventHandler(this.CmbSelectTreeType_SelectedIndexChanged);
            // 
            // TlvTreeNode
            // 
            this.TlvTreeNode.AllColumns.Add(this.OlvColName);
            this.TlvTreeNode.AllColumns.Add(this.OlvColDescription);
            this.TlvTreeNode.AllColumns.Add(this.OlvColComment);
            this.TlvTreeNode.CellEditUseWholeCell = false;
            this.TlvTreeNode.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColName,
            this.OlvColDescription,
            this.OlvColComment});
            this.TlvTreeNode.ContextMenuStrip = this.CmsTreeNode;
            this.TlvTreeNode.Cursor = System.Windows.Forms.Cursors.Default;
            this.TlvTreeNode.Dock = System.Windows.Forms.DockStyle.Fill;
            this.TlvTreeNode.FullRowSelect = true;
            this.TlvTreeNode.Location = new System.Drawing.Point(0, 0);
            this.TlvTreeNode.Name = "TlvTreeNode";
            this.TlvTreeNode.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.ModelDialog;
            this.TlvTreeNode.ShowGroups = false;
            this.TlvTreeNode.Size = new System.Drawing.Size(854, 448);
            this.TlvTreeNode.SmallImageList = this.ImlPicture;
            this.TlvTreeNode.TabIndex = 0;
            this.TlvTreeNode.UseCompatibleStateImageBehavior = false;
            this.TlvTreeNode.View = System.Windows.Forms.View.Details;
            this.TlvTreeNode.VirtualMode = true;
            this.TlvTreeNode.SelectedIndexChanged += new System.EventHandler(this.TlvTreeNode_SelectedIndexChanged);
            this.TlvTreeNode.Leave += new System.EventHandler(this.CtlTreeNodeList_Leave);
            this.TlvTreeNode.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.TlvTreeNode_MouseDoubleClick);
            // 
            // OlvColName
            // 
            this.OlvColName.AspectName = "Name";
            this.OlvColName.Text = "Name";
            this.OlvColName.Width = 200;
            // 
            // OlvColDescription
            // 
            this.OlvColDescription.AspectName = "Description";
            this.OlvColDescription.Text = "Description";
            this.OlvColDescription.Width = 200;
            // 
            // OlvColComment
            // 
            this.OlvColComment.AspectName = "Comment";
            this.OlvColComment.Text = "Comment";
            this.OlvColComment.Width = 200;
            // 
            // CmsTreeNode
            // 
            this.CmsTreeNode.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MnuTreeNodeAdd,
            this.MnuTreeNodeModify,
            this.MnuTreeNodeDelete});
            this.CmsTreeNode.Name = "CmsUserUserRole";
            this.CmsTreeNode.Size = new System.Drawing.Size(113, 70);
            this.CmsTreeNode.Opening += new System.ComponentModel.CancelEventHandler(this.CmsTreeNode_Opening);
            // 
            // MnuTreeNodeAdd
            // 
            this.MnuTreeNodeAdd.Name = "MnuTreeNodeAdd";
            this.MnuTreeNodeAdd.Size = new System.Drawing.Size(112, 22);
            this.MnuTreeNodeAdd.Text = "Add";
            this.MnuTreeNodeAdd.Click += new System.EventHandler(this.MnuTreeNodeAdd_Click);
            // 
            // MnuTreeNodeModify
            // 
            this.MnuTreeNodeModify.Name = "MnuTreeNodeModify";
            this.MnuTreeNodeModify.Size = new System.Drawing.Size(112, 22);
            this.MnuTreeNodeModify.Text = "Modify";
            this.MnuTreeNodeModify.Click += new System.EventHandler(this.MnuTreeNodeModify_Click);
            // 
            // MnuTreeNodeDelete
            // 
            this.MnuTreeNodeDelete.Name = "MnuTreeNodeDelete";
            this.MnuTreeNodeDelete.Size = new System.Drawing.Size(112, 22);
            this.MnuTreeNodeDelete.Text = "Delete";
            this.MnuTreeNodeDelete.Click += new System.EventHandler(this.MnuTreeNodeDelete_Click);
            // 
            // CtlTreeNodeList
            // 
            this.Controls.Add(this.GpbTreeNodeList);
            this.Name = "CtlTreeNodeList";
            this.Size = new System.Drawing.Size(860, 500);
            this.Load += new System.EventHandler(this.CtlTreeNodeList_Load);
            this.Leave += new System.EventHandler(this.CtlTreeNodeList_Leave);
            this.GpbTreeNodeList.ResumeLayout(false);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel1.PerformLayout();
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.TlvTreeNode)).EndInit();
            this.CmsTreeNode.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
