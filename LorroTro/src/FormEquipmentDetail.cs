/*
 * Lets the user edit one equipment record, either loading an existing one (ActEquipmentID > 0) or
 * creating a new one of ActEquipmentType, optionally under ParentEquipment. The constructor fills
 * the state list, hooks the date pickers' display format and translates the labels; Load then
 * binds the supplier, department and group lists by name and either copies the stored entity into
 * the controls (UpdateInit) or sets insertion defaults, some of them taken from the parent. The
 * three tree-node fields hold the chosen location, organisation and technique links;
 * SelectHierarchicalNode and the key handler change them, and RefreshForm writes them back. OK
 * runs DataValidation, then SaveData inserts or updates through Globals.DbManager and closes the
 * form.
 */
using brideRia;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;

namespace LorroTro
{
    public partial class FormEquipmentDetail : Form
    {
        #region Attributs

        /// <summary>
        /// Noeud de l'arbre, si l'équipement est inséré depuis l'arbre.
        /// </summary>
        public TreeNode node;

        /// <summary>
        /// Type de l'équipement.
        /// </summary>
        EquipmentType actEquipmentType;

        /// <summary>
        /// Equipement actuel.
        /// </summary>
        Equipment actEquipment;

        /// <summary>
        /// Objet du noeud lié à l'emplacement géographique de l'équipement.
        /// </summary>
        brideRia.TreeNodeItem actTreeNodeLocation;

        /// <summary>
        /// Objet du noeud lié à l'organisation de l'équipement.
        /// </summary>
        brideRia.TreeNodeItem actTreeNodeOrganisation;

        /// <summary>
        /// Objet du noeud lié à la technique de l'équipement.
        /// </summary>
        brideRia.TreeNodeItem actTreeNodeTechnique;

        /// <summary>
        /// Equipement supérieur à l'équipement actuel.
        /// </summary>
        Equipment parentEquipment;

        #endregion
        #region Propriétés

        /// <summary>
        /// Type de l'équipement.
        /// </summary>
        public EquipmentType ActEquipmentType
        {
            // Load reads this in insertion mode (ActEquipmentID 0) to show the type name and
            // InsertEquipment assigns it to the new entity, so callers must set it before the form
            // loads; in modification mode Load overwrites it with the loaded equipment's type.
            get
            {
                return actEquipmentType;
            }
            set
            {
                actEquipmentType = value;
            }
        }

        /// <summary>
        /// Identifiant de l'équipement actuel.
        /// </summary>
        public int ActEquipmentID
        {
            // Zero selects insertion and a positive value selects modification, both in
            // FormEquipmentDetail_Load and in SaveData; UpdateEquipment reloads the entity by this
            // ID.
            get;
            set;
        }

        /// <summary>
        /// Equipement supérieur à l'équipement actuel.
        /// </summary>
        public Equipment ParentEquipment
        {
            get
            {
                return parentEquipment;
            }
            // Only read in insertion mode: Load copies its location detail, department and three
            // tree-node links as defaults, and InsertEquipment stores it in the new entity's
            // Equipment2.
            set
            {
                parentEquipment = value;
            }
        }

        #endregion
        #region Constructeurs
        /// <summary>
        /// Constructeur de la form.
        /// </summary>
        public FormEquipmentDetail()
        {
            // Must run first because every control used below is created here.
            InitializeComponent();

            // Fills the state list before Load so that both insertion (SelectedIndex 0) and
            // UpdateInit can select an entry.
            FillCmbEquipmentState();

            // The designer sets each picker's Format to Custom, so CustomFormat drives what is
            // shown: "-" when the box is unchecked or the value equals MinDate, which GetDateTime
            // uses to stand for "no date". A null stored date thus becomes MinDate and is
            // displayed as "-".
            DtpManufactureDate.ValueChanged += delegate(object s, EventArgs e)
            {
                DtpManufactureDate.CustomFormat = DtpManufactureDate.Checked && DtpManufactureDate.Value != DtpManufactureDate.MinDate ? "MM.dd.yyyy" : "-";
            };
            DtpPurchaseDate.ValueChanged += delegate(object s, EventArgs e)
            {
                DtpPurchaseDate.CustomFormat = DtpPurchaseDate.Checked && DtpPurchaseDate.Value != DtpPurchaseDate.MinDate ? "MM.dd.yyyy" : "-";
            };
            DtpWarrantyDate.ValueChanged += delegate(object s, EventArgs e)
            {
                DtpWarrantyDate.CustomFormat = DtpWarrantyDate.Checked && DtpWarrantyDate.Value != DtpWarrantyDate.MinDate ? "MM.dd.yyyy" : "-";
            };
            DtpInstallationDate.ValueChanged += delegate(object s, EventArgs e)
            {
                DtpInstallationDate.CustomFormat = DtpInstallationDate.Checked && DtpInstallationDate.Value != DtpInstallationDate.MinDate ? "MM.dd.yyyy" : "-";
            };
            DtpRevocationDate.ValueChanged += delegate(object s, EventArgs e)
            {
                DtpRevocationDate.CustomFormat = DtpRevocationDate.Checked && DtpRevocationDate.Value != DtpRevocationDate.MinDate ? "MM.dd.yyyy" : "-";
            };

            // Sets a generic title; Load later replaces it with the insertion or modification
            // title.
            Translate();
        }

        #endregion
        #region Events

        /// <summary>
        /// Chargement de la form.
        /// </summary>
        private void FormEquipmentDetail_Load(object sender, EventArgs e)
        {
            // Removes the comments tab by its Name key, so it never appears, although Translate
            // still sets its caption.
            TcoEquipment.TabPages.RemoveByKey("TpaEquipmentComment");

            // Only machine suppliers, sorted by name; the empty first entry lets the user choose
            // no supplier, which RefreshForm turns into a null Supplier. The combo holds names
            // only, so saving resolves the supplier again by name.
            List<string> lstSuppliers = Globals.MmsConnector.MmsEntities.Supplier.Where(supplier => supplier.IsMachineSupplier == true).OrderBy(supplier => supplier.SupplierName).Select(supplier => supplier.SupplierName).ToList();
            lstSuppliers.Insert(0, string.Empty);
            CmbSupplier.DataSource = lstSuppliers;

            // Same pattern for departments: names sorted, empty first entry meaning "no
            // department".
            List<string> lstDepartments = Globals.MmsConnector.MmsEntities.Department.OrderBy(department => department.DepartmentName).Select(department => department.DepartmentName).ToList();
            lstDepartments.Insert(0, string.Empty);
            CmbDepartment.DataSource = lstDepartments;

            // Groups are listed by short name, and RefreshForm looks them up by that short name.
            List<string> lstEquipmentGroups = Globals.MmsConnector.MmsEntities.EquipmentGroup.OrderBy(agroup => agroup.EquipmentGroupShortName).Select(agroup => agroup.EquipmentGroupShortName).ToList();
            lstEquipmentGroups.Insert(0, string.Empty);
            CmbEquipmentGroup.DataSource = lstEquipmentGroups;

            //Mode modification
            if (ActEquipmentID > 0)
            {
                // Copies the property into a local so the query's lambda compares with a plain
                // value.
                int equipmentID = ActEquipmentID;
                // Eager-loads the type, group, the three tree-node links, department and supplier
                // so that UpdateInit and the equipment tree control can read them directly.
                actEquipment = Globals.MmsConnector.MmsEntities.Equipment.Include("EquipmentType").Include("EquipmentGroup").Include("TreeNodeItem").Include("TreeNodeItem1").Include("TreeNodeItem2").Include("Department").Include("Supplier").Where(equipment => equipment.EquipmentID == equipmentID).FirstOrDefault();
                actEquipmentType = actEquipment.EquipmentType;
                // Title combines the "lib3" message with the equipment name, replacing the one set
                // by Translate.
                this.Text = string.Format("{0} ({1})", Globals.Lang.GetMsg("lib3"), actEquipment.EquipmentName);

                // Binds the document list to this equipment's row in the Equipment table and hides
                // the owner column.
                ctlDocumentList1.DataFromTable = true;
                ctlDocumentList1.TableLinkID = equipmentID;
                ctlDocumentList1.TableName = "Equipment";
                ctlDocumentList1.ShowOwnedColumn = false;
                
                // Gives the element tab's tree control the equipment and its group.
                ctlEquipmentTree1.ActEquipment = actEquipment;
                ctlEquipmentTree1.ActEquipmentGroup = actEquipment.EquipmentGroup;

                // Copies the loaded entity into the controls; it needs actEquipment and
                // actEquipmentType set just above.
                UpdateInit();
            }
            //Mode Insertion
            else
            {
                // Insertion title from the "lib2" message.
                this.Text = Globals.Lang.GetMsg("lib2");

                // Requires ActEquipmentType to have been set by the caller, since there is no
                // stored equipment to read it from.
                TxtEquipmentType.Text = actEquipmentType.EquipmentTypeName;

                // Passing null yields MinDate, so every picker starts as "no date" and shows "-".
                DtpManufactureDate.Value = GetDateTime(null, DtpManufactureDate.MinDate);
                DtpPurchaseDate.Value = GetDateTime(null, DtpPurchaseDate.MinDate);
                DtpWarrantyDate.Value = GetDateTime(null, DtpWarrantyDate.MinDate);
                DtpInstallationDate.Value = GetDateTime(null, DtpInstallationDate.MinDate);
                DtpRevocationDate.Value = GetDateTime(null, DtpRevocationDate.MinDate);

                // Defaults to the first state, the lowest enum value given the order
                // FillCmbEquipmentState uses.
                CmbEquipmentState.SelectedIndex = 0;

                // A child inherits the parent's location detail, department and all three
                // tree-node links; each stays editable before saving.
                if (parentEquipment != null)
                {
                    TxtLocationDetail.Text = parentEquipment.LocationDetail;
                    CmbDepartment.Text = parentEquipment.Department != null ? parentEquipment.Department.DepartmentName : string.Empty;

                    actTreeNodeLocation = parentEquipment.TreeNodeItem;
                    TxtTreeNodeLocation.Text = actTreeNodeLocation != null ? actTreeNodeLocation.TreeNodeItemName : string.Empty;

                    actTreeNodeOrganisation = parentEquipment.TreeNodeItem1;
                    TxtTreeNodeOrganisation.Text = actTreeNodeOrganisation != null ? actTreeNodeOrganisation.TreeNodeItemName : string.Empty;

                    actTreeNodeTechnique = parentEquipment.TreeNodeItem2;
                    TxtTreeNodeTechnique.Text = actTreeNodeTechnique != null ? actTreeNodeTechnique.TreeNodeItemName : string.Empty;
                }
            }

            // UpdateInit disables the name box for linked equipment, so focus goes there only when
            // it can be edited.
            if (TxtEquipmentName.Enabled)
            {
                this.ActiveControl = TxtEquipmentName;
            }
        }

        /// <summary>
        /// Clique sur le bouton "Annuler".
        /// </summary>
        private void BtnCancel_Click(object sender, EventArgs e)
        {
            // The designer also gives this button DialogResult.Cancel.
            this.Close();
        }

        /// <summary>
        /// Clique sur le bouton "OK".
        /// </summary>
        private void BtnOk_Click(object sender, EventArgs e)
        {
            // On failure DataValidation has already shown its message and the form stays open for
            // correction; on success SaveData saves and closes.
            if (DataValidation())
            {
                SaveData();
                this.DialogResult = DialogResult.OK;
            }
        }

        /// <summary>
        /// Clique sur le bouton "Emplacement géographique"
        /// </summary>
        private void BtnSelectLocationTreeNode_Click(object sender, EventArgs e)
        {
            // Opens the selector on the location tree; the result lands in actTreeNodeLocation.
            SelectHierarchicalNode(typeof(TreeNodeItem), LorroTro.Enumerations.TreeType.Location);
        }

        /// <summary>
        /// Clique sur le bouton "Organisation"
        /// </summary>
        private void BtnSelectOrganisationTreeNode_Click(object sender, EventArgs e)
        {
            // Opens the selector on the organisation tree; the result lands in
            // actTreeNodeOrganisation.
            SelectHierarchicalNode(typeof(TreeNodeItem), LorroTro.Enumerations.TreeType.Organisation);
        }

        /// <summary>
        /// Clique sur le bouton "Technique"
        /// </summary>
        private void BtnSelectTechnicalTreeNode_Click(object sender, EventArgs e)
        {
            // Opens the selector on the technique tree; the result lands in actTreeNodeTechnique.
            SelectHierarchicalNode(typeof(TreeNodeItem), LorroTro.Enumerations.TreeType.Technique);
        }

        /// <summary>
        /// Touche enfoncée sur le champ "Emplacement géographique" ou "Organisation" ou "Technique"
        /// </summary>
        private void TxtTreeNodeItem_KeyDown(object sender, KeyEventArgs e)
        {
            // The tree type is derived from the sender's Name as set in the designer, so renaming
            // one of these text boxes makes it fall back to Location.
            LorroTro.Enumerations.TreeType type = LorroTro.Enumerations.TreeType.Location;

            switch (((TextBox)sender).Name)
            {
                case "TxtTreeNodeLocation":
                    type = LorroTro.Enumerations.TreeType.Location;
                    break;
                case "TxtTreeNodeOrganisation":
                    type = LorroTro.Enumerations.TreeType.Organisation;
                    break;
                case "TxtTreeNodeTechnique":
                    type = LorroTro.Enumerations.TreeType.Technique;
                    break;
            }

            // The boxes are read-only, so keys are the way to act on them: Enter opens the
            // selector, Delete or Backspace removes the link, and any other key does nothing.
            if (e.KeyCode == Keys.Enter)
            {
                SelectHierarchicalNode(typeof(TreeNodeItem), type);
            }
            else if(e.KeyCode == Keys.Delete || e.KeyCode == Keys.Back)
            {
                switch (type)
                {
                    case LorroTro.Enumerations.TreeType.Location:
                        actTreeNodeLocation = null;
                        TxtTreeNodeLocation.Text = string.Empty;
                        break;
                    case LorroTro.Enumerations.TreeType.Organisation:
                        actTreeNodeOrganisation = null;
                        TxtTreeNodeOrganisation.Text = string.Empty;
                        break;
                    case LorroTro.Enumerations.TreeType.Technique:
                        actTreeNodeTechnique = null;
                        TxtTreeNodeTechnique.Text = string.Empty;
                        break;
                }
            }
        }

        #endregion
        #region Méthodes privées


        /// <summary>
        /// Mise à jour à l'initialisation de la window.
        /// </summary>
        private void UpdateInit()
        {
            // Text fields are copied as stored; the designer's MaxLength limits only typing, not
            // values set here.
            TxtEquipmentType.Text = actEquipmentType.EquipmentTypeName;
            TxtEquipmentName.Text = actEquipment.EquipmentName;
            TxtEquipmentIdentifier.Text = actEquipment.EquipmentIdentifier;
            TxtDescription.Text = actEquipment.Description;

            // The supplier name is read again by ID; assigning Text on the DropDownList selects
            // the entry with that name.
            if (actEquipment.Supplier != null)
            {
                string supplierName = Globals.MmsConnector.MmsEntities.Supplier.Where(supplier => supplier.SupplierID == actEquipment.Supplier.SupplierID).Select(supplier => supplier.SupplierName).FirstOrDefault();
                CmbSupplier.Text = supplierName;
            }

            TxtMark.Text = actEquipment.Mark;
            TxtModel.Text = actEquipment.Model;
            TxtType.Text = actEquipment.Type;
            TxtSerialNumber.Text = actEquipment.SerialNumber;

            // Null dates become MinDate, which the ValueChanged handlers show as "-" and
            // RefreshForm saves back as null.
            DtpManufactureDate.Value = GetDateTime(actEquipment.ManufactureDate, DtpManufactureDate.MinDate);
            DtpPurchaseDate.Value = GetDateTime(actEquipment.PurchaseDate, DtpPurchaseDate.MinDate);
            DtpWarrantyDate.Value = GetDateTime(actEquipment.WarrantyDate, DtpWarrantyDate.MinDate);
            DtpInstallationDate.Value = GetDateTime(actEquipment.InstallationDate, DtpInstallationDate.MinDate);
            DtpRevocationDate.Value = GetDateTime(actEquipment.RevocationDate, DtpRevocationDate.MinDate);

            TxtLocationDetail.Text = actEquipment.LocationDetail;

            // Department is reloaded by ID and selected by name, like the supplier.
            if (actEquipment.Department != null)
            {
                string actDepartmentName = Globals.MmsConnector.MmsEntities.Department.Where(department => department.DepartmentID == actEquipment.Department.DepartmentID).Select(department => department.DepartmentName).FirstOrDefault();
                CmbDepartment.Text = actDepartmentName;
            }

            // The group is selected by its short name, matching the strings bound in Load.
            if (actEquipment.EquipmentGroup != null)
            {
                string actEquipmentGroupName = Globals.MmsConnector.MmsEntities.EquipmentGroup.Where(equipmentGroup => equipmentGroup.EquipmentGroupID == actEquipment.EquipmentGroup.EquipmentGroupID).Select(equipmentGroup => equipmentGroup.EquipmentGroupShortName).FirstOrDefault();
                CmbEquipmentGroup.Text = actEquipmentGroupName;
            }

            // Selects the entry whose integer value equals the stored state; -1 leaves no entry
            // selected when no value matches.
            CmbEquipmentState.SelectedIndex = GetStringIntKvpIndex(CmbEquipmentState.Items.Cast<StringIntKvp>().ToArray(), actEquipment.EquipmentState);

            // Display only: the designer disables this box, and it is checked whenever IcamnetID
            // has a value.
            ChkEquipmentLinked.Checked = actEquipment.IcamnetID != null;

            // Each link is copied only when present; otherwise its field keeps its initial null
            // and the box stays empty.
            if (actEquipment.TreeNodeItem != null)
            {
                actTreeNodeLocation = actEquipment.TreeNodeItem;
                TxtTreeNodeLocation.Text = actTreeNodeLocation.TreeNodeItemName;
            }
            if (actEquipment.TreeNodeItem1 != null)
            {
                actTreeNodeOrganisation = actEquipment.TreeNodeItem1;
                TxtTreeNodeOrganisation.Text = actTreeNodeOrganisation.TreeNodeItemName;
            }
            if (actEquipment.TreeNodeItem2 != null)
            {
                actTreeNodeTechnique = actEquipment.TreeNodeItem2;
                TxtTreeNodeTechnique.Text = actTreeNodeTechnique.TreeNodeItemName;
            }

            //Effectue la verification à partir de l'ID iCAMnet et du EquipmentID en premier pour etre certain
            if (ActEquipmentID > 0 && actEquipment.IcamnetID != null && actEquipment.IcamnetID > 0)
            {
                int iCAMnetID = 0;
                // Converts the stored ID through its text; if it does not parse as an int,
                // iCAMnetID stays 0 and the name remains editable.
                int.TryParse(actEquipment.IcamnetID.ToString(), out iCAMnetID);
                if (iCAMnetID > 0)
                {
                    TxtEquipmentName.Enabled = false;
                }
            }
        }

        /// <summary>
        /// Retourne la date d'un objet DateTime
        /// </summary>
        /// <param name="nullableDateTime">L'objet de type DateTime à retourner</param>
        /// <param name="minValue">Valeur minimum du DateTimeControl, pour savoir si il est coché</param>
        /// <returns>La date de l'objet du paramètre</returns>
        private DateTime GetDateTime(DateTime? nullableDateTime, DateTime minValue)
        {
            // Maps a missing date to the picker's MinDate, the "no date" value; a stored date is
            // returned unchanged.
            return nullableDateTime.HasValue ? nullableDateTime.GetValueOrDefault() : minValue;
        }

        /// <summary>
        /// Retourne l'index du tableau 
        /// </summary>
        /// <param name="aKvp">Tableau de StringIntKvp</param>
        /// <param name="enumValue">Valeur de l'enum</param>
        /// <returns>Index du StringIntKvp</returns>
        private int GetStringIntKvpIndex(StringIntKvp[] aKvp, int enumValue)
        {
            // Linear search for the first entry whose Pair.Value equals enumValue. With entries
            // valued 0, 1, 2 and enumValue 2, the loop breaks at i = 2 and returns 2; with
            // enumValue 7 it runs to the end and returns -1.
            int index = -1;

            bool hasEnumValue = false;
            int i = 0;

            foreach (StringIntKvp stringIntKvp in aKvp)
            {
                if (stringIntKvp.Pair.Value.Equals(enumValue))
                {
                    hasEnumValue = true;
                    break;
                }
                i++;
            }
            if (hasEnumValue)
            {
                index = i;
            }

            return index;
        }

        /// <summary>
        /// Met à jour l'équipement actuel.
        /// </summary>
        private void UpdateEquipment()
        {
            // Fetches the entity again by ActEquipmentID instead of reusing actEquipment, then
            // writes the control values into it before handing it to ModifyObject.
            Equipment Equipment = Globals.MmsConnector.MmsEntities.Equipment.Where(e => e.EquipmentID == ActEquipmentID).FirstOrDefault();

            RefreshForm(Equipment);
            Globals.DbManager.ModifyObject(Equipment);
        }

        /// <summary>
        /// Insert un nouvel équipement.
        /// </summary>
        private void InsertEquipment()
        {
            // Type, state and parent are set before RefreshForm fills the fields shared with
            // updates; the state is read again there from SelectedItem.
            Equipment nouvMachine = new Equipment();

            nouvMachine.EquipmentType = actEquipmentType;
            nouvMachine.EquipmentState = ((StringIntKvp)CmbEquipmentState.Items[CmbEquipmentState.SelectedIndex]).Pair.Value;
            // The parent is stored in Equipment2; it is null for equipment created without a
            // parent.
            nouvMachine.Equipment2 = parentEquipment;

            RefreshForm(nouvMachine);

            // on l'ajoute dans le context
            Globals.DbManager.AddObject(nouvMachine);
        }

        /// <summary>
        /// Raffraichir le formulaire.
        /// </summary>
        /// <param name="nouvMachine">Machine à ajouter dans la BD.</param>
        private void RefreshForm(Equipment nouvMachine)
        {
            // Shared by insert and update: writes every control value into the given entity, so
            // any field added to the form must be copied here to be saved.
            nouvMachine.EquipmentName = TxtEquipmentName.Text;
            nouvMachine.EquipmentIdentifier = TxtEquipmentIdentifier.Text;
            nouvMachine.Description = TxtDescription.Text;

            // The supplier is found by name, first match. If none matches or the query throws, the
            // message is shown and the previous Supplier is kept; an empty selection sets it to
            // null.
            if (CmbSupplier.Text.Length > 0)
            {
                try
                {
                    brideRia.Supplier supplier = Globals.MmsConnector.MmsEntities.Supplier.Where(supp => supp.SupplierName == CmbSupplier.Text).FirstOrDefault();

                    if (supplier != null)
                    {
                        nouvMachine.Supplier = supplier;
                    }
                }
                catch (Exception Ex)
                {
                    MessageBox.Show(Ex.InnerException != null ? Ex.InnerException.Message : Ex.Message);
                }
            }
            else
            {
                nouvMachine.Supplier = null;
            }

            nouvMachine.Mark = TxtMark.Text;
            nouvMachine.Model = TxtModel.Text;
            nouvMachine.Type = TxtType.Text;
            nouvMachine.SerialNumber = TxtSerialNumber.Text;

            // A date is saved only when its box is checked and the value is not MinDate, otherwise
            // null, the reverse of GetDateTime on load.
            nouvMachine.ManufactureDate = DtpManufactureDate.Checked && DtpManufactureDate.Value != DtpManufactureDate.MinDate ? DtpManufactureDate.Value : (DateTime?)null;
            nouvMachine.PurchaseDate = DtpPurchaseDate.Checked && DtpPurchaseDate.Value != DtpPurchaseDate.MinDate ? DtpPurchaseDate.Value : (DateTime?)null;
            nouvMachine.WarrantyDate = DtpWarrantyDate.Checked && DtpWarrantyDate.Value != DtpWarrantyDate.MinDate ? DtpWarrantyDate.Value : (DateTime?)null;
            nouvMachine.InstallationDate = DtpInstallationDate.Checked && DtpInstallationDate.Value != DtpInstallationDate.MinDate ? DtpInstallationDate.Value : (DateTime?)null;
            nouvMachine.RevocationDate = DtpRevocationDate.Checked && DtpRevocationDate.Value != DtpRevocationDate.MinDate ? DtpRevocationDate.Value : (DateTime?)null;

            nouvMachine.LocationDetail = TxtLocationDetail.Text;

            // Department follows the same rule: lookup by name, previous value kept on no match or
            // error, null when empty.
            if (CmbDepartment.Text.Length > 0)
            {
                try
                {
                    Department department = Globals.MmsConnector.MmsEntities.Department.Where(dept => dept.DepartmentName == CmbDepartment.Text).FirstOrDefault();

                    if (department != null)
                    {
                        nouvMachine.Department = department;
                    }
                }
                catch (Exception Ex)
                {
                    MessageBox.Show(Ex.InnerException != null ? Ex.InnerException.Message : Ex.Message);
                }
            }
            else
            {
                nouvMachine.Department = null;
            }

            // Group lookup uses the short name shown in the combo, with the same keep-or-null
            // rule.
            if (CmbEquipmentGroup.Text.Length > 0)
            {
                try
                {
                    EquipmentGroup equipmentGroup = Globals.MmsConnector.MmsEntities.EquipmentGroup.Where(eGroup => eGroup.EquipmentGroupShortName == CmbEquipmentGroup.Text).FirstOrDefault();

                    if (equipmentGroup != null)
                    {
                        nouvMachine.EquipmentGroup = equipmentGroup;
                    }
                }
                catch (Exception Ex)
                {
                    MessageBox.Show(Ex.InnerException != null ? Ex.InnerException.Message : Ex.Message);
                }
            }
            else
            {
                nouvMachine.EquipmentGroup = null;
            }

            // Reads the integer value of the selected state entry.
            nouvMachine.EquipmentState = ((StringIntKvp)CmbEquipmentState.SelectedItem).Pair.Value;

            // Each link is assigned only when it differs by reference from the current one, so
            // unchanged links are not reassigned; a null field clears the link.
            if (nouvMachine.TreeNodeItem != actTreeNodeLocation)
            {
                nouvMachine.TreeNodeItem = actTreeNodeLocation;
            }
            if (nouvMachine.TreeNodeItem1 != actTreeNodeOrganisation)
            {
                nouvMachine.TreeNodeItem1 = actTreeNodeOrganisation;
            }
            if (nouvMachine.TreeNodeItem2 != actTreeNodeTechnique)
            {
                nouvMachine.TreeNodeItem2 = actTreeNodeTechnique;
            }
        }

        /// <summary>
        /// Sauvegarde des données.
        /// </summary>
        private void SaveData()
        {
            // Zero means insertion; any other ID goes through UpdateEquipment.
            if (ActEquipmentID == 0)
            {
                InsertEquipment();
            }
            else
            {
                UpdateEquipment();
            }
            // Closes the form after the object is handed to DbManager; BtnOk_Click then sets
            // DialogResult to OK.
            this.Close();
        }

        /// <summary>
        /// Vérifie la validation des données du formulaire.
        /// </summary>
        /// <returns>Retourne si les données sont correctes .</returns>
        private bool DataValidation()
        {
            // Name, model and description must be non-empty; text made only of spaces passes.
            // Other fields are optional.
            if (TxtDescription.Text != "" && TxtModel.Text != "" && TxtEquipmentName.Text != "")
                return true;
            else
                MessageBox.Show(Globals.Lang.GetMsg("msg_30"));

            return false;
        }

        /// <summary>
        /// Remplie la comboBox "Equipment State".
        /// </summary>
        private void FillCmbEquipmentState()
        {
            // Adds one entry per enum value in Enum.GetValues order, which sorts by underlying
            // value, labelled by the language key "EquipmentState" plus the member name and
            // carrying the integer value that is saved.
            CmbEquipmentState.Items.Clear();
            foreach (LorroTro.Enumerations.EquipmentState es in Enum.GetValues(typeof(LorroTro.Enumerations.EquipmentState)).Cast<LorroTro.Enumerations.EquipmentState>())
            {
                string asEquipmentState = string.Format("EquipmentState{0}", Enum.GetName(typeof(LorroTro.Enumerations.EquipmentState), es));
                StringIntKvp oStringIntKvp = new StringIntKvp(new KeyValuePair<string, int>(Globals.Lang.GetMsg(asEquipmentState), (int)es ));
                CmbEquipmentState.Items.Add(oStringIntKvp);
            }
            // Ensures a state is always selected, so RefreshForm can read SelectedItem even if the
            // user never touches the list.
            CmbEquipmentState.SelectedIndex = 0;
        }

        /// <summary>
        /// Traduction de la fenetre.
        /// </summary>
        private void Translate()
        {
            // Every caption comes from the language table by key; the form title is overwritten
            // later in Load depending on the mode.
            this.Text = Globals.Lang.GetMsg("FormEquipmentDetailTitle");

            TpaEquipmentMain.Text = Globals.Lang.GetMsg("FormEquipmentDetailTpaEquipmentMain");
            LblEquipmentType.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblEquipmentType");
            LblEquipmentName.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblEquipmentName");
            LblEquipmentIdentifier.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblEquipmentIdentifier");
            LblDescription.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblDescription");
            LblSupplier.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblSupplier");
            LblMark.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblMark");
            LblModel.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblModel");
            LblType.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblType");
            LblSerialNumber.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblSerialNumber");
            LblManufactureDate.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblManufactureDate");
            LblPurchaseDate.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblPurchaseDate");
            LblWarrantyDate.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblWarrantyDate");
            LblInstallationDate.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblInstallationDate");
            LblRevocationDate.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblRevocationDate");
            LblLocationDetail.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblLocationDetail");
            LblDepartment.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblDepartment");
            LblEquipmentGroup.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblEquipmentGroup");
            LblEquipmentState.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblEquipmentState");
            LblEquipmentLinked.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblEquipmentLinked");

            TpaEquipmentLink.Text = Globals.Lang.GetMsg("FormEquipmentDetailTpaEquipmentLink");
            LblTreeNodeLocation.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblTreeNodeLocation");
            LblTreeNodeOrganisation.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblTreeNodeOrganisation");
            LblTreeNodeTechnique.Text = Globals.Lang.GetMsg("FormEquipmentDetailLblTreeNodeTechnique");

            TpaEquipmentDocumentation.Text = Globals.Lang.GetMsg("FormEquipmentDetailTpaEquipmentDocumentation");
            // Captioned even though Load removes this tab.
            TpaEquipmentComment.Text = Globals.Lang.GetMsg("FormEquipmentDetailTpaEquipmentComment");
            TpaEquipmentElement.Text = Globals.Lang.GetMsg("FormEquipmentDetailTpaEquipmentElement");

            BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }

        /// <summary>
        /// Sélection d'un noeud hiérarchique à partir de la form SelectTreeNode.
        /// </summary>
        /// <param name="type">Type d'objet du treenode</param>
        /// <param name="treeType">Type de l'arbre à sélecter [Organisation, Location, Technique...]</param>
        private void SelectHierarchicalNode(Type type, LorroTro.Enumerations.TreeType treeType)
        {
            // Opens the selector modally, filtered by the entity type and tree type, and applies
            // its result to the matching link field and box.
            FormSelectTreeNode oFormSelectTreeNode = new FormSelectTreeNode();

            oFormSelectTreeNode.EntityType = type;
            oFormSelectTreeNode.ActTreeType = treeType;

            // Closing the selector with anything other than OK leaves the current link unchanged.
            if (oFormSelectTreeNode.ShowDialog(this).Equals(DialogResult.OK))
            {
                // A positive ID loads that node and stores it; an ID of 0 or less clears the link,
                // so the selector can also be used to remove it.
                if (oFormSelectTreeNode.HierarchicalTreeID > 0)
                {
                    // Read from the same entity context the equipment is saved through, so the
                    // object can be assigned directly to a navigation property in RefreshForm.
                    brideRia.TreeNodeItem treeNode = Globals.MmsConnector.MmsEntities.TreeNodeItem.Where(tn => tn.TreeNodeItemID == oFormSelectTreeNode.HierarchicalTreeID).FirstOrDefault();

                    switch (treeType)
                    {
                        case LorroTro.Enumerations.TreeType.Location:
                            TxtTreeNodeLocation.Text = treeNode.TreeNodeItemName;        
                            actTreeNodeLocation = treeNode;

                            break;
                        case LorroTro.Enumerations.TreeType.Organisation:
                            TxtTreeNodeOrganisation.Text = treeNode.TreeNodeItemName;
                            actTreeNodeOrganisation = treeNode;

                            break;
                        case LorroTro.Enumerations.TreeType.Technique:
                            TxtTreeNodeTechnique.Text = treeNode.TreeNodeItemName;
                            actTreeNodeTechnique = treeNode;

                            break;
                    }
                }
                else
                {
                    switch (treeType)
                    {
                        case LorroTro.Enumerations.TreeType.Location:
                            TxtTreeNodeLocation.Text = string.Empty;
                            actTreeNodeLocation = null;
                            break;
                        case LorroTro.Enumerations.TreeType.Organisation:
                            TxtTreeNodeOrganisation.Text = string.Empty;
                            actTreeNodeOrganisation = null;
                            break;
                        case LorroTro.Enumerations.TreeType.Technique:
                            TxtTreeNodeTechnique.Text = string.Empty;
                            actTreeNodeTechnique = null;
                            break;
                    }
                }
            }
        }

        #endregion
    }
}
