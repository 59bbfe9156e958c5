/*
 * Lists every equipment whose type is named "Machine" in an ObjectListView and lets the user add,
 * edit, delete and link them from a context menu, a double click, or F5 to reload. On Load it
 * finds its MainInterface ancestor, installs the image and state converters, fills the tree-type
 * lookup, then calls LoadData and Translate. LoadData projects database entities into
 * ModelEquipment rows and ends with RestoreState, so each reload reapplies the column layout that
 * SaveState wrote when focus last left the list. Add, edit, delete and link write through
 * Globals.DbManager or a detail form, then call LoadData to rebuild the list when the write or
 * dialog succeeds.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using BrightIdeasSoftware;
using syreTix;
using brideRia;
using System.Data.Objects;
using System.Windows.Forms.VisualStyles;
using System.ComponentModel;
using LorroTro.Enumerations;

namespace LorroTro
{
    /// <summary>
    ///  user control
    ///  liste de tous les équipements / machines
    /// </summary>
    public partial class CtlEquipmentList : UserControl
    {
        /// <summary>
        /// Nearest MainInterface ancestor, found in CtlEquipmentList_Load by walking up Parent. It
        /// stays null when no ancestor is a MainInterface.
        /// </summary>
        private MainInterface mainInterface;

        #region data

        /// <summary>
        /// Maps each TreeType value, as an int, to its translated label. Load fills it only while
        /// it is empty, so a second Load does not hit Dictionary.Add's duplicate-key exception.
        /// </summary>
        private Dictionary<int, string> dTreeNodeType = new Dictionary<int, string>();

        /// <summary>
        /// User-parameter key under which SaveState stores the serialized list layout and from
        /// which RestoreState reads it back.
        /// </summary>
        private const string CONTROL_PARAM_NAME = "CTLEQUIPMENTLIST_STATE";

        #endregion

        #region constructor

        public CtlEquipmentList()
        {
            // Builds only the designer layout. Data and translations are loaded later in
            // CtlEquipmentList_Load, which skips them in design mode.
            InitializeComponent();
        }

        #endregion

        #region event methods

        /// <summary>
        /// Runs before the menu appears and enables each item according to the current selection,
        /// since Modify, Delete and Link all read SelectedObject.
        /// </summary>
        private void CmsEquipment_Opening(object sender, CancelEventArgs e)
        {
            try
            {
                if (this.OlvEquipment.SelectedObject != null)
                {
                    this.MnuEquipmentAdd.Enabled = true;
                    this.MnuEquipmentDelete.Enabled = true;
                    this.MnuEquipmentModify.Enabled = true;
                    // Link needs an unlinked row plus a current tree node tagged with a
                    // MainMachine. MnuEquipmentLink_Click checks the tree-node half again when
                    // clicked.
                    this.MnuEquipmentLink.Enabled = !((ModelEquipment)this.OlvEquipment.SelectedObject).IsLinked && Globals.IcamnetCurrentTreeNode != null && Globals.IcamnetCurrentTreeNode.Tag is MainMachine;
                }
                else
                {
                    // With nothing selected, Add is the only usable item.
                    this.MnuEquipmentAdd.Enabled = true;
                    this.MnuEquipmentDelete.Enabled = false;
                    this.MnuEquipmentModify.Enabled = false;
                    this.MnuEquipmentLink.Enabled = false;
                }
            }
            catch (Exception generateException)
            {
                // The text is a fixed English prefix plus the exception message; only the caption
                // is translated.
                MessageBox.Show(this, String.Format("Error in CmsEquipment_Opening: {0}", generateException.Message),
                    Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// The designer wires this to both the control's and the list's Leave events, so the layout
        /// is saved when focus leaves either one.
        /// </summary>
        private void CtlEquipmentList_Leave(object sender, EventArgs e)
        {
            SaveState();
        }

        private void CtlEquipmentList_Load(object sender, EventArgs e)
        {
            // Climbs the parent chain until a MainInterface is found or the top is reached.
            Control theParent = this.Parent;

            while (theParent != null)
            {
                if (theParent is MainInterface)
                {
                    this.mainInterface = (MainInterface)theParent;
                    break;
                }
                theParent = theParent.Parent;
            }

            // Overrides the designer's 8-bit, 16x16 image list settings with 32-bit colour and
            // 32x32 images at runtime.
            this.ImlPicture.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit;
            this.ImlPicture.ImageSize = new System.Drawing.Size(32, 32);

            // Returning a string makes ObjectListView use it as an image key into SmallImageList
            // (ImlPicture). A row with EquipmentID 42 looks for an image keyed "42".
            this.OlvColDescription.ImageGetter = delegate(object row)
             {
                 return ((ModelEquipment)row).EquipmentID.ToString();
             };

            this.OlvColState.AspectToStringConverter = delegate(object x)
            {
                // Builds the translation key from the enum name, e.g. Active gives
                // "EquipmentStateActive". For a value with no enum name, GetName returns null and
                // the key is just "EquipmentState".
                return Globals.Lang.GetMsg(string.Format("EquipmentState{0}", System.Enum.GetName(typeof(EquipmentState), x)));
            };

            // Skips database and translation work inside the designer, where Globals is not set
            // up.
            if (!this.DesignMode)
            {
                if (this.dTreeNodeType.Count == 0)
                {
                    foreach (TreeType type in Enum.GetValues(typeof(TreeType)).Cast<TreeType>())
                    {
                        this.dTreeNodeType.Add((int)type, Globals.Lang.GetMsg(string.Format("TreeType{0}", System.Enum.GetName(typeof(TreeType), type))));
                    }
                };
                // LoadData runs first so the rows exist, then Translate relabels the columns and
                // menus.
                LoadData();
                Translate();
            };
        }

        /// <summary>
        /// Each menu handler delegates to one method and turns any exception into an error box with
        /// a translated message.
        /// </summary>
        private void MnuEquipmentAdd_Click(object sender, EventArgs e)
        {
            try
            {
                EquipmentAdd();
            }
            catch (Exception generateException)
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("Exception", generateException.Message), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void MnuEquipmentDelete_Click(object sender, EventArgs e)
        {
            try
            {
                EquipmentDelete();
            }
            catch (Exception generateException)
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("Exception", generateException.Message), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void MnuEquipmentLink_Click(object sender, EventArgs e)
        {
            try
            {
                // Re-checks at click time that the current tree node still holds a MainMachine. If
                // not, the click does nothing.
                if (Globals.IcamnetCurrentTreeNode != null && Globals.IcamnetCurrentTreeNode.Tag is MainMachine)
                {
                    MainMachine machine = Globals.IcamnetCurrentTreeNode.Tag as MainMachine;
                    EquipmentLink(machine.MachineID, machine.Name);
                }
            }
            catch (Exception generateException)
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("Exception", generateException.Message), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void MnuEquipmentModify_Click(object sender, EventArgs e)
        {
            try
            {
                EquipmentEdit();
            }
            catch (Exception generateException)
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("Exception", generateException.Message), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void OlvEquipment_KeyDown(object sender, KeyEventArgs e)
        {
            // F5 rebuilds the whole list from the database.
            if (e.KeyCode == Keys.F5) LoadData();
        }

        /// <summary>
        /// A double click edits the selected row. Failures here go to ExceptionDialog rather than a
        /// plain message box.
        /// </summary>
        private void OlvTreeNodeType_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            try
            {
                EquipmentEdit();
            }
            catch (Exception generateException)
            {
                ExceptionDialog.Show(this, generateException);
            }
        }

        #endregion

        #region methods

        /// <summary>
        /// When the current tree node is a MainAtelier, gathers its machines that are not yet
        /// equipment and offers to insert them all. Otherwise, or if the user declines, it opens an
        /// empty detail form.
        /// </summary>
        private void EquipmentAdd()
        {
            List<Equipment> aEquipments = new List<Equipment>();
            string machinesNames = Environment.NewLine;
            // Every new equipment must carry the "Machine" equipment type. Without such a row the
            // method only warns and creates nothing.
            EquipmentType eType = Globals.MmsConnector.MmsEntities.EquipmentType.Where(item => item.EquipmentTypeName == "Machine").FirstOrDefault();
            if (eType == null)
            {
                MessageBox.Show(this, String.Format("Impossible de créer une machine: aucun type d'équipement <{0}> disponible !", "Machine"), Globals.Lang.GetMsg("warning"));
            }
            else
            {
                if (Globals.IcamnetCurrentTreeNode != null)
                {
                    TreeNode node = Globals.IcamnetCurrentTreeNode;
                    if (node.Tag is MainAtelier)
                    {
                        MainAtelier atelier = node.Tag as MainAtelier;
                        // Loads every IcamnetID in use and every existing equipment name into
                        // memory. A machine is skipped if either its dictionary key or its name
                        // already appears.
                        List<int> existingMachines = Globals.MmsConnector.MmsEntities.Equipment.Where(equipment => equipment.IcamnetID != null).Select(equipment => equipment.IcamnetID.Value).ToList();
                        List<string> machinesForDna = Globals.MmsConnector.MmsEntities.Equipment.Select(equipment => equipment.EquipmentName).ToList();
                        foreach (KeyValuePair<int, MainMachine> keyPair in atelier.Machines)
                        {
                            if (!existingMachines.Contains(keyPair.Key) && !machinesForDna.Contains(keyPair.Value.Name))
                            {
                                // Model is cut to at most 50 characters: a 72-character
                                // DncDescription gives len 50 and Substring(0, 50), while a
                                // 30-character one is kept whole. Description keeps the full text.
                                int len = keyPair.Value.DncDescription.Length > 50 ? 50 : keyPair.Value.DncDescription.Length;
                                brideRia.Equipment oEquipment = new brideRia.Equipment()
                                {
                                    EquipmentName = keyPair.Value.Name,
                                    EquipmentType = eType,
                                    EquipmentState = (int)EquipmentState.Active,
                                    Description = keyPair.Value.DncDescription,
                                    Model = keyPair.Value.DncDescription.Substring(0, len),
                                    Criticality = 0,
                                    Equipment2 = null,
                                    IcamnetID = keyPair.Key,
                                };
                                aEquipments.Add(oEquipment);
                                // The list of names starts with a newline, so the first machine
                                // appears on its own line in the question.
                                machinesNames += String.Format("{0}: {1}{2}", keyPair.Value.Name, keyPair.Value.Name, Environment.NewLine);
                            }
                        }
                    }
                }

                if (aEquipments.Count > 0)
                {
                    // The default button is No (Button2), so pressing Enter does not insert
                    // anything.
                    if (MessageBox.Show(this, String.Format("Voulez-vous insérer les machines {0} ?", machinesNames), "Insertion automatique",
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2).Equals(DialogResult.Yes))
                    {
                        foreach (Equipment oEquipment in aEquipments)
                        {
                            // Each AddObject is followed by LoadData, so the list is rebuilt after
                            // every inserted machine.
                            Globals.DbManager.AddObject(oEquipment);
                            LoadData();
                        }
                    }
                    else
                    {
                        // Declining the bulk insert falls back to manual creation, with the
                        // "Machine" type preset in the form.
                        FormEquipmentDetail frm = new FormEquipmentDetail { ActEquipmentType = eType };
                        if (frm.ShowDialog(this).Equals(DialogResult.OK))
                        {
                            LoadData();
                        }
                    }
                }
                else
                {
                    // With no candidate machines, or no workshop node selected, the user creates
                    // equipment manually.
                    FormEquipmentDetail frm = new FormEquipmentDetail { ActEquipmentType = eType };
                    if (frm.ShowDialog(this).Equals(DialogResult.OK))
                    {
                        LoadData();
                    }
                }
            }
        }

        /// <summary>
        /// Asks for confirmation with No as the default. The row is a ModelEquipment projection, so
        /// the entity is fetched again by id before deleting.
        /// </summary>
        private void EquipmentDelete()
        {
            if (this.OlvEquipment.SelectedObject != null &&
                MessageBox.Show(
                this,
                Globals.Lang.GetMsg("CtlEquipmentListEquipmentDeleteAsk", ((ModelEquipment)this.OlvEquipment.SelectedObject).Name),
                Globals.Lang.GetMsg("question"),
                MessageBoxButtons.YesNo,
                MessageBoxIcon.Question,
                MessageBoxDefaultButton.Button2).Equals(DialogResult.Yes))
            {
                int equipmentId = ((ModelEquipment)this.OlvEquipment.SelectedObject).EquipmentID;
                Equipment selectedEquipment = Globals.MmsConnector.MmsEntities.Equipment.Where(item => item.EquipmentID == equipmentId).FirstOrDefault<Equipment>();
                // The list is reloaded only when DeleteObject reports success.
                if (Globals.DbManager.DeleteObject(selectedEquipment))
                {
                    LoadData();
                }
            }
        }

        /// <summary>
        /// The detail form receives only the id of the selected row's entity. The list is reloaded
        /// when the form closes with OK.
        /// </summary>
        private void EquipmentEdit()
        {
            if (OlvEquipment.SelectedObject != null)
            {
                int equipmentId = ((ModelEquipment)this.OlvEquipment.SelectedObject).EquipmentID;
                Equipment selectedEquipment = Globals.MmsConnector.MmsEntities.Equipment.Where(item => item.EquipmentID == equipmentId).FirstOrDefault();
                FormEquipmentDetail frm = new FormEquipmentDetail { ActEquipmentID = selectedEquipment.EquipmentID };
                if (frm.ShowDialog(this).Equals(DialogResult.OK))
                {
                    LoadData();
                }
            }
        }

        /// <summary>
        /// Links the selected equipment to a machine id. It refuses when any equipment already
        /// holds that id, and otherwise asks for confirmation before saving.
        /// </summary>
        private void EquipmentLink(int icamnetId, string machineName)
        {
            if (this.OlvEquipment.SelectedObject != null)
            {
                // Any existing holder of the id blocks the link, and the warning names the first
                // one found.
                List<string> foundMachines = Globals.MmsConnector.MmsEntities.Equipment.Where(equipment => equipment.IcamnetID == icamnetId).Select(equipment => equipment.EquipmentName).ToList();
                if (foundMachines.Count > 0)
                {
                    MessageBox.Show(
                        this,
                        Globals.Lang.GetMsg("CtlEquipmentListEquipmentAllreadyLinked", machineName, foundMachines[0]),
                        Globals.Lang.GetMsg("warning"),
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Warning);
                    return;
                }

                // Unlike delete, the default button here is Yes (Button1).
                if (MessageBox.Show(
                    this,
                    Globals.Lang.GetMsg("CtlEquipmentListEquipmentLinkAsk", machineName, ((ModelEquipment)this.OlvEquipment.SelectedObject).Name),
                    Globals.Lang.GetMsg("question"),
                    MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question,
                    MessageBoxDefaultButton.Button1).Equals(DialogResult.Yes))
                {
                    int equipmentId = ((ModelEquipment)this.OlvEquipment.SelectedObject).EquipmentID;
                    Equipment selectedEquipment = Globals.MmsConnector.MmsEntities.Equipment.Where(item => item.EquipmentID == equipmentId).FirstOrDefault();
                    // The entity is fetched again by id and the new IcamnetID is set on it. The
                    // change is persisted only through ModifyObject; the list refreshes if that
                    // returns true.
                    selectedEquipment.IcamnetID = icamnetId;
                    if (Globals.DbManager.ModifyObject(selectedEquipment))
                    {
                        LoadData();
                    }
                }
            }
        }

        /// <summary>
        /// Reads the data from the database, replaces every row, applies the default sort and then
        /// the saved layout. Errors are shown without rethrowing.
        /// </summary>
        public void LoadData()
        {
            try
            {
                // Include loads the related rows with the query. Missing group or tree node become
                // empty strings. IsLinked is true only for an IcamnetID above zero, so null, 0 or
                // negative ids show as unlinked. Rows are ordered by name here.
                List<ModelEquipment> equipments = Globals.MmsConnector.MmsEntities.Equipment.Include("Supplier").Include("EquipmentGroup").Include("EquipmentType").Include("Department").Where(item => item.EquipmentType.EquipmentTypeName == "Machine").Select(item => new ModelEquipment
                {
                    EquipmentID = item.EquipmentID,
                    Name = item.EquipmentName,
                    Identifier = item.EquipmentIdentifier,
                    Mark = item.Mark,
                    Type = item.Type,
                    SerialNumber = item.SerialNumber,
                    Description = item.Description,
                    Model = item.Model,
                    PurchaseDate = item.PurchaseDate,
                    ManufactureDate = item.ManufactureDate,
                    WarrantyDate = item.WarrantyDate,
                    InstallationDate = item.InstallationDate,
                    RevocationDate = item.RevocationDate,
                    SupplierName = item.Supplier.SupplierName,
                    Department = item.Department.DepartmentName,
                    EquipmentGroupName = item.EquipmentGroup != null ? item.EquipmentGroup.EquipmentGroupName : string.Empty,
                    OrganisationTreeName = item.TreeNodeItem1 != null ? item.TreeNodeItem1.TreeNodeItemName : string.Empty,
                    IsLinked = item.IcamnetID > 0 ? true : false,
                    IntState = item.EquipmentState,
                }).OrderBy(x => x.Name).ToList();

                // The enum value is set in memory after the query; the projection itself carries
                // only the raw int in IntState.
                foreach (ModelEquipment eq in equipments)
                {
                    eq.State = (EquipmentState)eq.IntState;
                }

                // SetObjects replaces all existing rows, then the list is sorted ascending by the
                // equipment group column.
                this.OlvEquipment.SetObjects(equipments);
                this.OlvEquipment.Sort(this.OlvEquipment.GetColumn("EquipmentGroupName"), SortOrder.Ascending);

                // Because this runs after Sort, any sort stored in the saved layout replaces the
                // default group sort.
                RestoreState();
            }
            catch (Exception generateException)
            {
                // Shows the inner exception's message when there is one, because it usually says
                // more than the outer one.
                MessageBox.Show(generateException.InnerException != null ? generateException.InnerException.Message : generateException.Message);
            }
        }

        /// <summary>
        /// Relabels the columns, the context menu and the list's built-in header menus from
        /// language keys, replacing the designer's English texts.
        /// </summary>
        internal void Translate()
        {
            this.OlvColName.Text = Globals.Lang.GetMsg("CtlEquipmentListOlvColName");
            this.OlvColDepartment.Text = Globals.Lang.GetMsg("CtlEquipmentListOlvColDepartment");
            this.OlvColDescription.Text = Globals.Lang.GetMsg("CtlEquipmentListOlvColDescription");
            this.OlvColEquipmentGroupName.Text = Globals.Lang.GetMsg("CtlEquipmentListOlvColEquipmentGroupName");
            this.OlvColIdentifier.Text = Globals.Lang.GetMsg("CtlEquipmentListOlvColIdentifier");
            this.OlvColInstallationDate.Text = Globals.Lang.GetMsg("CtlEquipmentListOlvColInstallationDate");
            this.OlvColIsLinked.Text = Globals.Lang.GetMsg("CtlEquipmentListOlvColIsLinked");
            this.OlvColManufactureDate.Text = Globals.Lang.GetMsg("CtlEquipmentListOlvColManufactureDate");
            this.OlvColMark.Text = Globals.Lang.GetMsg("CtlEquipmentListOlvColMark");
            this.OlvColModel.Text = Globals.Lang.GetMsg("CtlEquipmentListOlvColModel");
            this.OlvColOrganisationTreeName.Text = Globals.Lang.GetMsg("CtlEquipmentListOlvColOrganisationTreeName");
            this.OlvColPurchaseDate.Text = Globals.Lang.GetMsg("CtlEquipmentListOlvColPurchaseDate");
            this.OlvColRevocationDate.Text = Globals.Lang.GetMsg("CtlEquipmentListOlvColRevocationDate");
            this.OlvColSerialNumber.Text = Globals.Lang.GetMsg("CtlEquipmentListOlvColSerialNumber");
            this.OlvColState.Text = Globals.Lang.GetMsg("CtlEquipmentListOlvColState");
            this.OlvColSupplierName.Text = Globals.Lang.GetMsg("CtlEquipmentListOlvColSupplierName");
            this.OlvColType.Text = Globals.Lang.GetMsg("CtlEquipmentListOlvColType");
            this.OlvColWarrantyDate.Text = Globals.Lang.GetMsg("CtlEquipmentListOlvColWarrantyDate");
            this.MnuEquipmentAdd.Text = Globals.Lang.GetMsg("CtlEquipmentListMnuEquipmentAdd");
            this.MnuEquipmentDelete.Text = Globals.Lang.GetMsg("CtlEquipmentListMnuEquipmentDelete");
            this.MnuEquipmentModify.Text = Globals.Lang.GetMsg("CtlEquipmentListMnuEquipmentModify");
            this.MnuEquipmentLink.Text = Globals.Lang.GetMsg("CtlEquipmentListMnuEquipmentLink");
            this.OlvEquipment.MenuLabelColumns = Globals.Lang.GetMsg("MenuLabelColumns");
            this.OlvEquipment.MenuLabelGroupBy = Globals.Lang.GetMsg("MenuLabelGroupBy");
            this.OlvEquipment.MenuLabelLockGroupingOn = Globals.Lang.GetMsg("MenuLabelLockGroupingOn");
            this.OlvEquipment.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
            this.OlvEquipment.MenuLabelSortAscending = Globals.Lang.GetMsg("MenuLabelSortAscending");
            this.OlvEquipment.MenuLabelSortDescending = Globals.Lang.GetMsg("MenuLabelSortDescending");
            this.OlvEquipment.MenuLabelTurnOffGroups = Globals.Lang.GetMsg("MenuLabelTurnOffGroups");
            this.OlvEquipment.MenuLabelUnlockGroupingOn = Globals.Lang.GetMsg("MenuLabelUnlockGroupingOn");
            this.OlvEquipment.MenuLabelUnsort = Globals.Lang.GetMsg("MenuLabelUnsort");
            // These FilterMenuBuilder labels are static, so setting them changes the filter menu
            // of every ObjectListView in the process.
            FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
            FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
            FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
            FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");
            this.OlvEquipment.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
        }

        /// <summary>
        /// Serializes the list's layout and stores it as a user parameter. Errors are only logged,
        /// so leaving the control never throws.
        /// </summary>
        private void SaveState()
        {
            String strControlParam = CONTROL_PARAM_NAME;
            string conParamString;

            try
            {
                // Save the OLV column information
                byte[] state = this.OlvEquipment.SaveState();

                // The control param value is limited in database. Stores the controlView state as string.
                int iSizeState = state.Length;
                // Each byte becomes its decimal text, producing a compact ASCII string that fits
                // the database's parameter value.
                string[] sStateTemp = new string[iSizeState];
                for (int i = 0; i < iSizeState; i++)
                {
                    sStateTemp[i] = Convert.ToString(state[i]);
                }

                // For example, the bytes {3, 0, 255} become the string "3,0,255".
                conParamString = String.Join(",", sStateTemp);
                Globals.PluginParams.SetUserParam(strControlParam, conParamString);
            }
            catch (Exception generateException)
            {
                // It is important to globally catch exception to not disturb the running application
                string strError = generateException.InnerException == null ? generateException.Message : generateException.InnerException.Message;
                // Logs the inner exception's message when there is one, together with the
                // parameter key.
                string strOutErr = "Error during save state of view module " + strControlParam + " : " + strError;
                Globals.LogSystem.WriteLog(strOutErr, true);
            }
        }

        /// <summary>
        /// Reverses SaveState. If no value was stored (null), the designer layout stays as it is.
        /// </summary>
        private void RestoreState()
        {
            try
            {
                // ToUpper leaves the already uppercase constant unchanged, so the key matches the
                // one SaveState writes.
                string contParamName = CONTROL_PARAM_NAME.ToUpper();
                string stateString = Globals.PluginParams.GetUserParam(contParamName);
                if (stateString != null)
                {
                    // For example, "3,0,255" splits into three parts and becomes the bytes {3, 0,
                    // 255}.
                    String[] stringArray = stateString.Split(',');
                    int iArrayLen = stringArray.Length;
                    byte[] stateBytes = new byte[iArrayLen];
                    for (int i = 0; i < iArrayLen; i++)
                    {
                        // byte.Parse throws on an empty part, non-digits or values above 255. The
                        // catch below logs this, and the list keeps its current layout.
                        stateBytes[i] = byte.Parse(stringArray[i]);
                    }
                    this.OlvEquipment.RestoreState(stateBytes);
                    // Rebuilds the columns so that the restored order, width and visibility take
                    // effect.
                    this.OlvEquipment.RebuildColumns();
                }
            }
            catch (Exception generateException)
            {
                // It is important to globally catch exception to not disturb the running application
                string strError = generateException.InnerException == null ? generateException.Message : generateException.InnerException.Message;
                string strOutErr = "Error during restore state of view module " + CONTROL_PARAM_NAME + " : " + strError;
                Globals.LogSystem.WriteLog(strOutErr, true);
            }
        }

        #region FormMethods
        /// <summary>
        /// Classe contenant les propriétés pour l'affichage de la liste des équipements.
        /// </summary>
        public class ModelEquipment
        {
            /// <summary>
            /// Row model bound by AspectName strings in the designer, so renaming any of these
            /// properties leaves its column without data. The id is used to fetch the matching
            /// entity again for edit, delete and link.
            /// </summary>
            public int EquipmentID { get; set; }

            public string Name { get; set; }

            public string Identifier { get; set; }

            public string Mark { get; set; }

            public string Type { get; set; }

            public string SerialNumber { get; set; }

            public string Description { get; set; }

            public string Model { get; set; }

            public DateTime? PurchaseDate { get; set; }

            public DateTime? ManufactureDate { get; set; }

            public DateTime? WarrantyDate { get; set; }

            public DateTime? InstallationDate { get; set; }

            public DateTime? RevocationDate { get; set; }

            public string SupplierName { get; set; }

            public string Department { get; set; }

            /// <summary>
            /// Empty string when the equipment has no group.
            /// </summary>
            public string EquipmentGroupName { get; set; }

            /// <summary>
            /// Empty string when the equipment has no related tree node item.
            /// </summary>
            public string OrganisationTreeName { get; set; }

            /// <summary>
            /// Drives both the IsLinked checkbox column and the list's CheckedAspectName. It also
            /// decides whether Link is enabled.
            /// </summary>
            public bool IsLinked { get; set; }

            /// <summary>
            /// Raw state value copied from the database by the LoadData projection.
            /// </summary>
            public int IntState { get; set; }

            /// <summary>
            /// Filled from IntState by LoadData after the query. It is shown through the
            /// translating converter set in Load.
            /// </summary>
            public LorroTro.Enumerations.EquipmentState State { get; set; }

            /// <summary>
            /// The LoadData projection creates rows with an object initializer, which needs this
            /// parameterless constructor.
            /// </summary>
            public ModelEquipment()
            { }
        }
        #endregion
        #endregion
    }
}
