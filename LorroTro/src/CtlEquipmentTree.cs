/*
 * Shows one equipment record and its descendants in a tree list, lets the user add, modify and
 * delete equipment through a context menu and detail dialogs, and keeps the tree's view state per
 * user. On load it fills the group combo, installs the tree's child delegates, loads the data and
 * applies translated texts. LoadData is the shared refresh: a group change and every confirmed
 * add, edit or delete call it, and it ends by restoring the saved view state. ActEquipment picks
 * the root and is protected from deletion, and ActEquipmentGroup preselects the combo. The view
 * state is saved whenever the control or the tree loses focus.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using BrightIdeasSoftware;
using brideRia;
using LorroTro.Enumerations;
using syreTix;

namespace LorroTro
{
    public partial class CtlEquipmentTree : UserControl
    {


        /// <summary>
        /// Key under which the tree's serialized state is stored in the user parameters; SaveState
        /// and RestoreState both use it, so renaming it drops any layout saved before.
        /// </summary>
        private const String CONTROL_PARAM_NAME = "CTLEQUIPMENTTREE_STATE";


        public CtlEquipmentTree()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Equipment shown as the single tree root; LoadData queries by its ID, and the context
        /// menu disables Delete when this record is selected.
        /// </summary>
        public Equipment ActEquipment
        {
            get;
            set;
        }


        /// <summary>
        /// Group to preselect in the combo; FillCmbSelectEquipmentGroup compares it with == against
        /// each loaded group entity.
        /// </summary>
        public EquipmentGroup ActEquipmentGroup
        {
            get;
            set;
        }


        /// <summary>
        /// Wired to both the control's and the tree's Leave events, so the state can be written
        /// more than once per focus change.
        /// </summary>
        private void CtlEquipmentTree_Leave(object sender, EventArgs e)
        {
            SaveState();
        }

        private void CtlEquipmentTree_Load(object sender, EventArgs e)
        {
            // Overrides the designer's 8-bit 16x16 setting at run time; changing ImageSize clears
            // any images already in the list.
            ImlPicture.ColorDepth = ColorDepth.Depth32Bit;
            ImlPicture.ImageSize = new Size(32, 32);

            // Skipped in the designer because every step below reads Globals and the database.
            if (!DesignMode)
            {
                // Must run before LoadData, which casts the combo's SelectedItem; selecting an
                // item here also raises SelectedIndexChanged, so LoadData can already run once
                // before the tree delegates are installed.
                FillCmbSelectEquipmentGroup();
                InitTlvEquipment();
                LoadData();
                Translate();
            }
        }

        private void CmsEquipmentTree_Opening(object sender, CancelEventArgs e)
        {
            try
            {
                // Add and Modify need a selected row; with no selection all three items are
                // disabled but the menu still opens.
                if (TlvEquipment.SelectedObject != null)
                {
                    int actEquipmentID = ((HierarchicalEquipment)TlvEquipment.SelectedObject).ID;
                    // Deleting the displayed root is blocked; with no ActEquipment every selected
                    // row may be deleted.
                    bool isActEquipment = (ActEquipment != null) ? ActEquipment.EquipmentID == actEquipmentID : false;

                    MnuEquipmentAdd.Enabled = true;
                    MnuEquipmentDelete.Enabled = !isActEquipment;
                    MnuEquipmentModify.Enabled = true;
                }
                else
                {
                    MnuEquipmentAdd.Enabled = false;
                    MnuEquipmentDelete.Enabled = false;
                    MnuEquipmentModify.Enabled = false;
                }

            }
            catch (Exception ex)
            {
                MessageBox.Show(this, "Error in CmsEquipmentTree_Opening: " + ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK,
                                       MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Re-reads the entity by the selected row's ID so the deletion works on the tracked
        /// entity, not on the display object.
        /// </summary>
        private void MnuEquipmentDelete_Click(object sender, EventArgs e)
        {
            if (TlvEquipment.SelectedObject != null)
            {
                int actEquipmentID = ((HierarchicalEquipment)TlvEquipment.SelectedObject).ID;
                Equipment equipment = Globals.MmsConnector.MmsEntities.Equipment.Where(item => item.EquipmentID == actEquipmentID).FirstOrDefault();
                try
                {
                    // The confirmation defaults to No (Button2), so pressing Enter does not
                    // delete.
                    if ((DialogResult.Yes.Equals(MessageBox.Show(
                        this,
                        Globals.Lang.GetMsg("CtlEquipmentListEquipmentDeleteAsk", equipment.EquipmentName),
                        Globals.Lang.GetMsg("question"),
                        MessageBoxButtons.YesNo,
                        MessageBoxIcon.Question,
                        MessageBoxDefaultButton.Button2))))
                    {
                        // The tree reloads only when DeleteObject reports success; exceptions from
                        // the prompt or the delete are shown in a message box.
                        if (Globals.DbManager.DeleteObject(equipment))
                        {
                            LoadData();
                        }
                    }
                }
                catch (Exception ex)
                {
                    MessageBox.Show(this, ex.Message, "Error in CtlEquipmentTree.MnuEquipmentDelete_Click",
                                                MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        private void MnuEquipmentModify_Click(object sender, EventArgs e)
        {
            // Calls EditObject without the ExceptionDialog wrapper used by double-click.
            EditObject();
        }

        private void MnuEquipmentAdd_Click(object sender, EventArgs e)
        {
            // Adding requires a selected group; without one the command does nothing.
            if (CmbSelectEquipmentGroup.SelectedIndex >= 0)
            {
                FormEquipmentTypeSelection formEquipmentTypeSelection = new FormEquipmentTypeSelection();
                formEquipmentTypeSelection.ShowDialog(this);
                // Null when the type dialog is closed without a choice, which ends the add.
                EquipmentType equipmentType = formEquipmentTypeSelection.ActEquipmentType;

                if (equipmentType != null)
                {
                    try
                    {
                        FormEquipmentDetail formEquipmentDetail = new FormEquipmentDetail();
                        formEquipmentDetail.node = null;
                        formEquipmentDetail.ActEquipmentType = equipmentType;
                        // The selected row, if any, becomes the parent of the new equipment; with
                        // no selection it is created without a parent.
                        if (TlvEquipment.SelectedObject != null)
                        {
                            int actEquipmentID = ((HierarchicalEquipment)TlvEquipment.SelectedObject).ID;
                            // Eager-loads the tree node items and the department in the same query
                            // so the detail form gets them with the parent.
                            Equipment equipment = Globals.MmsConnector.MmsEntities.Equipment.Include("TreeNodeItem")
                                                                                .Include("TreeNodeItem1")
                                                                                .Include("TreeNodeItem2")
                                                                                .Include("Department")
                                                                                .Where(item => item.EquipmentID == actEquipmentID).FirstOrDefault();
                            formEquipmentDetail.ParentEquipment = equipment;
                        }
                        // Reset before every detail dialog, here and in EditObject.
                        Globals.bSelectedNode = false;
                        formEquipmentDetail.ShowDialog();
                        if (formEquipmentDetail.DialogResult == DialogResult.OK)
                        {
                            // Only an OK result refreshes the tree; any other close leaves it
                            // unchanged.
                            LoadData();
                        }
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show(this, ex.Message, "Exception lors de l'édition d'un équipment", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
            }
        }

        private void TlvEquipment_DoubleClick(object sender, EventArgs e)
        {
            try
            {
                // Exceptions thrown outside EditObject's own try block, such as by the entity
                // lookup, end up in the ExceptionDialog.
                EditObject();
            }
            catch (Exception exception)
            {
                ExceptionDialog.Show(this, exception);
            }
        }

        private void CmbSelectEquipmentGroup_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Ignores the -1 index raised when the combo is cleared or left without a selection.
            if (CmbSelectEquipmentGroup.SelectedIndex >= 0)
            {
                LoadData();
            }
        }

        private void TlvMaintenanceCategory_SelectedIndexChanged(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Shared by the Modify menu item and double-click; opens the detail form for the selected
        /// row and reloads on OK.
        /// </summary>
        private void EditObject()
        {
            if (TlvEquipment.SelectedObject != null)
            {
                int actEquipmentID = ((HierarchicalEquipment)TlvEquipment.SelectedObject).ID;
                Equipment equipment = Globals.MmsConnector.MmsEntities.Equipment.Where(item => item.EquipmentID == actEquipmentID).FirstOrDefault();
                // A row whose ID no longer matches a database record is silently ignored.
                if (equipment != null)
                {
                    try
                    {
                        FormEquipmentDetail formEquipmentDetail = new FormEquipmentDetail();
                        formEquipmentDetail.node = null;
                        formEquipmentDetail.ActEquipmentType = equipment.EquipmentType;
                        formEquipmentDetail.ActEquipmentID = equipment.EquipmentID;
                        // Equipment2 is passed as the parent only when set, so top-level equipment
                        // opens with no parent.
                        if (equipment.Equipment2 != null)
                        {
                            formEquipmentDetail.ParentEquipment = equipment.Equipment2;
                        }
                        Globals.bSelectedNode = false;
                        formEquipmentDetail.ShowDialog();
                        if (formEquipmentDetail.DialogResult == DialogResult.OK)
                        {
                            LoadData();
                        }
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show(this, ex.Message, "Exception lors de l'édition d'un équipment", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
            }
        }

        private void FillCmbSelectEquipmentGroup()
        {
            // Remembers the combo item built for ActEquipmentGroup so it can be selected after the
            // loop.
            StringIntKvp stringIntKvp = null;
            CmbSelectEquipmentGroup.Items.Clear();
            List<EquipmentGroup> equipmentGroups = Globals.MmsConnector.MmsEntities.EquipmentGroup                                                        
                                                        .Select(item => item)
                                                        .OrderBy(x => x.EquipmentGroupName)
                                                        .ToList();
            foreach (EquipmentGroup equipmentGroup in equipmentGroups)
            {
                // Each item holds the group name for display and its ID as the value that LoadData
                // reads.
                StringIntKvp newStringIntKvp = new StringIntKvp(new KeyValuePair<string, int>(equipmentGroup.EquipmentGroupName, equipmentGroup.EquipmentGroupID));
                CmbSelectEquipmentGroup.Items.Add(newStringIntKvp);
                if (ActEquipmentGroup == equipmentGroup)
                {
                    stringIntKvp = newStringIntKvp;
                }
            }

            // Selection priority: the matching ActEquipmentGroup, else the first group by name,
            // else no selection when there are no groups.
            if (stringIntKvp != null)
            {
                CmbSelectEquipmentGroup.SelectedItem = stringIntKvp;
            }
            else if (CmbSelectEquipmentGroup.Items.Count > 0)
            {
                CmbSelectEquipmentGroup.SelectedIndex = 0;
            }
            else
            {
                CmbSelectEquipmentGroup.SelectedIndex = -1;
            }
        }


        private void InitTlvEquipment()
        {
            // Both delegates cast every model to HierarchicalEquipment; a node is expandable only
            // when its Children list is non-empty.
            TlvEquipment.CanExpandGetter  = delegate(Object x) { return (x as HierarchicalEquipment).Children.Count > 0; };
            TlvEquipment.ChildrenGetter   = delegate(Object x) { return (x as HierarchicalEquipment).Children; };
        }


        private void GetImageList()
        {
            try
            {
                List<brideRia.TreeNodeType> treeNodeTypes = Globals.MmsConnector.MmsEntities.TreeNodeType.Select(item => item).ToList();
                ImlPicture.Images.Clear();
                ImageConverter ic = new ImageConverter();

                foreach (brideRia.TreeNodeType treeNodeType in treeNodeTypes)
                {
                    if (treeNodeType.Picture != null)
                    {
                        Image img = (Image)ic.ConvertFrom(treeNodeType.Picture);
                        ImlPicture.Images.Add(treeNodeType.TreeNodeTypeID.ToString(), img);
                    }
                }
            }
            catch (Exception exception)
            {
                MessageBox.Show(this, exception.Message, "Error in  GetImageList",
                                        MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

        }

        /// <summary>
        /// Rebuilds the tree from the database; it is public so a host can refresh the view after
        /// changing ActEquipment.
        /// </summary>
        public void LoadData()
        {
            try
            {

                // Without ActEquipment the query looks for ID 0, which normally yields no roots
                // and an empty tree.
                int actEquipmentID = (ActEquipment != null) ? ActEquipment.EquipmentID : 0;
                // With no combo selection this cast throws, and the catch shows the message
                // instead of loading.
                int intEquipmentGroup = ((StringIntKvp)CmbSelectEquipmentGroup.SelectedItem).Pair.Value;
                // Only the record matching actEquipmentID becomes a root; its descendants come
                // later through ChildrenGetter, and each root carries the combo's group ID.
                List<HierarchicalEquipment> roots = Globals.MmsConnector.MmsEntities.Equipment
                    .Where(item => item.EquipmentID == actEquipmentID)
                    .Select(item => new HierarchicalEquipment
                                        {
                                            ID = item.EquipmentID,
                                            Name = item.EquipmentName,
                                            StateInt = item.EquipmentState,
                                            EquipmentTypeID = item.EquipmentType.EquipmentTypeID,
                                            EquipmentTypeName = item.EquipmentType.EquipmentTypeName,
                                            Description = item.Description,
                                            EquipmentGroupID = intEquipmentGroup
                                        })
                    .ToList();
                foreach (HierarchicalEquipment root in roots)
                {
                    // Builds a message key from the enum member name: a StateInt whose name is,
                    // say, Active gives the key "EquipmentStateActive"; an undefined value gives a
                    // null name and the key "EquipmentState".
                    root.State = Globals.Lang.GetMsg("EquipmentState" + Enum.GetName(typeof(EquipmentState), root.StateInt));
                }

                // Assigning Roots replaces the whole tree, and ExpandAll then opens every level.
                TlvEquipment.Roots = roots;
                TlvEquipment.ExpandAll();

                // Runs after every reload, so saved column settings are reapplied each time the
                // data changes.
                RestoreState();



            }
            catch (Exception exception)
            {
                // Shows the inner exception's message when there is one, which often holds the
                // database error.
                MessageBox.Show(exception.InnerException != null ? exception.InnerException.Message : exception.Message);
            }
        }

        private void Translate()
        {
            // All visible texts come from Globals.Lang, replacing the designer placeholders.
            GpbEquipmentTree.Text           = Globals.Lang.GetMsg("CtlEquipmentTreeGpbEquipmentTree");
            LblSelectEquipmentGroup.Text    = Globals.Lang.GetMsg("CtlEquipmentTreeLblSelectEquipmentGroup");
            OlvColName.Text                 = Globals.Lang.GetMsg("CtlEquipmentTreeOlvColName");
            OlvColState.Text                = Globals.Lang.GetMsg("CtlEquipmentTreeOlvColState");
            OlvColEquipmentTypeName.Text    = Globals.Lang.GetMsg("CtlEquipmentTreeOlvColEquipmentTypeName");
            OlvColDescription.Text          = Globals.Lang.GetMsg("CtlEquipmentTreeOlvColDescription");

            // Context menu
            MnuEquipmentAdd.Text            = Globals.Lang.GetMsg("CtlEquipmentListMnuEquipmentAdd");
            // Uses the same message keys as the equipment list, so both controls show the same
            // menu labels.
            MnuEquipmentDelete.Text         = Globals.Lang.GetMsg("CtlEquipmentListMnuEquipmentDelete");
            MnuEquipmentModify.Text         = Globals.Lang.GetMsg("CtlEquipmentListMnuEquipmentModify");

            // ObjectListView strings
            FilterMenuBuilder.APPLY_LABEL           = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
            // These FilterMenuBuilder labels are static fields, so setting them affects every
            // ObjectListView in the process.
            FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
            FilterMenuBuilder.FILTERING_LABEL         = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
            FilterMenuBuilder.SELECT_ALL_LABEL        = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");
            TlvEquipment.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
        }





        /// <summary>
        /// Methode pour sauvegarder l'état du TreeList TlvEquipment dans les paramètres utilisateur
        /// </summary>
        private void SaveState()
        {
            try
            {
                // The tree's state is an opaque byte array; it is stored as comma-separated
                // decimal text, e.g. the bytes 12, 0, 255 become "12,0,255".
                byte[] state = TlvEquipment.SaveState();
                int length = state.Length;
                string[] states = new String[length];
                for (int i = 0; i < length; i++)
                {
                    states[i] = Convert.ToString(state[i]);
                }

                String paramName = CONTROL_PARAM_NAME;
                Globals.PluginParams.SetUserParam(paramName, String.Join(",", states));

            }
            catch (Exception ex)
            {
                // Failures are only logged, so losing focus never interrupts the user.
                String sMess = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
                String message = "Error during save state of view module " + CONTROL_PARAM_NAME + 
                                 " : " + sMess;
                Globals.LogSystem.WriteLog(message, true);
            }

        }

        /// <summary>
        /// Methode pour restaurer l'état du TreeList TlvEquipment enregistré dans les paramètres utilisateur
        /// </summary>
        private void RestoreState()
        {
            
            try
            {
                // ToUpper leaves the key unchanged because the constant is already upper case, so
                // it matches the name used by SaveState.
                string ctlParamName = CONTROL_PARAM_NAME.ToUpper();
                string value = Globals.PluginParams.GetUserParam(ctlParamName);
                // Null means nothing has been saved yet, and the tree keeps its designer layout.
                if (value != null)
                {
                    String[] states = value.Split(',');

                    int length = states.Length;
                    byte[] state = new byte[length];
                    for (int i = 0; i < length; i++)
                    {
                        // Reverses SaveState's format; an empty or non-numeric entry, or a value
                        // above 255, throws and is logged by the catch below.
                        state[i] = byte.Parse(states[i]);
                    }
                    TlvEquipment.RestoreState(state);
                    // Rebuilds the columns so the restored visibility and order appear at once.
                    TlvEquipment.RebuildColumns();
                }
            }
            catch (Exception ex)
            {
                string sMessage = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
                string message = "Error during restore state of view module " + CONTROL_PARAM_NAME +
                                 " : " + sMessage;
                // A corrupt saved value only produces a log entry and leaves the current layout in
                // place.
                Globals.LogSystem.WriteLog(message, true);
            }
        }



    }
}
