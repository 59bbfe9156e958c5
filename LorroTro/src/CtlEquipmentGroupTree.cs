/*
 * Shows equipment groups and their maintenance categories as a three-level tree in an
 * ObjectListView TreeListView, and lets the user add, edit and delete entries through the context
 * menu or by double-click. Level 0 nodes are equipment groups, while level 1 and level 2 nodes are
 * maintenance categories. Each handler branches on the selected node's Level to choose the entity
 * set, the detail form and how much of the tree to reload afterwards. On load the expand and
 * children callbacks are installed before LoadData fills the roots. Every LoadData ends by
 * reapplying the column layout that SaveState stored as a comma-separated user parameter when
 * focus left the control.
 */
namespace LorroTro
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Data;
    using System.Drawing;
    using System.Linq;
    using System.Windows.Forms;
    using brideRia;
    using syreTix;

    /// <summary>
    /// User control for equipment group category tree.
    /// </summary>
    public partial class CtlEquipmentGroupTree : UserControl
    {
        /// <summary>
        /// Parameter name of the control.
        /// </summary>
        private const string CONTROL_PARAM_NAME = "CTLEQUIPMENTGROUPTREE_STATE";

        /// <summary>
        /// Gets or sets the selected node in this control.
        /// </summary>
        public HierarchicalEquipmentGroupTree SelectedNode { get; set; }

        /// <summary>
        /// Initializes a new instance of the CtlEquipmentGroupTree class.
        /// </summary>
        public CtlEquipmentGroupTree()
        {
            // InitializeComponent only builds the controls and wires the events; no data is loaded
            // until the Load event, so a freshly constructed control has an empty tree.
            this.InitializeComponent();
        }

        /// <summary>
        /// Handles leave event of the control.
        /// </summary>
        /// <param name="sender">
        /// Sender of the event.
        /// </param>
        /// <param name="e">
        /// Arguments of the event.
        /// </param>
        private void CtlEquipmentGroupTree_Leave(object sender, EventArgs e)
        {
            // Wired to Leave of both the tree and the whole control, so one focus change can store
            // the column layout more than once; each call writes the same user parameter key.
            this.SaveState();
        }

        /// <summary>
        /// Handles load event of the control.
        /// </summary>
        /// <param name="sender">
        /// Sender of the event.
        /// </param>
        /// <param name="e">
        /// Arguments of the event.
        /// </param>
        private void CtlEquipmentGroupCategoryTree_Load(object sender, EventArgs e)
        {
            // use the aspecttostring converter to overwrite the string values for 0 with an empty string
            this.OlvColCause.AspectToStringConverter = delegate(object x)
            {
                // The column value arrives boxed; casting to int? turns both null and 0 into 0, so
                // those show an empty cell while, for example, 7 shows "7".
                return ((int?)x).GetValueOrDefault() == 0 ? string.Empty : x.ToString();
            };
            // Color uses the same rule; this column is hidden in the designer, so the converter
            // only matters once the column is shown, for example through the right-click column
            // dialog or a restored layout.
            this.OlvColColor.AspectToStringConverter = delegate(object x)
            {
                return ((int?)x).GetValueOrDefault() == 0 ? string.Empty : x.ToString();
            };

            // load all datas if control is not in designmode
            if (!this.DesignMode)
            {
                // Skipped in the designer so that no database access happens there; the expand and
                // children getters must be set before roots are assigned, otherwise the tree
                // cannot tell which nodes have children.
                this.InitTlvEquipmentGroupTree();
                // Passing null rebuilds all root equipment groups from the database and then
                // restores the saved column layout.
                this.LoadData(null);
                // Replaces the designer's placeholder texts, such as the group box caption that
                // equals its control name, with entries from Globals.Lang.
                this.Translate();
            }
        }
    
        /// <summary>
        /// Handles opening event of the context menu strip.
        /// </summary>
        /// <param name="sender">
        /// Sender of the event.
        /// </param>
        /// <param name="e">
        /// Arguments of the event.
        /// </param>
        private void CmsEquipmentGroup_Opening(object sender, CancelEventArgs e)
        {
            // Menu state is decided from the current selection each time the menu opens; Add is
            // never disabled, because with no selection it creates a new equipment group instead
            // of a category.
            if (this.TlvEquipmentGroupTree.SelectedObject != null)
            {
                this.MnuEquipmentGroupCategoryDelete.Enabled = true;
                this.MnuEquipmentGroupCategoryModify.Enabled = true;
                this.MnuEquipmentGroupCategoryClone.Visible = false;
            }
            else
            {
                // With nothing selected there is no target for Delete or Modify, and their
                // handlers would do nothing anyway because both check SelectedObject for null.
                this.MnuEquipmentGroupCategoryDelete.Enabled = false;
                this.MnuEquipmentGroupCategoryModify.Enabled = false;
                this.MnuEquipmentGroupCategoryClone.Enabled = false;
            }
        }

        /// <summary>
        /// Handles click event of the Add menu strip item.
        /// </summary>
        /// <param name="sender">
        /// Sender of the event.
        /// </param>
        /// <param name="e">
        /// Arguments of the event.
        /// </param>
        private void MnuEquipmentGroupCategoryAdd_Click(object sender, EventArgs e)
        {
            try
            {
                // Errors that escape EquipmentGroupTreeAdd, such as no matching root being found
                // after the reload, end up in the message box below.
                this.EquipmentGroupTreeAdd();
            }
            catch (Exception ex)
            {
                // The localized "Exception" message gets ex.Message as its argument, and the
                // "error" entry supplies the caption.
                MessageBox.Show(
                    this,
                    Globals.Lang.GetMsg("Exception", ex.Message),
                    Globals.Lang.GetMsg("error"),
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Handles click event of the Delete menu strip item.
        /// </summary>
        /// <param name="sender">
        /// Sender of the event.
        /// </param>
        /// <param name="e">
        /// Arguments of the event.
        /// </param>
        private void MnuEquipmentGroupCategoryDelete_Click(object sender, EventArgs e)
        {
            try
            {
                // Delete catches its own database errors inside each branch; this outer catch only
                // sees what is thrown before those inner try blocks, such as a failing entity
                // query.
                this.EquipmentGroupTreeDelete();
            }
            catch (Exception ex)
            {
                MessageBox.Show(
                    this,
                    Globals.Lang.GetMsg("Exception", ex.Message),
                    Globals.Lang.GetMsg("error"),
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error);
            }
        }
        
        /// <summary>
        /// Handles click event of the Clone menu strip item.
        /// </summary>
        /// <param name="sender">
        /// Sender of the event.
        /// </param>
        /// <param name="e">
        /// Arguments of the event.
        /// </param>
        private void MnuEquipmentGroupCategoryClone_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Handles click event of the Modify menu strip item.
        /// </summary>
        /// <param name="sender">
        /// Sender of the event.
        /// </param>
        /// <param name="e">
        /// Arguments of the event.
        /// </param>
        private void MnuEquipmentGroupCategoryModify_Click(object sender, EventArgs e)
        {
            try
            {
                // EquipmentGroupTreeEdit already reports errors through ExceptionDialog, so this
                // message box is reached only if that reporting itself throws.
                this.EquipmentGroupTreeEdit();
            }
            catch (Exception ex)
            {
                MessageBox.Show(
                    this,
                    Globals.Lang.GetMsg("Exception", ex.Message),
                    Globals.Lang.GetMsg("error"),
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Deletes the selected node from the db.
        /// </summary>
        private void EquipmentGroupTreeDelete()
        {
            // With no selection there is nothing to delete, and the method returns without a
            // message.
            if (this.TlvEquipmentGroupTree.SelectedObject != null)
            {
                // Level 2 is a category whose parent is a level-1 category; after deletion only
                // that parent's children are refreshed instead of the whole tree being reloaded.
                if (((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).Level == 2)
                {
                    int id = ((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).ID;
                    // At levels 1 and 2 the node's ID is a MaintenanceCategoryID; FirstOrDefault
                    // gives null if the row no longer exists.
                    MaintenanceCategory aktElement = Globals.MmsConnector.MmsEntities.MaintenanceCategory.Where(item => item.MaintenanceCategoryID == id).FirstOrDefault();

                    try
                    {
                        // Button2 (No) is the default, so pressing Enter does not delete; the
                        // category name is passed into the localized question text. If aktElement
                        // is null, reading its name throws here and the catch below shows the
                        // error.
                        if (DialogResult.Yes ==
                            MessageBox.Show(
                                this,
                                Globals.Lang.GetMsg("CtlEquipmentGroupTreeDeleteSMCa", aktElement.MaintenanceCategoryName),
                                Globals.Lang.GetMsg("question"),
                                MessageBoxButtons.YesNo,
                                MessageBoxIcon.Question,
                                MessageBoxDefaultButton.Button2))
                        {
                            // The tree is updated only when DeleteObject reports success; on false
                            // nothing changes and no message is shown.
                            if (Globals.DbManager.DeleteObject(aktElement))
                            {
                                // The selected node object still holds its Parent link after the
                                // database delete, so it can be used to find the node to refresh.
                                HierarchicalEquipmentGroupTree aktParent = ((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).Parent;
                                // RefreshChildrenList is called on the parent before
                                // RefreshObject, so the redraw works on the parent's current
                                // Children; Expand keeps the parent open so the remaining siblings
                                // stay visible.
                                aktParent.RefreshChildrenList();
                                this.TlvEquipmentGroupTree.RefreshObject(aktParent);
                                this.TlvEquipmentGroupTree.Expand(aktParent);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show(this, ex.Message, "Error in CtlEquipementGroupTree.EquipmentGroupTreeDelete", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
                else if (((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).Level == 1)
                {
                    // Level 1 is a category directly under an equipment group; its parent is the
                    // level-0 root, which is refreshed in place rather than all roots being
                    // reloaded.
                    int id = ((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).ID;
                    MaintenanceCategory aktElement = Globals.MmsConnector.MmsEntities.MaintenanceCategory.Where(item => item.MaintenanceCategoryID == id).FirstOrDefault();
                    try
                    {
                        // Uses the "CtlEquipmentGroupTreeDeleteMaCa" question, with the same No
                        // default and the same null behavior as the level-2 branch.
                        if (DialogResult.Yes ==
                            MessageBox.Show(
                                this,
                                Globals.Lang.GetMsg("CtlEquipmentGroupTreeDeleteMaCa", aktElement.MaintenanceCategoryName),
                                Globals.Lang.GetMsg("question"),
                                MessageBoxButtons.YesNo,
                                MessageBoxIcon.Question,
                                MessageBoxDefaultButton.Button2))
                        {
                            if (Globals.DbManager.DeleteObject(aktElement))
                            {
                                HierarchicalEquipmentGroupTree aktParent = ((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).Parent;
                                aktParent.RefreshChildrenList();
                                this.TlvEquipmentGroupTree.RefreshObject(aktParent);
                                this.TlvEquipmentGroupTree.Expand(aktParent);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show(this, ex.Message, "Error in CtlEquipmentGroupTree.EquipmentGroupTreeDelete", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
                else
                {
                    // Any other level is treated as an equipment group, and its ID is looked up in
                    // the EquipmentGroup set.
                    int id = ((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).ID;
                    EquipmentGroup aktElement = Globals.MmsConnector.MmsEntities.EquipmentGroup.Where(item => item.EquipmentGroupID == id).FirstOrDefault();
                    try
                    {
                        if (DialogResult.Yes ==
                            MessageBox.Show(
                                this,
                                Globals.Lang.GetMsg("CtlEquipmentGroupTreeDeleteEqGr", aktElement.EquipmentGroupName),
                                Globals.Lang.GetMsg("question"),
                                MessageBoxButtons.YesNo,
                                MessageBoxIcon.Question,
                                MessageBoxDefaultButton.Button2))
                        {
                            if (Globals.DbManager.DeleteObject(aktElement))
                            {
                                // A root was removed, so the roots list is rebuilt from the
                                // database instead of a parent being refreshed.
                                this.LoadData(null);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show(this, ex.Message, "Error in CtlEquipmentGroupTree.EquipmentGroupTreeDelete", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
            }
        }

        /// <summary>
        /// Edits the selected node.
        /// </summary>
        private void EquipmentGroupTreeEdit()
        {
            try
            {
                // This is the same path that a double-click on the tree takes.
                this.EditObject();
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        /// <summary>
        /// Adds a child node to the selected node or a new eqiupment group without parent.
        /// </summary>
        private void EquipmentGroupTreeAdd()
        {
            // With a node selected a maintenance category is added; with no selection a new
            // equipment group is created.
            if (this.TlvEquipmentGroupTree.SelectedObject != null)
            {
                // parentId holds an EquipmentGroupID in the level-0 branch and a
                // MaintenanceCategoryID in the other branch.
                int parentId = 0;

                // Selecting an equipment group adds a top-level category to it; the form gets the
                // group ID and neither a current nor a parent category.
                if (((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).Level == 0)
                {
                    parentId = ((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).ID;
                    FormMaintenanceCategoryDetail child = new FormMaintenanceCategoryDetail();
                    child.ActEquipmentGroupID = parentId;
                    child.ActMaintenanceCategory = null;
                    child.ParentMaintenanceCategory = null;

                    if (DialogResult.OK.Equals(child.ShowDialog(this)))
                    {
                        // The full reload replaces all root objects, so the old selected node
                        // cannot be expanded and the new root is found again by its ID. First
                        // throws if the group is gone, and the Add click handler reports that.
                        this.LoadData(null);
                        this.TlvEquipmentGroupTree.Expand(this.TlvEquipmentGroupTree.Roots.Cast<HierarchicalEquipmentGroupTree>().First(g => g.ID == parentId));
                    }
                }
                else
                {
                    // For a level-2 node the new category becomes its sibling under the same
                    // level-1 parent, and for level 1 the selected node itself is the parent, so
                    // the form always receives a level-1 category as parent here.
                    if (((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).Level == 2)
                    {
                        parentId = ((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).Parent.ID;
                    }
                    else
                    {
                        parentId = ((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).ID;
                    }

                    // Include("EquipmentGroup") loads the parent's equipment group together with
                    // it, and its ID is passed to the form next; if no row matches, the next line
                    // throws a NullReferenceException.
                    MaintenanceCategory parentMaintenanceCategory = Globals.MmsConnector.MmsEntities.MaintenanceCategory.Include("EquipmentGroup").Where(item => item.MaintenanceCategoryID == parentId).FirstOrDefault();
                    FormMaintenanceCategoryDetail maintenanceCategory = new FormMaintenanceCategoryDetail();
                    maintenanceCategory.ActEquipmentGroupID = parentMaintenanceCategory.EquipmentGroup.EquipmentGroupID;
                    maintenanceCategory.ActMaintenanceCategory = null;
                    // A null current category together with a set parent is the combination used
                    // here for adding; EditObject sets both when editing a level-2 node.
                    maintenanceCategory.ParentMaintenanceCategory = parentMaintenanceCategory;
                    // The parent node taken before the modal dialog opens is the one whose children
                    // are refreshed and expanded afterwards.
                    object parent = ((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).Level == 2 ? ((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).Parent : this.TlvEquipmentGroupTree.SelectedObject;

                    if (DialogResult.OK.Equals(maintenanceCategory.ShowDialog(this)))
                    {
                        // Only the level-1 node is refreshed and expanded, so the other branches
                        // are not rebuilt and no full reload is needed.
                        HierarchicalEquipmentGroupTree child = (HierarchicalEquipmentGroupTree)parent;
                        child.RefreshChildrenList();
                        this.TlvEquipmentGroupTree.RefreshObject(child);
                        this.TlvEquipmentGroupTree.Expand(child);
                    }
                }
            }
            else
            {
                // With no selection a new equipment group form opens without any preset, and on OK
                // all roots are reloaded so that the new group appears.
                FormEquipmentGroupDetail child = new FormEquipmentGroupDetail();
                if (DialogResult.OK.Equals(child.ShowDialog(this)))
                {
                    this.LoadData(null);
                }
            }
        }

        /// <summary>
        /// Handles the double click event of the tree.
        /// </summary>
        /// <param name="sender">
        /// Sender of the event.
        /// </param>
        /// <param name="e">
        /// Arguments of the event.
        /// </param>
        private void TlvEquipmentGroupTree_DoubleClick(object sender, EventArgs e)
        {
            try
            {
                // Exceptions from EditObject, including a failed lookup, are shown in
                // ExceptionDialog rather than in a message box.
                this.EditObject();
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }
    
        /// <summary>
        /// Handles the format cell event of the tree.
        /// </summary>
        /// <param name="sender">
        /// Sender of the event.
        /// </param>
        /// <param name="e">
        /// Arguments of the event.
        /// </param>
        private void TlvEquipmentGroupTree_FormatCell(object sender, BrightIdeasSoftware.FormatCellEventArgs e)
        {
            // The cast assumes that every model in the tree is a HierarchicalEquipmentGroupTree,
            // which is the type LoadData builds the roots from.
            HierarchicalEquipmentGroupTree cat = (HierarchicalEquipmentGroupTree)e.Model;
            Color backColor;
            // The first column and level-0 rows are left alone, so they keep the row color from
            // FormatRow; the other cells of category rows get the level-1 category's color.
            if (cat.Level > 0 && e.ColumnIndex >= 1)
            {
                if (cat.Level == 2)
                {
                    // A level-2 node shows its level-1 parent's color, so one branch shares one
                    // cell color. Color.FromArgb(int) reads the value as 0xAARRGGBB, so for
                    // example 0xFF0000FF is opaque blue, and null falls back to the window color.
                    backColor = cat.Parent.Color.HasValue ? Color.FromArgb((int)cat.Parent.Color) : SystemColors.Window;
                }
                else
                {
                    backColor = cat.Color.HasValue ? Color.FromArgb((int)cat.Color) : SystemColors.Window;
                }

                e.SubItem.BackColor = backColor;
            }
        }

        /// <summary>
        /// Handles the format row event of the tree.
        /// </summary>
        /// <param name="sender">
        /// Sender of the event.
        /// </param>
        /// <param name="e">
        /// Arguments of the event.
        /// </param>
        private void TlvEquipmentGroupTree_FormatRow(object sender, BrightIdeasSoftware.FormatRowEventArgs e)
        {
            HierarchicalEquipmentGroupTree cat = (HierarchicalEquipmentGroupTree)e.Model;
            Color backColor;
            // The row color comes from the equipment group at level 0: level 2 climbs two parents,
            // level 1 climbs one, and level 0 uses its own Color.
            if (cat.Level == 2)
            {
                backColor = cat.Parent.Parent.Color.HasValue ? Color.FromArgb((int)cat.Parent.Parent.Color) : SystemColors.Window;
            }
            else if (cat.Level == 1)
            {
                backColor = cat.Parent.Color.HasValue ? Color.FromArgb((int)cat.Parent.Color) : SystemColors.Window;
            }
            else
            {
                backColor = cat.Color.HasValue ? Color.FromArgb((int)cat.Color) : SystemColors.Window;
            }

            e.Item.BackColor = backColor;
        }

        /// <summary>
        /// Handles the selected index changed event of the tree.
        /// </summary>
        /// <param name="sender">
        /// Sender of the event.
        /// </param>
        /// <param name="e">
        /// Arguments of the event.
        /// </param>
        private void TlvEquipmentGroupTree_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Mirrors the selection into the public SelectedNode, which becomes null when the
            // selection is cleared; setting SelectedNode from outside does not change the tree's
            // selection.
            this.SelectedNode = (HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject;
        }

        /// <summary>
        /// Edits the selected node.
        /// </summary>
        private void EditObject()
        {
            // Each branch loads a fresh entity by the node's ID and opens the matching detail
            // form; on OK it refreshes only the selected node through LoadData.
            if (this.TlvEquipmentGroupTree.SelectedObject != null)
            {
                int parentId = 0;

                if (((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).Level == 2)
                {
                    // For level 2 the parent category is needed both as ParentMaintenanceCategory
                    // and, through its included EquipmentGroup, for ActEquipmentGroupID.
                    parentId = ((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).Parent.ID;
                    MaintenanceCategory parentMaintenanceCategory = Globals.MmsConnector.MmsEntities.MaintenanceCategory.Include("EquipmentGroup").Where(item => item.MaintenanceCategoryID == parentId).FirstOrDefault();
                    int id = ((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).ID;
                    MaintenanceCategory aktMaintenanceCategory = Globals.MmsConnector.MmsEntities.MaintenanceCategory.Where(item => item.MaintenanceCategoryID == id).FirstOrDefault();
                    FormMaintenanceCategoryDetail frmMaintenanceCategory = new FormMaintenanceCategoryDetail();
                    frmMaintenanceCategory.ActEquipmentGroupID = parentMaintenanceCategory.EquipmentGroup.EquipmentGroupID;
                    frmMaintenanceCategory.ActMaintenanceCategory = aktMaintenanceCategory;
                    frmMaintenanceCategory.ParentMaintenanceCategory = parentMaintenanceCategory;

                    if (DialogResult.OK.Equals(frmMaintenanceCategory.ShowDialog(this)))
                    {
                        // LoadData with a node re-reads just that node's row and copies its
                        // display fields in place, so the existing node object stays in the tree
                        // instead of the roots being replaced.
                        this.LoadData((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject);
                    }
                }
                else if (((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).Level == 1)
                {
                    int id = ((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).ID;
                    MaintenanceCategory aktMaintenanceCategory = Globals.MmsConnector.MmsEntities.MaintenanceCategory.Where(item => item.MaintenanceCategoryID == id).FirstOrDefault();
                    FormMaintenanceCategoryDetail frmMaintenanceCategory = new FormMaintenanceCategoryDetail();
                    frmMaintenanceCategory.ActEquipmentGroupID = aktMaintenanceCategory.EquipmentGroup.EquipmentGroupID;
                    frmMaintenanceCategory.ActMaintenanceCategory = aktMaintenanceCategory;
                    // A level-1 category is edited with no parent category, matching how
                    // EquipmentGroupTreeAdd creates it from a level-0 node.
                    frmMaintenanceCategory.ParentMaintenanceCategory = null;

                    if (DialogResult.OK.Equals(frmMaintenanceCategory.ShowDialog(this)))
                    {
                        this.LoadData((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject);
                    }
                }
                else
                {
                    int id = ((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject).ID;
                    EquipmentGroup aktEquipmentGroup = Globals.MmsConnector.MmsEntities.EquipmentGroup.Where(item => item.EquipmentGroupID == id).FirstOrDefault();
                    FormEquipmentGroupDetail frmEquipmentGroup = new FormEquipmentGroupDetail();
                    // Level 0, and any other level not handled above, opens the equipment group
                    // form with the loaded entity.
                    frmEquipmentGroup.ActEquipmentGroup = aktEquipmentGroup;
                    if (DialogResult.OK.Equals(frmEquipmentGroup.ShowDialog(this)))
                    {
                        this.LoadData((HierarchicalEquipmentGroupTree)this.TlvEquipmentGroupTree.SelectedObject);
                    }
                }
            }
        }
        
        /// <summary>
        /// Specifies the tree listview standard declarations. 
        /// </summary>
        private void InitTlvEquipmentGroupTree()
        {
            // set callback for node expand symbols
            // Can Expand - called when the control needs to determine if a model object can be expanded. 
            // Since this can be called a lot of times during a repaint, it must be implemented efficiently!
            this.TlvEquipmentGroupTree.CanExpandGetter = delegate(object x)
            {
                // Runs on many repaints, so it only checks Children.Count; a node with an empty
                // Children list shows no expand symbol.
                return ((HierarchicalEquipmentGroupTree)x).Children.Count > 0;
            };

            // callback for children node
            // ChildrenGetter - called when the control needs to know all the model objects attached to the given model object
            this.TlvEquipmentGroupTree.ChildrenGetter = delegate(object x)
            {
                // The tree asks for children when it expands a node; this returns the node's
                // Children collection as it is, so the nodes shown are exactly its current
                // contents.
                return ((HierarchicalEquipmentGroupTree)x).Children;
            };
        }

        /// <summary>
        /// Loads all data into the tree.
        /// </summary>
        /// <param name="actModel">
        /// A certain node of the tree if not null.
        /// </param>
        public void LoadData(HierarchicalEquipmentGroupTree actModel)
        {
            try
            {
                // With a node given, only that node is re-read and updated in place; with null,
                // all roots are rebuilt.
                if (actModel != null)
                {
                    HierarchicalEquipmentGroupTree childItem;
                    // The query is chosen by Level because level-0 IDs are EquipmentGroupIDs,
                    // while level-1 and level-2 IDs are MaintenanceCategoryIDs.
                    if (actModel.Level == 0)
                    {
                        childItem = (from item in Globals.MmsConnector.MmsEntities.EquipmentGroup
                                     where item.EquipmentGroupID == actModel.ID
                                     select new HierarchicalEquipmentGroupTree
                                     {
                                         ID = item.EquipmentGroupID,
                                         Level = 0,
                                         Designation = item.EquipmentGroupName,
                                         Index = string.Empty,
                                         Color = item.Color,
                                         Name = item.EquipmentGroupName
                                     }).FirstOrDefault();
                    }
                    else if (actModel.Level == 1)
                    {
                        // Designation joins index and name, so index "A1" and name "Pump" give "A1
                        // - Pump"; EquipmentGroupID is copied from the existing node rather than
                        // read from the row.
                        childItem = (from item in Globals.MmsConnector.MmsEntities.MaintenanceCategory.Include("EquipmentGroup")
                                     where item.MaintenanceCategoryID == actModel.ID
                                     select new HierarchicalEquipmentGroupTree
                                     {
                                         ID = item.MaintenanceCategoryID,
                                         Level = actModel.Level,
                                         Designation = item.MaintenanceCategoryIndex + " - " + item.MaintenanceCategoryName,
                                         Index = item.MaintenanceCategoryIndex,
                                         Name = item.MaintenanceCategoryName,
                                         Cause = item.Cause,
                                         Color = item.Color, 
                                         OperatorAccess = item.OperatorAccess, 
                                         EquipmentGroupID = actModel.EquipmentGroupID
                                     }).FirstOrDefault();
                    }
                    else
                    {
                        // Uses the same projection as the level-1 branch, without the Include.
                        childItem = (from item in Globals.MmsConnector.MmsEntities.MaintenanceCategory
                                     where item.MaintenanceCategoryID == actModel.ID
                                     select new HierarchicalEquipmentGroupTree
                                     {
                                         ID = item.MaintenanceCategoryID,
                                         Level = actModel.Level,
                                         Designation = item.MaintenanceCategoryIndex + " - " + item.MaintenanceCategoryName,
                                         Index = item.MaintenanceCategoryIndex,
                                         Name = item.MaintenanceCategoryName,
                                         Cause = item.Cause,
                                         Color = item.Color,
                                         OperatorAccess = item.OperatorAccess, 
                                         EquipmentGroupID = actModel.EquipmentGroupID
                                     }).FirstOrDefault();
                    }

                    // Only display fields are copied, so ID, Level, EquipmentGroupID, Parent and
                    // the children stay as they were on the existing node. If the row was deleted,
                    // childItem is null and the catch below shows the error.
                    actModel.Designation = childItem.Designation;
                    actModel.Index = childItem.Index;
                    actModel.Name = childItem.Name;
                    actModel.Cause = childItem.Cause;
                    actModel.Color = childItem.Color;
                    actModel.OperatorAccess = childItem.OperatorAccess;
                    // Redraws just this node with the new values.
                    this.TlvEquipmentGroupTree.RefreshObject(actModel);
                }
                else
                {
                    // Every equipment group becomes a level-0 root with an empty Index; Cause and
                    // OperatorAccess keep their defaults, and no categories are queried here.
                    List<HierarchicalEquipmentGroupTree> data = (from item in Globals.MmsConnector.MmsEntities.EquipmentGroup
                                 select new HierarchicalEquipmentGroupTree
                                 {
                                     ID = item.EquipmentGroupID,
                                     Level = 0,
                                     Designation = item.EquipmentGroupName,
                                     Index = string.Empty,
                                     Color = item.Color,
                                     Name = item.EquipmentGroupName
                                 }).ToList();

                    // Assigning Roots replaces all previous root objects, so references to old
                    // nodes, such as a captured selection, no longer match entries in the tree.
                    this.TlvEquipmentGroupTree.Roots = data;
                }

                // Runs after both kinds of load, so the saved column layout is reapplied every
                // time data is loaded or refreshed.
                this.RestoreState();
            }
            catch (Exception e)
            {
                // The inner exception's message is shown when one exists, otherwise the outer one;
                // this error is shown but not logged.
                MessageBox.Show(e.InnerException != null ? e.InnerException.Message : e.Message);
            }
        }

        /// <summary>
        /// Translates all text of the control.
        /// </summary>
        internal void Translate()
        {
            this.GpbEquipmentGroupTree.Text = Globals.Lang.GetMsg("CtlEquipmentGroupTreeGpbEquipmentGroupTree");
            this.OlvColDesignation.Text = Globals.Lang.GetMsg("CtlEquipmentGroupTreeOlvColDesignation");
            this.OlvColIndex.Text = Globals.Lang.GetMsg("CtlEquipmentGroupTreeOlvColIndex");
            this.OlvColName.Text = Globals.Lang.GetMsg("CtlEquipmentGroupTreeOlvColName");
            this.OlvColCause.Text = Globals.Lang.GetMsg("CtlEquipmentGroupTreeOlvColCause");
            this.OlvColColor.Text = Globals.Lang.GetMsg("CtlEquipmentGroupTreeOlvColColor");
            this.OlvColOperatorAccess.Text = Globals.Lang.GetMsg("CtlEquipmentGroupTreeOlvColOperatorAccess");
            this.MnuEquipmentGroupCategoryAdd.Text = Globals.Lang.GetMsg("CtlEquipmentGroupTreeEquipmentGroupCategoryAdd");
            this.MnuEquipmentGroupCategoryDelete.Text = Globals.Lang.GetMsg("CtlEquipmentGroupTreeEquipmentGroupCategoryDelete");
            this.MnuEquipmentGroupCategoryModify.Text = Globals.Lang.GetMsg("CtlEquipmentGroupTreeEquipmentGroupCategoryModify");

            // These FilterMenuBuilder labels are static, so setting them changes the filter menu
            // texts for every ObjectListView in the process, not just for this tree.
            BrightIdeasSoftware.FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
            BrightIdeasSoftware.FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
            BrightIdeasSoftware.FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
            BrightIdeasSoftware.FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");
            // Sets the text of the right-click column chooser entry.
            this.TlvEquipmentGroupTree.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
        }

        /// <summary>
        /// Saves the state of the control in a parameter.
        /// </summary>
        private void SaveState()
        {
            try
            {
                // ObjectListView's SaveState returns the column layout as a byte array.
                byte[] state = this.TlvEquipmentGroupTree.SaveState();
                int dimension = state.Length;
                string[] savestate = new string[dimension];
                for (int i = 0; i < dimension; i++)
                {
                    // Each byte becomes its decimal text, so the bytes {12, 0, 255} are stored as
                    // "12,0,255" after the join below.
                    savestate[i] = Convert.ToString(state[i]);
                }

                string paramName = CONTROL_PARAM_NAME;
                // Stored per user under CONTROL_PARAM_NAME; RestoreState reads the same key.
                Globals.PluginParams.SetUserParam(paramName, string.Join(",", savestate));
            }
            catch (Exception exc)
            {
                // Failures here are written to the log instead of being shown, so leaving the
                // control is not interrupted by a dialog.
                string excMsg = exc.InnerException == null ? exc.Message : exc.InnerException.Message;
                string msg = "Error during save state of view module CTLEQUIPMENTGROUPTREE_STATE : " + excMsg;
                Globals.LogSystem.WriteLog(msg, true);
            }
        }

        /// <summary>
        /// Restores the state from the control.
        /// </summary>
        private void RestoreState()
        {
            try
            {
                // ToUpper leaves the already upper-case constant unchanged, so this is the same
                // key that SaveState writes.
                string paramName = CONTROL_PARAM_NAME.ToUpper();
                string value = Globals.PluginParams.GetUserParam(paramName);
                // A null value means no layout has been saved yet, and the designer layout stays
                // as it is.
                if (value != null)
                {
                    // Reverses SaveState: "12,0,255" splits into three strings that are parsed
                    // back to the bytes 12, 0 and 255. An empty string or any value outside 0 to
                    // 255 makes byte.Parse throw, which is logged below and leaves the layout
                    // unchanged.
                    string[] savestate = value.Split(new char[] { ',' });
                    int dimension = savestate.Length;
                    byte[] state = new byte[dimension];
                    for (int i = 0; i < dimension; i++)
                    {
                        state[i] = byte.Parse(savestate[i]);
                    }

                    // RestoreState applies the saved column state, and RebuildColumns then
                    // redisplays the columns with it.
                    this.TlvEquipmentGroupTree.RestoreState(state);
                    this.TlvEquipmentGroupTree.RebuildColumns();
                }
            }
            catch (Exception exc)
            {
                string excMsg = exc.InnerException == null ? exc.Message : exc.InnerException.Message;
                string msg = "Error during restore state of view module CTLEQUIPMENTGROUPTREE_STATE : " + excMsg;
                Globals.LogSystem.WriteLog(msg, true);
            }
        }
    }
}
