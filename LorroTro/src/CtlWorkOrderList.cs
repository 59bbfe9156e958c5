/*
 * Shows maintenance work orders as an expandable tree list and lets the user filter, assign,
 * reschedule, reject, edit and delete them, with results stored through the shared Globals
 * services. LoadData is the hub: it queries the WO_Summary view, projects each row into a
 * HierarchicalWorkOrder, applies the state and maintenance-type filters, feeds the result to the
 * tree, and then reapplies the saved column layout. Every action that changes data calls LoadData
 * again, and only after a save reports success. Three flags are shared between the type
 * checkboxes, SetPluginDisplayMode and LoadData. The tree layout is written to a user parameter
 * when focus leaves and read back after every reload.
 */
using BrightIdeasSoftware;
using brideRia;
using LorroTro.Enumerations;
using LorroTro.Properties;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data.Objects.DataClasses;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using syreTix;

namespace LorroTro
{
    public class CtlWorkOrderList : UserControl
    {
        /// <summary>
        /// Key of the user parameter holding the tree layout. SaveState and RestoreState must use
        /// the same key so that a saved layout is found again.
        /// </summary>
        private const string CONTROL_PARAM_NAME = "CTLWORKORDERLIST_STATE";
        /// <summary>
        /// Only LoadData touches this source, setting it to null and clearing it before each
        /// reload; the tree itself is filled through its Roots property.
        /// </summary>
        private readonly BindingSource bindingSource;

        private IContainer components;
        private SplitContainer splitContainer1;
        private TreeListView TlvWorkOrder;
        private OLVColumn OlvColNumber;
        private OLVColumn OlvColExecutionDate;
        private OLVColumn OlvColAssignedTo;
        private OLVColumn OlvColName;
        private OLVColumn OlvColState;
        private OLVColumn OlvColEquipmentName;
        private OLVColumn OlvColDuration;
        private OLVColumn OlvColDescription;
        private ImageList ImlPicture;
        private ContextMenuStrip CmsWorkOrder;
        private ToolStripMenuItem MnuWorkOrderAssign;
        private ToolStripMenuItem MnuWorkOrderReject;
        private ToolStripMenuItem MnuWorkOrderMove;
        private OLVColumn OlvColTimeUsed;
        private SplitContainer splitContainer2;
        private CheckBox ChbAllWorkOrder;
        private OLVColumn OlvColPriority;
        private Button BtnAddBreakdown;
        private GroupBox GrbBreakdown;
        private GroupBox GrbType;
        private CheckBox ChbCorrective;
        private CheckBox ChbPredictive;
        private CheckBox ChbPreventive;
        private Button BtnDeleteBreakdown;
        private TextBox TxtFilter;
        private Label LblFiltre;
        private TableLayoutPanel tableLayoutPanel1;
        private Button BtnBreakdownDisconnectedMachine;

        /// <summary>
        /// Filters read by LoadData: when a flag is false, orders of that maintenance type are
        /// dropped from the list. All three start true to match the three type checkboxes, which
        /// the designer creates already checked.
        /// </summary>
        private bool alarmVisible = true;
        private bool predictiveVisible = true;
        private bool preventiveVisible = true;

        /// <summary>
        /// The binding source is created after InitializeComponent. No data is loaded here; that
        /// waits for the Load event.
        /// </summary>
        public CtlWorkOrderList()
        {
            InitializeComponent();

            bindingSource = new BindingSource();
        }

        private void bindingNavigatorAddNewItem_Click(object sender, EventArgs e)
        {
        }

        private void bindingNavigatorDeleteItem_Click(object sender, EventArgs e)
        {
            try
            {
                if (TlvWorkOrder.SelectedObject != null)
                {
                    var id = ((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).ID;
                    var entity = Globals.MmsConnector.MmsEntities.User.Where(item => item.UserID == id).FirstOrDefault();

                    if (DialogResult.Yes.Equals(MessageBox.Show(this,
                                                                Globals.Lang.GetMsg("CtlUserListDeleteItem",
                                                                                    new[]
                                                                                        {
                                                                                            entity.UserFirstName,
                                                                                            entity.UserLastName
                                                                                        }),
                                                                Globals.Lang.GetMsg("question"),
                                                                MessageBoxButtons.YesNo,
                                                                MessageBoxIcon.Question,
                                                                MessageBoxDefaultButton.Button2)))
                    {
                        if (Globals.DbManager.DeleteObject(entity)) LoadData();
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        private void BtnAddBreakdown_Click(object sender, EventArgs e)
        {
            var formAddBreakDown = new FormWorkOrderDetail();
            if (formAddBreakDown.ShowDialog().Equals(DialogResult.OK))
            {
                LoadData();
            }
        }

        private void BtnBreakdownDisconnectedMachine_Click(object sender, EventArgs e)
        {
            var formSelectEquipment = new FormSelectEquipment();
            if (DialogResult.OK.Equals(formSelectEquipment.ShowDialog(this)) && formSelectEquipment.Equipment != null)
            {
                var fctParams = "0.0.0.0";
                var binDirPath = string.Empty;

                if (Globals.IcamnetCurrentTreeNode != null)
                {
                    var currentNode = Globals.IcamnetCurrentTreeNode;

                    // Climbs to the root, so the search covers every server no matter which node
                    // is currently selected.
                    while (currentNode.Parent != null)
                    {
                        currentNode = currentNode.Parent;
                    }

                    // Each first-level node is expected to carry a MainServeur in its Tag. When
                    // there are several, the folder of the last one visited is kept.
                    foreach (TreeNode childNode in currentNode.Nodes)
                    {
                        binDirPath = (childNode.Tag as MainServeur).BinDir;

                        foreach (var subChildNode in childNode.Nodes)
                        {
                            foreach (TreeNode mainMachineNode in ((TreeNode)subChildNode).Nodes)
                            {
                                // A machine node matches on the node's Name equal to the selected
                                // EquipmentName and a MainMachine Tag. When several nodes match,
                                // the last one found sets the parameter.
                                if (mainMachineNode.Name.Equals(formSelectEquipment.Equipment.EquipmentName) && mainMachineNode.Tag is MainMachine)
                                {
                                    fctParams = (mainMachineNode.Tag as MainMachine).MdeParams[1];
                                }
                            }
                        }
                    }
                }

                var shellParams = fctParams + " " + binDirPath + " \"article=-\\-\\-\" \"userName=\"";
                syreTix.Utils.Shell(Globals.PluginParams.BreakForDisconnectedMachinesExeName, shellParams);
            }
        }

        /// <summary>
        /// DeleteObject catches its own errors around the delete itself. This outer handler covers
        /// what happens before that, such as the lookup query.
        /// </summary>
        private void BtnDeleteBreakdown_Click(object sender, EventArgs e)
        {
            try
            {
                DeleteObject();
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        /// <summary>
        /// Wired to the Leave event of both the control and the tree list, so the layout may be
        /// saved twice when focus leaves the tree.
        /// </summary>
        private void CtlWorkOrderList_Leave(object sender, EventArgs e)
        {
            SaveState();
        }

        private void ChbAllWorkOrder_CheckedChanged(object sender, EventArgs e)
        {
            LoadData();
        }

        /// <summary>
        /// The flag is flipped instead of read from Checked, so it stays correct only while each
        /// change event matches one real toggle. SetPluginDisplayMode also writes these flags
        /// directly.
        /// </summary>
        private void ChbCorrective_CheckedChanged(object sender, EventArgs e)
        {
            alarmVisible = !alarmVisible;
            LoadData();
        }

        /// <summary>
        /// This box is wired to CheckStateChanged, unlike the other two, which use CheckedChanged.
        /// For a two-state checkbox both fire once per toggle.
        /// </summary>
        private void ChbPredictive_CheckStateChanged(object sender, EventArgs e)
        {
            predictiveVisible = !predictiveVisible;
            LoadData();
        }

        private void ChbPreventive_CheckedChanged(object sender, EventArgs e)
        {
            preventiveVisible = !preventiveVisible;
            LoadData();
        }

        /// <summary>
        /// Setup order matters here. The image getter and converters are attached first, the image
        /// list is filled, tree expansion is set up before any roots are assigned, and only then
        /// are data loaded and texts translated.
        /// </summary>
        private void CtlWorkOrderList_Load(object sender, EventArgs e)
        {
            // The disconnected-machine button shows only when the plugin parameter enables it.
            BtnBreakdownDisconnectedMachine.Visible = Globals.PluginParams.BreakForMachinesDisconnected;

            // The image list is resized before GetImageList adds images to it, overriding the
            // 16x16, 8-bit values set by the designer.
            ImlPicture.ColorDepth = ColorDepth.Depth32Bit;
            ImlPicture.ImageSize = new Size(22, 22);
            // Image index is the maintenance type value minus one. GetImageList adds one image per
            // type other than None, in ascending value order, so the two agree only when those
            // types run consecutively from one above None.
            OlvColNumber.ImageGetter = row => (int)((HierarchicalWorkOrder)row).EnumMaintenanceType - 1 /* Type d'ordre de travail*/;
            // A value equal to boxed integer zero is shown as an empty cell instead of "0".
            OlvColDuration.AspectToStringConverter = x => x.Equals(0) ? String.Empty : x.ToString();
            OlvColTimeUsed.AspectToStringConverter = x => x.Equals(0) ? String.Empty : x.ToString();
            // Skips database access and Globals while the control is hosted in the designer.
            if (!DesignMode)
            {
                GetImageList();
                InitTlvWorkOrder();
                LoadData();
                Translate();
            }
        }

        /// <summary>
        /// Sets the context menu from the single selected row: Assign is always enabled, Move
        /// appears only for preventive orders and Reject only for corrective ones. With no
        /// selection every item is disabled and both conditional items are hidden.
        /// </summary>
        private void CmsWorkOrder_Opening(object sender, CancelEventArgs e)
        {
            if (TlvWorkOrder.SelectedObject != null)
            {
                var wo = (HierarchicalWorkOrder)TlvWorkOrder.SelectedObject;
                MnuWorkOrderAssign.Enabled = true;
                MnuWorkOrderMove.Visible = wo.EnumMaintenanceType.Equals(MaintenanceType.Preventive);
                // Compares raw state numbers, so this relies on the WorkOrderState values being
                // ordered, with Assigned as the upper bound.
                MnuWorkOrderMove.Enabled = wo.State <= (int)WorkOrderState.Assigned;
                MnuWorkOrderReject.Visible = wo.EnumMaintenanceType.Equals(MaintenanceType.Corrective);
                MnuWorkOrderReject.Enabled = (wo.State.Equals(0) || wo.State.Equals(1));
            }
            else
            {
                MnuWorkOrderAssign.Enabled = false;
                MnuWorkOrderMove.Visible = false;
                MnuWorkOrderMove.Enabled = false;
                MnuWorkOrderReject.Visible = false;
                MnuWorkOrderReject.Enabled = false;
            }
        }

        private void MnuWorkOrderAdd_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Assigns one user to every selected top-level order. The user dialog opens only once, for
        /// the first order found, and the same user is reused for the rest. Child task rows are
        /// skipped.
        /// </summary>
        private void MnuWorkOrderAssign_Click(object sender, EventArgs e)
        {
            int userID = 0;
            User userToAssign = null;
            bool changed = false;

            if (TlvWorkOrder.SelectedObjects != null)
            {
                foreach (HierarchicalWorkOrder w in TlvWorkOrder.SelectedObjects)
                {
                    if (w.Parent == null) // no parent so it's a Work Order and not a Work Task
                    {
                        var workOrderId = w.ID;
                        // A userID of zero means no user has been picked yet; it doubles as the
                        // "ask now" signal.
                        if (userID.Equals(0))
                        {
                            using (var formSelectUser = new FormSelectUser())
                            {
                                if (formSelectUser.ShowDialog(this).Equals(DialogResult.OK) && formSelectUser.UserID > 0)
                                {
                                    userID = formSelectUser.UserID;
                                    userToAssign = Globals.MmsConnector.MmsEntities.User.Where(u => u.UserID == userID).FirstOrDefault();
                                }
                            }
                            if (userID.Equals(0)) break; // no user corresponding to userID has been selected so user clicked on cancel button, skip rest of the code
                        }

                        // Reloads the entity by ID from the shared context, because the tree holds
                        // projected HierarchicalWorkOrder copies and not tracked entities.
                        var entity = Globals.MmsConnector.MmsEntities.WorkOrder.Where(wo => wo.WorkOrderID == workOrderId).FirstOrDefault();
                        entity.User = userToAssign;

                        entity.AssignationDate = DateTime.Now;

                        // Only an Open order moves to Assigned; any other state is kept, but the
                        // user and assignment date are still overwritten.
                        if (entity.WorkOrderState.Equals((int)WorkOrderState.Open)) entity.WorkOrderState = (int)WorkOrderState.Assigned;
                        if (Globals.DbManager.ModifyObject(entity)) changed = true;
                    }
                }
                // One reload after the loop, and only if at least one save succeeded.
                if (changed) LoadData();
            }
        }

        /// <summary>
        /// Reschedules every selected top-level preventive order whose state is at most Assigned to
        /// one new date. The date dialog opens for the first eligible order and is prefilled with
        /// its execution date, or DateTime's default when it has none.
        /// </summary>
        private void MnuWorkOrderMove_Click(object sender, EventArgs e)
        {
            DateTime date = DateTime.MinValue;
            bool changed = false;

            if (TlvWorkOrder.SelectedObjects != null)
            {
                foreach (HierarchicalWorkOrder w in TlvWorkOrder.SelectedObjects)
                {
                    if (w.Parent == null)
                    {
                        if (w.EnumMaintenanceType.Equals(MaintenanceType.Preventive) && w.State <= (int)WorkOrderState.Assigned)
                        {
                            var workOrderId = w.ID;
                            // DateTime.MinValue marks "no date chosen yet", so the dialog appears
                            // only once per click.
                            if (date.Equals(DateTime.MinValue))
                            {
                                using (var formDateTimeSelect = new FormDateTimeSelect())
                                {
                                    formDateTimeSelect.NewDateTime = w.ExecutionDate.GetValueOrDefault();
                                    // A date is accepted only on OK and only if it lies in the
                                    // future. Otherwise date stays MinValue and the loop ends
                                    // without changing anything.
                                    if (formDateTimeSelect.ShowDialog(this).Equals(DialogResult.OK) && formDateTimeSelect.NewDateTime > DateTime.Now)
                                    { date = formDateTimeSelect.NewDateTime; }
                                }
                                if (date.Equals(DateTime.MinValue)) break;
                                if (date < DateTime.Now) break;
                            }

                            var entity = Globals.MmsConnector.MmsEntities.WorkOrder.Where(wo => wo.WorkOrderID == workOrderId).FirstOrDefault();
                            // The same chosen date is written to each eligible order. Orders of
                            // other types or in later states are skipped without notice.
                            entity.ExecutionDate = date;
                            if (Globals.DbManager.ModifyObject(entity))
                            {
                                changed = true;
                            }
                        }
                    }
                }
                if (changed) LoadData(); // only Reload if any date has been changed
            }
        }

        /// <summary>
        /// Rejects the single selected top-level order after confirmation. Child task rows are
        /// ignored.
        /// </summary>
        private void MnuWorkOrderReject_Click(object sender, EventArgs e)
        {
            if (TlvWorkOrder.SelectedObject != null)
            {
                if (((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).Parent == null)
                {
                    var workOrderId = ((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).ID;
                    // Yes is the default button here, unlike the delete prompts, which default to
                    // No.
                    if (MessageBox.Show(this, Globals.Lang.GetMsg("CtlWorkOrderListAskReject", workOrderId.ToString()), Globals.Lang.GetMsg("warning"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1).Equals(DialogResult.Yes))
                    {
                        var entity = Globals.MmsConnector.MmsEntities.WorkOrder.Where(wo => wo.WorkOrderID == workOrderId).FirstOrDefault();
                        entity.WorkOrderState = (int)WorkOrderState.Rejected;
                        var rightNow = DateTime.Now;
                        entity.CloseDate = rightNow;
                        // Close date and, when it is missing, execution date share the same
                        // instant, so a rejected order always ends up with both dates set.
                        if (!entity.ExecutionDate.HasValue) entity.ExecutionDate = rightNow;
                        if (Globals.DbManager.ModifyObject(entity))
                        {
                            LoadData();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Colors each row by priority: Urgent red, Normal orange, Low yellow, None the window
        /// color. Any other value leaves the row color unchanged.
        /// </summary>
        private void TlvWorkOrder_FormatRow(object sender, FormatRowEventArgs e)
        {
            switch (((HierarchicalWorkOrder)e.Model).EnumPriority)
            {
                case Enumerations.Priority.None:
                    e.Item.BackColor = SystemColors.Window;
                    break;
                case Enumerations.Priority.Urgent:
                    e.Item.BackColor = Color.Red;
                    break;
                case Enumerations.Priority.Normal:
                    e.Item.BackColor = Color.Orange;
                    break;
                case Enumerations.Priority.Low:
                    e.Item.BackColor = Color.Yellow;
                    break;
            }
        }

        /// <summary>
        /// Editing needs an MmsRight level above 1, the same level that LoadData requires to enable
        /// the delete button.
        /// </summary>
        private void TlvWorkOrder_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            if ((Globals.UserLogin.GetRightForFeature("MmsRight") > 1) && (TlvWorkOrder.SelectedObject != null))
            {
                try
                {
                    EditObject();
                }
                catch (Exception ex)
                {
                    ExceptionDialog.Show(this, ex);
                }
            }
        }

        /// <summary>
        /// Deletes the selected row. A top-level row is a work order; a child row is a work task,
        /// and its ID is looked up in the WorkTask set. Errors are shown in a message box here and
        /// are not passed to the caller.
        /// </summary>
        private void DeleteObject()
        {
            if (TlvWorkOrder.SelectedObject != null)
            {
                if (((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).Parent == null)
                {
                    var id = ((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).ID;

                    var entity = Globals.MmsConnector.MmsEntities.WorkOrder.Where(item => item.WorkOrderID == id).FirstOrDefault();
                    try
                    {
                        List<string> listObject;
                        List<EntityObject> lst;
                        // Lists the objects that depend on the order. The warning is only
                        // informative and does not stop the deletion; those same objects are
                        // deleted first if the user confirms.
                        if (Globals.HasDeleteConstraints(entity, out listObject, out lst))
                        {
                            MessageBox.Show(this, $"L'objet a les contraintes sur les objets suivants: {Environment.NewLine}{string.Join(Environment.NewLine, listObject)}",
                                "warning", MessageBoxButtons.OK, MessageBoxIcon.Stop);
                        }

                        if (DialogResult.Yes.Equals(MessageBox.Show(this, Globals.Lang.GetMsg("CtlMaintenanceMapTreeDeleteMaMa", new[] { $"{entity.WorkOrderID}" }),
                                                                    Globals.Lang.GetMsg("question"),
                                                                    MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                                                    MessageBoxDefaultButton.Button2)))
                        {
                            // Dependent objects are removed before the order itself. The list only
                            // reloads when deleting the order succeeds.
                            foreach (EntityObject eo in lst)
                            {
                                Globals.DbManager.DeleteObject(eo);
                            }

                            if (Globals.DbManager.DeleteObject(entity))
                            {
                                LoadData();
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show(this, ex.Message, "Error in CtlWorkOrderList.DeleteObject",
                                        MessageBoxButtons.OK, MessageBoxIcon.Stop);
                    }
                }
                else
                {
                    // Child rows carry the work task ID, so the task is deleted alone, after a
                    // confirmation that defaults to No.
                    var id = ((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).ID;

                    var entity = Globals.MmsConnector.MmsEntities.WorkTask.Where(item => item.WorkTaskID == id).FirstOrDefault();

                    try
                    {
                        if (DialogResult.Yes.Equals(MessageBox.Show(this, Globals.Lang.GetMsg("msg_74", new[] { $"{entity.WorkTaskID}" }), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)) && Globals.DbManager.DeleteObject(entity))
                        {
                            LoadData();
                        }
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show(this, ex.Message, "Error in  CtlWorkOrderList.DeleteObject", MessageBoxButtons.OK, MessageBoxIcon.Stop);
                    }
                }
            }
        }

        /// <summary>
        /// For a top-level order, opens the detail form on its ID and reloads when the form returns
        /// OK.
        /// </summary>
        private void EditObject()
        {
            if (TlvWorkOrder.SelectedObject != null)
            {
                if (((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).Parent == null)
                {
                    using (var formDetail = new FormWorkOrderDetail())
                    {
                        formDetail.ActWorkOrderID = ((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).ID;
                        if (DialogResult.OK.Equals(formDetail.ShowDialog(this)))
                        {
                            LoadData();
                        }
                    }
                }
                else
                {
                    var id = ((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).ID;
                    var name = ((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).Name;
                    var state = ((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).State;
                    var stateString = ((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).StateString;
                    var description = ((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).Description;
                    var position = ((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).Position;
                    var executionDate = ((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).ExecutionDate.GetValueOrDefault();
                    var duration = ((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).Duration;
                    var timeUsed = ((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).TimeUsed;
                    var needExtern = ((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).NeedExtern;
                    var assignedUserId = ((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).AssignedUser != null ? ((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).AssignedUser.UserID : 0;
                    var assignedTo = ((HierarchicalWorkOrder)TlvWorkOrder.SelectedObject).AssignedTo;
                }
            }
        }

        /// <summary>
        /// Fills the tree's image list with one picture per maintenance type other than None. A
        /// failure is shown in a message box and the list is left as it is.
        /// </summary>
        private void GetImageList()
        {
            try
            {
                ImlPicture.Images.Clear();

                // Enum.GetValues returns the values sorted by number, which fixes the image order
                // that the Number column's ImageGetter relies on.
                foreach (MaintenanceType maintenanceType in Enum.GetValues(typeof(MaintenanceType)).Cast<MaintenanceType>())
                {
                    switch (maintenanceType)
                    {
                        case MaintenanceType.Preventive:
                            ImlPicture.Images.Add(Resources.preventive_maintenance);
                            break;
                        case MaintenanceType.Predictive:
                            ImlPicture.Images.Add(Resources.predictive_maintenance);
                            break;
                        case MaintenanceType.Corrective:
                            ImlPicture.Images.Add(Resources.alert);
                            break;
                        case MaintenanceType.None:
                            break;
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, "Error in  GetImageList", MessageBoxButtons.OK, MessageBoxIcon.Stop);
            }
        }

        /// <summary>
        /// Must run before LoadData assigns Roots, since the tree needs these getters to decide
        /// which rows can expand and to fetch their child task rows.
        /// </summary>
        private void InitTlvWorkOrder()
        {
            TlvWorkOrder.CanExpandGetter = x => (x as HierarchicalWorkOrder).Children.Count > 0;
            // if there are some children to this object then we can expand it 
            TlvWorkOrder.ChildrenGetter = x => (x as HierarchicalWorkOrder).Children;
            // makes children from the HierarchicalWorkOrder object
        }

        /// <summary>
        /// Rebuilds the list from the database according to the user's MmsRight level. At level 0
        /// or below the tree is emptied. At level 1 orders are shown and the add button is enabled.
        /// Above 1 the delete button is enabled too.
        /// </summary>
        public void LoadData()
        {
            BtnAddBreakdown.Enabled = Globals.UserLogin.GetRightForFeature("MmsRight") >= 1;
            BtnDeleteBreakdown.Enabled = Globals.UserLogin.GetRightForFeature("MmsRight") > 1;

            if (Globals.UserLogin.GetRightForFeature("MmsRight") > 0)
            {
                bindingSource.DataSource = null;
                bindingSource.Clear();

                // The "all" checkbox widens the state filter from states up to Suspended to states
                // up to Rejected. The comparison uses raw state numbers and runs in the database
                // query.
                var workOrderStateFilter = ChbAllWorkOrder.Checked ? (int)WorkOrderState.Rejected : (int)WorkOrderState.Suspended;

                try
                {
                    // The state filter, projection and descending-ID sort run in the store query.
                    // ToList then materializes the rows, so everything after this works in memory.
                    var hierarchicalWorkOrds = Globals.MmsConnector.MmsEntities.WO_Summary.Where(wo => wo.WorkOrderState <= workOrderStateFilter).Select(wo =>
                                                                        new HierarchicalWorkOrder
                                                                        {
                                                                            ID = wo.WorkOrderID,
                                                                            IntPriority = wo.Priority,
                                                                            IntMaintenanceType = wo.MaintenanceType,
                                                                            ExecutionDate = wo.ExecutionDate,
                                                                            AssignedTo = wo.UserName,
                                                                            Name = wo.WorkOrderName,
                                                                            State = wo.WorkOrderState,
                                                                            EquipmentName = wo.EquipmentName,
                                                                            Description = wo.Description,
                                                                            NeedExtern = false,
                                                                            Position = 0,
                                                                            Duration = wo.DurationSum ?? 0,
                                                                            TimeUsed = wo.TimeUsedSum ?? 0,
                                                                            EnumPriority = (Priority)wo.Priority,
                                                                            EnumMaintenanceType = (MaintenanceType)wo.MaintenanceType
                                                                        })
                                                                    .OrderByDescending(x => x.ID).ToList();

                    // Number and StateString are filled after materializing, because the
                    // ID-to-string conversion, Enum.GetName and the translation lookup cannot be
                    // part of the store query.
                    foreach (var hierarchicalWorkOrd in hierarchicalWorkOrds)
                    {
                        hierarchicalWorkOrd.Number = hierarchicalWorkOrd.ID.ToString();
                        // The translation key is the state's enum name with a prefix. For example,
                        // a state equal to WorkOrderState.Open looks up "WorkOrderStateOpen". A
                        // number with no enum name yields the bare key "WorkOrderState".
                        hierarchicalWorkOrd.StateString = Globals.Lang.GetMsg($"WorkOrderState{Enum.GetName(typeof(WorkOrderState), hierarchicalWorkOrd.State)}");
                    }

                    // Type filters run in memory, each removing one maintenance type when its flag
                    // is false. For example, with only predictiveVisible false, corrective and
                    // preventive orders remain.
                    if (!alarmVisible) hierarchicalWorkOrds = hierarchicalWorkOrds.Where(tn => (tn.IntMaintenanceType != (int)MaintenanceType.Corrective)).ToList();
                    if (!predictiveVisible) hierarchicalWorkOrds = hierarchicalWorkOrds.Where(tn => (tn.IntMaintenanceType != (int)MaintenanceType.Predictive)).ToList();
                    if (!preventiveVisible) hierarchicalWorkOrds = hierarchicalWorkOrds.Where(tn => (tn.IntMaintenanceType != (int)MaintenanceType.Preventive)).ToList();

                    // Assigning Roots replaces the whole tree content. Restoring the state
                    // afterwards reapplies the user's saved column layout on every reload.
                    TlvWorkOrder.Roots = hierarchicalWorkOrds;
                    TlvWorkOrder.RefreshObjects(hierarchicalWorkOrds);
                    RestoreState();
                }
                catch (Exception ex)
                {
                    // Shows the inner exception's message when there is one. The tree keeps
                    // whatever content it had before.
                    MessageBox.Show(ex.InnerException != null ? ex.InnerException.Message : ex.Message);
                    return;
                }
            }
            else
            {
                TlvWorkOrder.Roots = null;
            }
        }

        /// <summary>
        /// Simple mode hides the top filter panel, keeps only corrective orders and turns the "all"
        /// checkbox on. Extended mode shows every type and the panel. Both reload the list once.
        /// </summary>
        public void SetPluginDisplayMode(PluginDisplayMode pluginDisplayMode)
        {
            switch (pluginDisplayMode)
            {
                case PluginDisplayMode.Simple:
                    alarmVisible = true;
                    predictiveVisible = false;
                    preventiveVisible = false;
                    splitContainer1.Panel1Collapsed = true;
                    // Checking the box fires CheckedChanged, which already calls LoadData, so
                    // LoadData is called directly only when the box was already checked. Either
                    // way the list reloads exactly once.
                    if (ChbAllWorkOrder.Checked == false) { ChbAllWorkOrder.Checked = true; }
                    else { LoadData(); }
                    break;
                case PluginDisplayMode.Extended:
                    alarmVisible = true;
                    predictiveVisible = true;
                    preventiveVisible = true;
                    splitContainer1.Panel1Collapsed = false;
                    LoadData();
                    break;
            }
        }

        /// <summary>
        /// Every keystroke re-filters at once using a "contains" match.
        /// </summary>
        private void TxtFilter_TextChanged(object sender, EventArgs e)
        {
            TimedFilter(TlvWorkOrder, TxtFilter.Text);
        }

        private void TimedFilter(ObjectListView olv, string txt)
        {
            TimedFilter(olv, txt, 0);
        }

        /// <summary>
        /// Builds a text filter from the typed text. matchKind 0 means contains, 1 prefix and 2
        /// regular expression; any other value, or empty text, yields no filter. A null filter
        /// removes the highlighting and shows every row again.
        /// </summary>
        private void TimedFilter(ObjectListView olv, string txt, int matchKind)
        {
            TextMatchFilter filter = null;
            if (!String.IsNullOrEmpty(txt))
            {
                switch (matchKind)
                {
                    case 0:
                        filter = TextMatchFilter.Contains(olv, txt);
                        break;
                    case 1:
                        filter = TextMatchFilter.Prefix(olv, txt);
                        break;
                    case 2:
                        filter = TextMatchFilter.Regex(olv, txt);
                        break;
                }
            }

            // The default renderer highlights matched text in the cells. With no filter it is
            // removed so that cells draw normally.
            if (filter == null)
                olv.DefaultRenderer = null;
            else
                olv.DefaultRenderer = new HighlightTextRenderer(filter);

            // Some lists have renderers already installed
            HighlightTextRenderer highlightingRenderer = olv.GetColumn(0).Renderer as HighlightTextRenderer;
            // A highlighting renderer already set on the first column is pointed at the same
            // filter, so its highlights match the other columns.
            if (highlightingRenderer != null)
                highlightingRenderer.Filter = filter;

            var sw = new Stopwatch();
            sw.Start();
            // AdditionalFilter hides the rows that do not match. The tree list has UseFiltering
            // set by the designer.
            olv.AdditionalFilter = filter;
            sw.Stop();
        }

        /// <summary>
        /// Replaces every caption with its translation by message key. It runs after LoadData in
        /// the Load handler.
        /// </summary>
        public void Translate()
        {
            MnuWorkOrderAssign.Text = Globals.Lang.GetMsg("CtlWorkOrderListMnuWorkOrderAssign");
            MnuWorkOrderMove.Text = Globals.Lang.GetMsg("CtlWorkOrderListMnuWorkOrderMove");
            MnuWorkOrderReject.Text = Globals.Lang.GetMsg("CtlWorkOrderListMnuWorkOrderReject");
            OlvColNumber.Text = Globals.Lang.GetMsg("CtlWorkOrderListOlvColNumber");
            OlvColExecutionDate.Text = Globals.Lang.GetMsg("CtlWorkOrderListOlvColExecutionDate");
            OlvColAssignedTo.Text = Globals.Lang.GetMsg("CtlWorkOrderListOlvColAssignedTo");
            OlvColName.Text = Globals.Lang.GetMsg("CtlWorkOrderListOlvColName");
            OlvColState.Text = Globals.Lang.GetMsg("CtlWorkOrderListOlvColState");
            OlvColEquipmentName.Text = Globals.Lang.GetMsg("CtlWorkOrderListOlvColEquipmentName");
            OlvColDuration.Text = Globals.Lang.GetMsg("CtlWorkOrderListOlvColDuration");
            OlvColTimeUsed.Text = Globals.Lang.GetMsg("CtlWorkOrderListOlvColTimeUsed");
            OlvColDescription.Text = Globals.Lang.GetMsg("CtlWorkOrderListOlvColDescription");
            OlvColPriority.Text = Globals.Lang.GetMsg("CtlWorkOrderListOlvColPriority");
            ChbAllWorkOrder.Text = Globals.Lang.GetMsg("CtlWorkOrderListAllWorkOrder");
            GrbBreakdown.Text = Globals.Lang.GetMsg("CtlWorkOrderListBreakdown");
            BtnAddBreakdown.Text = Globals.Lang.GetMsg("CtlWorkOrderListBtnAddBreakdown");
            GrbType.Text = Globals.Lang.GetMsg("CtlWorkOrderListFilter");
            ChbCorrective.Text = Globals.Lang.GetMsg("CtlWorkOrderListCorrective");
            ChbPredictive.Text = Globals.Lang.GetMsg("CtlWorkOrderListPredictive");
            ChbPreventive.Text = Globals.Lang.GetMsg("CtlWorkOrderListPreventive");

            // These FilterMenuBuilder labels are static, so they change the filter menu text of
            // every list view in the process, not only this one.
            FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
            FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
            FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
            FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");

            TlvWorkOrder.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
        }

        /// <summary>
        /// Saves the tree's layout as a comma-separated list of byte values in a user parameter.
        /// For example, bytes 1, 200, 3 become "1,200,3". Failures are written to the log and not
        /// shown to the user.
        /// </summary>
        private void SaveState()
        {
            try
            {
                byte[] controlDatas = TlvWorkOrder.SaveState();
                int controlDatasNumber = controlDatas.Length;
                string[] controlDatasString = new string[controlDatasNumber];
                for (int i = 0; i < controlDatasNumber; ++i)
                {
                    controlDatasString[i] = Convert.ToString(controlDatas[i]);
                }
                var paramName = CONTROL_PARAM_NAME;
                Globals.PluginParams.SetUserParam(paramName, String.Join(",", controlDatasString));
            }
            catch (Exception ex)
            {
                string exMessage = (ex.InnerException == null) ? ex.Message : ex.InnerException.Message;
                string stMessage = "Error during save state of view module " + CONTROL_PARAM_NAME + " : " + exMessage;
                Globals.LogSystem.WriteLog(stMessage, true);
            }
        }

        /// <summary>
        /// Reverses SaveState: splits the stored text on commas, parses each piece as a byte and
        /// hands the bytes to the tree. A missing parameter leaves the layout as it is.
        /// </summary>
        private void RestoreState()
        {
            try
            {
                var paramName = CONTROL_PARAM_NAME.ToUpper();
                var controlParamValue = Globals.PluginParams.GetUserParam(paramName);
                if (controlParamValue != null)
                {
                    string[] tabControlState = controlParamValue.Split(new char[] { ',' });
                    int controlStateNumber = tabControlState.Length;
                    byte[] controlParams = new byte[controlStateNumber];
                    for (int i = 0; i < controlStateNumber; ++i)
                    {
                        // A piece that is empty, not a number or above 255 throws here. The catch
                        // then logs it and the layout is left unchanged.
                        controlParams[i] = Byte.Parse(tabControlState[i]);
                    }
                    // Columns are rebuilt after restoring so that the restored visibility and
                    // order take effect on screen.
                    TlvWorkOrder.RestoreState(controlParams);
                    TlvWorkOrder.RebuildColumns();
                }
            }
            catch (Exception ex)
            {
                string exMessage = (ex.InnerException == null) ? ex.Message : ex.InnerException.Message;
                string stMessage = "Error during restore state of view module " + CONTROL_PARAM_NAME + " : " + exMessage;
                Globals.LogSystem.WriteLog(stMessage, true);
            }
        }

        /// <summary>
        /// Disposes the designer container, which owns the context menu and the image list.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. The top panel of the outer split holds the "all" checkbox and a table
        /// with the filter box, the type checkboxes, the add and delete buttons and the machine
        /// button. The bottom panel holds the tree list, which runs in virtual mode with filtering
        /// on and uses the context menu and image list. The three type checkboxes start checked to
        /// match the visibility flags. Each handler named above is attached here, including Leave
        /// on both the control and the tree.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            var resources = new ComponentResourceManager(typeof(CtlWorkOrderList));
            splitContainer1 = new SplitContainer();
            splitContainer2 = new SplitContainer();
            ChbAllWorkOrder = new CheckBox();
            tableLayoutPanel1 = new TableLayoutPanel();
            TxtFilter = new TextBox();
            GrbBreakdown = new GroupBox();
            BtnDeleteBreakdown = new Button();
            BtnAddBreakdown = new Button();
            LblFiltre = new Label();
            GrbType = new GroupBox();
            ChbCorrective = new CheckBox();
            ChbPredictive = new CheckBox();
            ChbPreventive = new CheckBox();
            BtnBreakdownDisconnectedMachine = new Button();
            TlvWorkOrder = new TreeListView();
            OlvColNumber = new OLVColumn();
            OlvColExecutionDate = new OLVColumn();
            OlvColAssignedTo = new OLVColumn();
            OlvColName = new OLVColumn();
            OlvColState = new OLVColumn();
            OlvColEquipmentName = new OLVColumn();
            OlvColDuration = new OLVColumn();
            OlvColTimeUsed = new OLVColumn();
            OlvColDescription = new OLVColumn();
            OlvColPriority = new OLVColumn();
            CmsWorkOrder = new ContextMenuStrip(components);
            MnuWorkOrderAssign = new ToolStripMenuItem();
            MnuWorkOrderReject = new ToolStripMenuItem();
            MnuWorkOrderMove = new ToolStripMenuItem();
            ImlPicture = new ImageList(components);
            ((ISupportInitialize)splitContainer1).BeginInit();
            splitContainer1.Panel1.SuspendLayout();
            splitContainer1.Panel2.SuspendLayout();
            splitContainer1.SuspendLayout();
            ((ISupportInitialize)splitContainer2).BeginInit();
            splitContainer2.Panel1.SuspendLayout();
            splitContainer2.Panel2.SuspendLayout();
            splitContainer2.SuspendLayout();
            tableLayoutPanel1.SuspendLayout();
            GrbBreakdown.SuspendLayout();
            GrbType.SuspendLayout();
            ((ISupportInitialize)TlvWorkOrder).BeginInit();
            CmsWorkOrder.SuspendLayout();
            SuspendLayout();
            // 
            // splitContainer1
            // 
            splitContainer1.Dock = DockStyle.Fill;
            splitContainer1.FixedPanel = FixedPanel.Panel1;
            splitContainer1.IsSplitterFixed = true;
            splitContainer1.Location = new Point(0, 0);
            splitContainer1.Name = "splitContainer1";
            splitContainer1.Orientation = Orientation.Horizontal;
            splitContainer1.Panel1.Controls.Add(splitContainer2);
            splitContainer1.Panel1MinSize = 40;
            splitContainer1.Panel2.Controls.Add(TlvWorkOrder);
            splitContainer1.Size = new Size(962, 500);
            splitContainer1.SplitterDistance = 40;
            splitContainer1.TabIndex = 3;
            // 
            // splitContainer2
            // 
            splitContainer2.Dock = DockStyle.Fill;
            splitContainer2.IsSplitterFixed = true;
            splitContainer2.Location = new Point(0, 0);
            splitContainer2.Name = "splitContainer2";
            splitContainer2.Panel1.Controls.Add(ChbAllWorkOrder);
            splitContainer2.Panel2.Controls.Add(tableLayoutPanel1);
            splitContainer2.Size = new Size(962, 40);
            splitContainer2.SplitterDistance = 201;
            splitContainer2.TabIndex = 9;
            // 
            // ChbAllWorkOrder
            // 
            ChbAllWorkOrder.AutoSize = true;
            ChbAllWorkOrder.Location = new Point(41, 17);
            ChbAllWorkOrder.Name = "ChbAllWorkOrder";
            ChbAllWorkOrder.Size = new Size(89, 17);
            ChbAllWorkOrder.TabIndex = 8;
            ChbAllWorkOrder.Text = "AllWorkOrder";
            ChbAllWorkOrder.UseVisualStyleBackColor = true;
            ChbAllWorkOrder.CheckedChanged += ChbAllWorkOrder_CheckedChanged;
            // 
            // tableLayoutPanel1
            // 
            tableLayoutPanel1.ColumnCount = 5;
            tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle());
            tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 150F));
            tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle());
            tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle());
            tableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 20F));
            tableLayoutPanel1.Controls.Add(TxtFilter, 1, 0);
            tableLayoutPanel1.Controls.Add(GrbBreakdown, 3, 0);
            tableLayoutPanel1.Controls.Add(LblFiltre, 0, 0);
            tableLayoutPanel1.Controls.Add(GrbType, 2, 0);
            tableLayoutPanel1.Controls.Add(BtnBreakdownDisconnectedMachine, 4, 0);
            tableLayoutPanel1.Dock = DockStyle.Fill;
            tableLayoutPanel1.Location = new Point(0, 0);
            tableLayoutPanel1.Name = "tableLayoutPanel1";
            tableLayoutPanel1.RowCount = 1;
            tableLayoutPanel1.RowStyles.Add(new RowStyle());
            tableLayoutPanel1.Size = new Size(757, 40);
            tableLayoutPanel1.TabIndex = 9;
            // 
            // TxtFilter
            // 
            TxtFilter.Anchor = AnchorStyles.None;
            TxtFilter.Location = new Point(38, 11);
            TxtFilter.Name = "TxtFilter";
            TxtFilter.Size = new Size(144, 20);
            TxtFilter.TabIndex = 8;
            TxtFilter.TextChanged += TxtFilter_TextChanged;
            // 
            // GrbBreakdown
            // 
            GrbBreakdown.Anchor = AnchorStyles.None;
            GrbBreakdown.Controls.Add(BtnDeleteBreakdown);
            GrbBreakdown.Controls.Add(BtnAddBreakdown);
            GrbBreakdown.Location = new Point(551, 3);
            GrbBreakdown.Name = "GrbBreakdown";
            GrbBreakdown.Size = new Size(164, 37);
            GrbBreakdown.TabIndex = 6;
            GrbBreakdown.TabStop = false;
            GrbBreakdown.Text = "Pannes";
            // 
            // BtnDeleteBreakdown
            // 
            BtnDeleteBreakdown.Location = new Point(82, 12);
            BtnDeleteBreakdown.Name = "BtnDeleteBreakdown";
            BtnDeleteBreakdown.Size = new Size(70, 20);
            BtnDeleteBreakdown.TabIndex = 3;
            BtnDeleteBreakdown.Text = "Supprimer";
            BtnDeleteBreakdown.UseVisualStyleBackColor = true;
            BtnDeleteBreakdown.Click += BtnDeleteBreakdown_Click;
            // 
            // BtnAddBreakdown
            // 
            BtnAddBreakdown.Location = new Point(6, 12);
            BtnAddBreakdown.Name = "BtnAddBreakdown";
            BtnAddBreakdown.Size = new Size(70, 20);
            BtnAddBreakdown.TabIndex = 2;
            BtnAddBreakdown.Text = "Ajouter";
            BtnAddBreakdown.UseVisualStyleBackColor = true;
            BtnAddBreakdown.Click += BtnAddBreakdown_Click;
            // 
            // LblFiltre
            // 
            LblFiltre.Anchor = AnchorStyles.None;
            LblFiltre.AutoSize = true;
            LblFiltre.Location = new Point(3, 15);
            LblFiltre.Name = "LblFiltre";
            LblFiltre.Size = new Size(29, 13);
            LblFiltre.TabIndex = 7;
            LblFiltre.Text = "Filtre";
            LblFiltre.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // GrbType
            // 
            GrbType.Anchor = AnchorStyles.None;
            GrbType.Controls.Add(ChbCorrective);
            GrbType.Controls.Add(ChbPredictive);
            GrbType.Controls.Add(ChbPreventive);
            GrbType.Location = new Point(188, 3);
            GrbType.Name = "GrbType";
            GrbType.Size = new Size(357, 36);
            GrbType.TabIndex = 6;
            GrbType.TabStop = false;
            GrbType.Text = "Type";
            // 
            // ChbCorrective
            // 
            ChbCorrective.AutoSize = true;
            ChbCorrective.Checked = true;
            ChbCorrective.CheckState = CheckState.Checked;
            ChbCorrective.Location = new Point(6, 14);
            ChbCorrective.Name = "ChbCorrective";
            ChbCorrective.Size = new Size(74, 17);
            ChbCorrective.TabIndex = 3;
            ChbCorrective.Text = "Corrective";
            ChbCorrective.UseVisualStyleBackColor = true;
            ChbCorrective.CheckedChanged += ChbCorrective_CheckedChanged;
            // 
            // ChbPredictive
            // 
            ChbPredictive.AutoSize = true;
            ChbPredictive.Checked = true;
            ChbPredictive.CheckState = CheckState.Checked;
            ChbPredictive.Location = new Point(275, 14);
            ChbPredictive.Name = "ChbPredictive";
            ChbPredictive.Size = new Size(73, 17);
            ChbPredictive.TabIndex = 4;
            ChbPredictive.Text = "Prédictive";
            ChbPredictive.UseVisualStyleBackColor = true;
            ChbPredictive.CheckStateChanged += ChbPredictive_CheckStateChanged;
            // 
            // ChbPreventive
            // 
            ChbPreventive.AutoSize = true;
            ChbPreventive.Checked = true;
            ChbPreventive.CheckState = CheckState.Checked;
            ChbPreventive.Location = new Point(139, 14);
            ChbPreventive.Name = "ChbPreventive";
            ChbPreventive.Size = new Size(77, 17);
            ChbPreventive.TabIndex = 5;
            ChbPreventive.Text = "Préventive";
            ChbPreventive.UseVisualStyleBackColor = true;
            ChbPreventive.CheckedChanged += ChbPreventive_CheckedChanged;
            // 
            // BtnBreakdownDisconnectedMachine
            // 
            BtnBreakdownDisconnectedMachine.Anchor = AnchorStyles.None;
            BtnBreakdownDisconnectedMachine.Image = (Image)resources.GetObject("BtnBreakdownDisconnectedMachine.Image");
            BtnBreakdownDisconnectedMachine.Location = new Point(721, 6);
            BtnBreakdownDisconnectedMachine.Name = "BtnBreakdownDisconnectedMachine";
            BtnBreakdownDisconnectedMachine.Size = new Size(33, 30);
            BtnBreakdownDisconnectedMachine.TabIndex = 9;
            BtnBreakdownDisconnectedMachine.UseVisualStyleBackColor = true;
            BtnBreakdownDisconnectedMachine.Click += BtnBreakdownDisconnectedMachine_Click;
            // 
            // TlvWorkOrder
            // 
            TlvWorkOrder.AllColumns.Add(OlvColNumber);
            TlvWorkOrder.AllColumns.Add(OlvColExecutionDate);
            TlvWorkOrder.AllColumns.Add(OlvColAssignedTo);
            TlvWorkOrder.AllColumns.Add(OlvColName);
            TlvWorkOrder.AllColumns.Add(OlvColState);
            TlvWorkOrder.AllColumns.Add(OlvColEquipmentName);
            TlvWorkOrder.AllColumns.Add(OlvColDuration);
            TlvWorkOrder.AllColumns.Add(OlvColTimeUsed);
            TlvWorkOrder.AllColumns.Add(OlvColDescription);
            TlvWorkOrder.AllColumns.Add(OlvColPriority);
            TlvWorkOrder.CellEditUseWholeCell = false;
            TlvWorkOrder.Columns.AddRange(new ColumnHeader[]
                {
                    OlvColNumber,
                    OlvColExecutionDate,
                    OlvColAssignedTo,
                    OlvColName,
                    OlvColState,
                    OlvColEquipmentName,
                    OlvColDuration,
                    OlvColTimeUsed,
                    OlvColDescription,
                    OlvColPriority
                });
            TlvWorkOrder.ContextMenuStrip = CmsWorkOrder;
            TlvWorkOrder.Cursor = Cursors.Default;
            TlvWorkOrder.Dock = DockStyle.Fill;
            TlvWorkOrder.FullRowSelect = true;
            TlvWorkOrder.Location = new Point(0, 0);
            TlvWorkOrder.Name = "TlvWorkOrder";
            TlvWorkOrder.SelectColumnsOnRightClickBehaviour = ObjectListView.ColumnSelectBehaviour.ModelDialog;
            TlvWorkOrder.ShowGroups = false;
            TlvWorkOrder.Size = new Size(962, 456);
            TlvWorkOrder.SmallImageList = ImlPicture;
            TlvWorkOrder.TabIndex = 1;
            TlvWorkOrder.UseCompatibleStateImageBehavior = false;
            TlvWorkOrder.UseFiltering = true;
            TlvWorkOrder.View = View.Details;
            TlvWorkOrder.VirtualMode = true;
            TlvWorkOrder.FormatRow += TlvWorkOrder_FormatRow;
            TlvWorkOrder.Leave += CtlWorkOrderList_Leave;
            TlvWorkOrder.MouseDoubleClick += TlvWorkOrder_MouseDoubleClick;
            // 
            // OlvColNumber
            // 
            OlvColNumber.AspectName = "Number";
            OlvColNumber.Text = "Number";
            OlvColNumber.Width = 100;
            // 
            // OlvColExecutionDate
            // 
            OlvColExecutionDate.AspectName = "ExecutionDate";
            OlvColExecutionDate.Text = "ExecutionDate";
            OlvColExecutionDate.Width = 120;
            // 
            // OlvColAssignedTo
            // 
            OlvColAssignedTo.AspectName = "AssignedTo";
            OlvColAssignedTo.Text = "AssignedTo";
            OlvColAssignedTo.Width = 120;
            // 
            // OlvColName
            // 
            OlvColName.AspectName = "Name";
            OlvColName.Text = "Name";
            OlvColName.Width = 120;
            // 
            // OlvColState
            // 
            OlvColState.AspectName = "StateString";
            OlvColState.Text = "State";
            OlvColState.Width = 80;
            // 
            // OlvColEquipmentName
            // 
            OlvColEquipmentName.AspectName = "EquipmentName";
            OlvColEquipmentName.Text = "EquipmentName";
            OlvColEquipmentName.Width = 100;
            // 
            // OlvColDuration
            // 
            OlvColDuration.AspectName = "Duration";
            OlvColDuration.HeaderTextAlign = HorizontalAlignment.Center;
            OlvColDuration.Text = "Duration";
            OlvColDuration.TextAlign = HorizontalAlignment.Center;
            // 
            // OlvColTimeUsed
            // 
            OlvColTimeUsed.AspectName = "TimeUsed";
            OlvColTimeUsed.HeaderTextAlign = HorizontalAlignment.Center;
            OlvColTimeUsed.Text = "TimeUsed";
            OlvColTimeUsed.TextAlign = HorizontalAlignment.Center;
            // 
            // OlvColDescription
            // 
            OlvColDescription.AspectName = "Description";
            OlvColDescription.Text = "Description";
            OlvColDescription.Width = 200;
            // 
            // OlvColPriority
            // 
            OlvColPriority.AspectName = "EnumPriority";
            OlvColPriority.FillsFreeSpace = true;
            OlvColPriority.Text = "Priority";
            // 
            // CmsWorkOrder
            // 
            CmsWorkOrder.ImageScalingSize = new Size(20, 20);
            CmsWorkOrder.Items.AddRange(new ToolStripItem[]
                {
                    MnuWorkOrderAssign,
                    MnuWorkOrderReject,
                    MnuWorkOrderMove
                });
            CmsWorkOrder.Name = "contextMenuStrip1";
            CmsWorkOrder.Size = new Size(110, 70);
            CmsWorkOrder.Opening += CmsWorkOrder_Opening;
            // 
            // MnuWorkOrderAssign
            // 
            MnuWorkOrderAssign.Name = "MnuWorkOrderAssign";
            MnuWorkOrderAssign.Size = new Size(109, 22);
            MnuWorkOrderAssign.Text = "Assign";
            MnuWorkOrderAssign.Click += MnuWorkOrderAssign_Click;
            // 
            // MnuWorkOrderReject
            // 
            MnuWorkOrderReject.Name = "MnuWorkOrderReject";
            MnuWorkOrderReject.Size = new Size(109, 22);
            MnuWorkOrderReject.Text = "Reject";
            MnuWorkOrderReject.Click += MnuWorkOrderReject_Click;
            // 
            // MnuWorkOrderMove
            // 
            MnuWorkOrderMove.Name = "MnuWorkOrderMove";
            MnuWorkOrderMove.Size = new Size(109, 22);
            MnuWorkOrderMove.Text = "Move";
            MnuWorkOrderMove.Click += MnuWorkOrderMove_Click;
            // 
            // ImlPicture
            // 
            ImlPicture.ColorDepth = ColorDepth.Depth8Bit;
            ImlPicture.ImageSize = new Size(16, 16);
            ImlPicture.TransparentColor = Color.Transparent;
            // 
            // CtlWorkOrderList
            // 
            Controls.Add(splitContainer1);
            Name = "CtlWorkOrderList";
            Size = new Size(962, 500);
            Load += CtlWorkOrderList_Load;
            Leave += CtlWorkOrderList_Leave;
            splitContainer1.Panel1.ResumeLayout(false);
            splitContainer1.Panel2.ResumeLayout(false);
            ((ISupportInitialize)splitContainer1).EndInit();
            splitContainer1.ResumeLayout(false);
            splitContainer2.Panel1.ResumeLayout(false);
            splitContainer2.Panel1.PerformLayout();
            splitContainer2.Panel2.ResumeLayout(false);
            ((ISupportInitialize)splitContainer2).EndInit();
            splitContainer2.ResumeLayout(false);
            tableLayoutPanel1.ResumeLayout(false);
            tableLayoutPanel1.PerformLayout();
            GrbBreakdown.ResumeLayout(false);
            GrbType.ResumeLayout(false);
            GrbType.PerformLayout();
            ((ISupportInitialize)TlvWorkOrder).EndInit();
            CmsWorkOrder.ResumeLayout(false);
            ResumeLayout(false);
        }
    }
}
