/*
 * Dialog for adding or editing a maintenance category, either at the top level of an equipment
 * group or as a child of a parent category. The caller sets the three public properties before
 * showing the form, because the Load handler reads them. Load fills the read-only context fields,
 * proposes the next index and cause from the sibling categories, and then overwrites those
 * proposals with the edited category's values, if there is one. OK sends the input to ObjectModify
 * when ActMaintenanceCategory is set and to ObjectAdd otherwise. A failed save sets DialogResult
 * to None, which keeps the dialog open.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using brideRia;

namespace LorroTro
{
    public partial class FormMaintenanceCategoryDetail : Form
    {
        /// <summary>
        /// Only values above zero trigger the lookup that fills actEquipmentGroup and the read-only
        /// group text box.
        /// </summary>
        public int ActEquipmentGroupID { get; set; }

        /// <summary>
        /// When set, the category is created as a child of this one. The colour input is hidden,
        /// operator access is shown, and the defaults come from this category's children. Load
        /// reads Color.Value, so this parent is expected to carry a colour.
        /// </summary>
        public MaintenanceCategory ParentMaintenanceCategory { get; set; }

        /// <summary>
        /// When set, the dialog edits this category and OK calls ObjectModify. Its values fill the
        /// inputs only if its name is non-empty.
        /// </summary>
        public MaintenanceCategory ActMaintenanceCategory { get; set; }

        /// <summary>
        /// Filled in Load and attached to new categories in ObjectAdd. It stays null when
        /// ActEquipmentGroupID is not positive.
        /// </summary>
        private EquipmentGroup actEquipmentGroup = null;

        #region Constructors
        public FormMaintenanceCategoryDetail()
        {
            InitializeComponent();

            // Runs after InitializeComponent so the translated texts replace the designer texts.
            Translate();            
        }
        #endregion

        private void FormMaintenanceCategoryDetail_Load(object sender, EventArgs e)
        {
            var defaultValue = string.Empty;
            var defaultIntValue = 0;
            
            if (ActEquipmentGroupID > 0)
            {
                this.actEquipmentGroup = Globals.MmsConnector.MmsEntities.EquipmentGroup
                                                    .Where(item => item.EquipmentGroupID == ActEquipmentGroupID)
                                                    .FirstOrDefault();
                TxtEquipmentGroup.Text = this.actEquipmentGroup.EquipmentGroupName;
            }

            if (ParentMaintenanceCategory != null)
            {
                TxtCategoryIndex.Text = ParentMaintenanceCategory.MaintenanceCategoryIndex;
                TxtCategoryIndex.BackColor = Color.FromArgb(ParentMaintenanceCategory.Color.Value);
                TxtCategoryName.Text = ParentMaintenanceCategory.MaintenanceCategoryName;
                TxtCategoryName.BackColor = Color.FromArgb(ParentMaintenanceCategory.Color.Value);

                LblColor.Visible = false;
                TxtColor.Visible = false;

                // Siblings here are the existing children of the parent, found through the
                // MaintenanceCategory2 link.
                var indexList = Globals.MmsConnector.MmsEntities.MaintenanceCategory
                                            .Where(mc => mc.MaintenanceCategory2.MaintenanceCategoryID == ParentMaintenanceCategory.MaintenanceCategoryID)
                                            .Select(mc => mc.MaintenanceCategoryIndex).ToList();

                var causeList = Globals.MmsConnector.MmsEntities.MaintenanceCategory
                                            .Where(mc => mc.MaintenanceCategory2.MaintenanceCategoryID == ParentMaintenanceCategory.MaintenanceCategoryID)
                                            .Select(mc => mc.Cause).ToList();

                defaultValue = GetIndexDefaultValue(indexList);
                // Max over nullable ints skips nulls and gives null for an empty list, so
                // GetValueOrDefault makes the first cause 1. For example, causes {3, null, 7}
                // propose 8.
                defaultIntValue = causeList.Max().GetValueOrDefault() + 1;

                TxtMaintenanceCategoryIndex.Text = defaultValue;
                TxtCause.Text = defaultIntValue.ToString();

            }
            else
            {
                LblCategoryIndex.Visible = false;
                TxtCategoryIndex.Visible = false;
                LblCategoryName.Visible = false;
                TxtCategoryName.Visible = false;
                LblOperatorAccess.Visible = false;
                ChbOperatorAccess.Visible = false;

                // Top-level siblings are the categories in the same equipment group that have no
                // parent.
                var indexList = Globals.MmsConnector.MmsEntities.MaintenanceCategory
                                            .Where(mc => mc.EquipmentGroup.EquipmentGroupID == ActEquipmentGroupID
                                                        && mc.MaintenanceCategory2 == null)
                                            .Select(mc => mc.MaintenanceCategoryIndex).ToList();
                
                var causeList = Globals.MmsConnector.MmsEntities.MaintenanceCategory
                                            .Where(mc => mc.EquipmentGroup.EquipmentGroupID == ActEquipmentGroupID
                                                        && mc.MaintenanceCategory2 == null)
                                            .Select(mc => mc.Cause).ToList();

                defaultValue = GetIndexDefaultValue(indexList);
                defaultIntValue = causeList.Max().GetValueOrDefault() + 1;

                TxtMaintenanceCategoryIndex.Text = defaultValue;
                TxtCause.Text = defaultIntValue.ToString();
            }

            // Editing replaces the proposed index and cause with the stored values.
            if (ActMaintenanceCategory != null)
            {
                if (!string.IsNullOrEmpty(ActMaintenanceCategory.MaintenanceCategoryName))
                {
                    TxtMaintenanceCategoryIndex.Text = ActMaintenanceCategory.MaintenanceCategoryIndex;
                    TxtMaintenanceCategoryName.Text = ActMaintenanceCategory.MaintenanceCategoryName;
                    TxtCause.Text = ActMaintenanceCategory.Cause == null ? string.Empty : ActMaintenanceCategory.Cause.ToString();

                    if (ActMaintenanceCategory.Color != null)
                    {
                        // Without a stored colour, TxtColor keeps its current back colour.
                        // ObjectModify still saves that colour.
                        TxtColor.BackColor = Color.FromArgb(ActMaintenanceCategory.Color.Value);
                    }

                    ChbOperatorAccess.Checked = ActMaintenanceCategory.OperatorAccess;                    
                }
            }

            // Puts the caret in the index box, the first editable field.
            TxtMaintenanceCategoryIndex.Select();
        }

        /// <summary>
        /// BtnOk has DialogResult OK, so the form closes after this handler unless a failed save
        /// resets DialogResult to None.
        /// </summary>
        private void BtnOk_Click(object sender, EventArgs e)
        {
            if (ActMaintenanceCategory != null)
            {
                ObjectModify();                
            }
            else
            {
                ObjectAdd();
            }            
        }

        private void TxtCause_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Marking a key press as handled suppresses it, so only digits and backspace reach the
            // box as typed input.
            e.Handled = !(char.IsDigit(e.KeyChar) || e.KeyChar.Equals((char)Keys.Back));
        }

        private void TxtColor_Click(object sender, EventArgs e)
        {
            // The dialog opens on the current colour. The text box's back colour is the value that
            // gets saved.
            this.colorDialog1.Color = TxtColor.BackColor;
            this.colorDialog1.ShowDialog();
            TxtColor.BackColor = this.colorDialog1.Color;
        }

        private void TxtName_TextChanged(object sender, EventArgs e)
        {
            // Shared TextChanged handler for the index and name boxes. OK is enabled only while
            // both are non-empty.
            BtnOk.Enabled = (!string.IsNullOrEmpty(TxtMaintenanceCategoryIndex.Text) &&
                            !string.IsNullOrEmpty(TxtMaintenanceCategoryName.Text));
        }

        /// <summary>
        /// Proposes the next index after the existing ones. Single letters count as A=1 to Z=26,
        /// and other entries must parse as integers. {"A","C"} gives max 3 and returns "D".
        /// {"1","4"} returns "5". An empty list returns "1". Any entry that is neither a letter nor
        /// an integer returns an empty string.
        /// </summary>
        private static string GetIndexDefaultValue(List<string> maintenanceCategoryIndexList)
        {
            var result = string.Empty;
            var maxValue = 0;
            var isAlpha = false;

            foreach (string index in maintenanceCategoryIndexList)
            {
                var currValue = 0;

                if (index.Length == 1 && ((index[0] >= 'A' && index[0] <= 'Z') || 
                                          (index[0] >= 'a' && index[0] <= 'z')))
                {
                    // Once any letter is seen, the result is a letter even if numbers are mixed
                    // in. For example, {"B","5"} gives max 5 and returns "F".
                    isAlpha = true;
                    currValue = char.ToUpper(index[0]) - 'A' + 1;
                    
                    if (currValue > maxValue)
                    {
                        maxValue = currValue;
                    }
                }
                else
                {
                    if (int.TryParse(index, out currValue))
                    {
                        if (currValue > maxValue)
                        {
                            maxValue = currValue;
                        }
                    }
                    else
                    {
                        // -1 marks an unusable list. Both result branches check for it, whatever
                        // isAlpha is.
                        maxValue = -1;
                        break;                        
                    }
                }
            }
                        
            if(isAlpha)
            {
                // 'A' + maxValue is the letter after the largest one, because the letters were
                // counted from 1.
                result = maxValue > -1 ? ((char)('A' + maxValue)).ToString() : string.Empty;
            }
            else
            {
                result = maxValue > -1 ? (maxValue + 1).ToString() : string.Empty;
            }
            
            return result;
        }

        private void ObjectAdd()
        {
            var maintenanceCategory = new MaintenanceCategory();

            maintenanceCategory.MaintenanceCategoryIndex = TxtMaintenanceCategoryIndex.Text;
            maintenanceCategory.MaintenanceCategoryName = TxtMaintenanceCategoryName.Text;
            // An empty cause box is stored as 0.
            maintenanceCategory.Cause = string.IsNullOrEmpty(TxtCause.Text) ? 0 : int.Parse(TxtCause.Text);

            // A child stores its parent link and operator access. A top-level category stores the
            // chosen colour instead.
            if (ParentMaintenanceCategory != null)
            {
                maintenanceCategory.MaintenanceCategory2 = ParentMaintenanceCategory;
                maintenanceCategory.OperatorAccess = ChbOperatorAccess.Checked;
            }
            else
            {
                maintenanceCategory.Color = TxtColor.BackColor.ToArgb();

            }
            maintenanceCategory.EquipmentGroup = this.actEquipmentGroup;

            // On success the entities are reset so that later queries see the new row. On failure
            // DialogResult None keeps the dialog open for correction.
            if (Globals.DbManager.AddObject(maintenanceCategory))
            {
                Globals.DbConnector.ResetEntities();
            }
            else
            {
                this.DialogResult = DialogResult.None;
            }
        }

        private void ObjectModify()
        {
            // Reloads the category by its ID from MmsEntities and changes that instance, not the
            // object passed in through ActMaintenanceCategory.
            var maintenanceCategory = Globals.MmsConnector.MmsEntities.MaintenanceCategory
                                                .Where(item => item.MaintenanceCategoryID == ActMaintenanceCategory.MaintenanceCategoryID)
                                                .FirstOrDefault();

            maintenanceCategory.MaintenanceCategoryIndex = TxtMaintenanceCategoryIndex.Text;
            maintenanceCategory.MaintenanceCategoryName = TxtMaintenanceCategoryName.Text;
            maintenanceCategory.Cause = string.IsNullOrEmpty(TxtCause.Text) ? 0 : int.Parse(TxtCause.Text);

            // Unlike ObjectAdd, both colour and operator access are written whether or not the
            // category has a parent.
            maintenanceCategory.Color = TxtColor.BackColor.ToArgb();
            maintenanceCategory.OperatorAccess = ChbOperatorAccess.Checked;

            if (!Globals.DbManager.ModifyObject(maintenanceCategory))
            {
                this.DialogResult = DialogResult.None;
            }
        }

        #region Translate
        /// <summary>
        /// Replaces the caption, label and button texts with messages looked up by key in
        /// Globals.Lang.
        /// </summary>
        private void Translate()
        {
            this.Text = Globals.Lang.GetMsg("FormMaintenanceCategoryDetailTitle");
            this.LblMaintenanceCategoryIndex.Text = Globals.Lang.GetMsg("FormMaintenanceCategoryDetailMaintenanceCategoryIndex");
            this.LblMaintenanceCategoryName.Text = Globals.Lang.GetMsg("FormMaintenanceCategoryDetailMaintenanceCategoryName");
            this.LblCause.Text = Globals.Lang.GetMsg("FormMaintenanceCategoryDetailCause");
            this.LblColor.Text = Globals.Lang.GetMsg("FormMaintenanceCategoryDetailColor");
            this.LblOperatorAccess.Text = Globals.Lang.GetMsg("FormMaintenanceCategoryDetailOperatorAccess");
            this.LblEquipmentGroup.Text = Globals.Lang.GetMsg("FormMaintenanceCategoryDetailEquipmentGroup");

            this.BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            this.BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }        
        #endregion
    }
}
