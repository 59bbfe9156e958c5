/*
 * Lists every tree node type record from the data context in an ObjectListView, one row each, with
 * a localized type label, level, name, description, comment and a 32x32 picture. Load fills the
 * type-label dictionary, then LoadData builds row models, rebuilds the image list keyed by record
 * ID, binds and sorts the rows, and reapplies the saved view layout. The context menu and
 * double-click lead to AddObject, EditObject and DeleteObject, which reload the list after a
 * confirmed change. The view layout is written to a per-user parameter when focus leaves the list
 * or the control.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using BrightIdeasSoftware;
using syreTix;
using LorroTro.Enumerations;

namespace LorroTro
{
    public partial class CtlTreeNodeTypeList : UserControl
    {
        #region Declaration

        /// <summary>
        /// Key of the per-user parameter that holds the serialized list layout; SaveState writes it
        /// and RestoreState reads it back.
        /// </summary>
        private const string CONTROL_PARAM_NAME = "CTLTREENODETYPELIST_STATE";

        #endregion

        #region Objects

        /// <summary>
        /// Row model bound to the list; the column AspectNames pick its TreeNodeType, TreeLevel,
        /// Name, Description and Comment properties.
        /// </summary>
        public class ModelTreeNodeType
        {
            public int TreeNodeTypeID { get; set; }
            /// <summary>
            /// Raw integer TreeType of the record; LoadData uses it to look up the display label in
            /// dTreeNodeType.
            /// </summary>
            public int IntTreeNodeType { get; set; }
            /// <summary>
            /// Localized label for the TreeType; it stays null when dTreeNodeType has no entry for
            /// IntTreeNodeType.
            /// </summary>
            public string TreeNodeType { get; set; }
            public int TreeLevel { get; set; }
            public string Name { get; set; }
            public string Description { get; set; }
            public string Comment { get; set; }
            /// <summary>
            /// Image bytes from the record; LoadData turns them into an image only when they are
            /// not null.
            /// </summary>
            public byte[] Picture { get; set; }

        }
        #endregion

        #region Localized string

        #endregion

        #region Properties

        /// <summary>
        /// Maps each TreeType value, as an int, to its localized label; it is filled once in the
        /// Load handler and read by LoadData.
        /// </summary>
        private readonly Dictionary<int, string> dTreeNodeType = new Dictionary<int, string>();

        #endregion

        #region Constructor

        public CtlTreeNodeTypeList()
        {
            InitializeComponent();
        }
        #endregion

        #region Events

        private void MnuTreeNodeTypeDelete_Click(object sender, EventArgs e)
        {
            try
            {
                DeleteObject();
            }
            catch (Exception exception)
            {
                ExceptionDialog.Show(this, exception);
            }
        }

        private void MnuTreeNodeTypeModify_Click(object sender, EventArgs e)
        {
            try
            {
                EditObject();
            }
            catch (Exception exception)
            {
                ExceptionDialog.Show(this, exception);
            }
        }

        private void MnuTreeNodeTypeAdd_Click(object sender, EventArgs e)
        {
            try
            {
                AddObject();
            }
            catch (Exception exception)
            {
                ExceptionDialog.Show(this, exception);
            }
        }

        /// <summary>
        /// Add stays enabled with or without a selection, because AddObject only uses the selection
        /// to preset the tree type; Modify and Delete need a selected row.
        /// </summary>
        private void CmsTreeNodeType_Opening(object sender, CancelEventArgs e)
        {
            try
            {
                if (OlvTreeNodeType.SelectedObject != null)
                {
                    MnuTreeNodeTypeAdd.Enabled = true;
                    MnuTreeNodeTypeDelete.Enabled = true;
                    MnuTreeNodeTypeModify.Enabled = true;
                }
                else
                {
                    MnuTreeNodeTypeAdd.Enabled = true;
                    MnuTreeNodeTypeDelete.Enabled = false;
                    MnuTreeNodeTypeModify.Enabled = false;
                }
            }
            catch (Exception exception)
            {
                // Errors here are shown directly instead of through ExceptionDialog.
                MessageBox.Show(this, @"Error in CmsTreeNodeType_Opening: " + exception.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void CtlTreeNodeTypeList_Leave(object sender, EventArgs e)
        {
            SaveState();
        }

        private void CtlTreeNodeTypeList_Load(object sender, EventArgs e)
        {
            // Replaces the designer's 8-bit 16x16 image settings so the pictures LoadData adds are
            // kept at 32x32 and full colour.
            ImlPicture.ColorDepth = ColorDepth.Depth32Bit;
            ImlPicture.ImageSize = new Size(32, 32);

            // The image key is the row's TreeNodeTypeID as text, the same key LoadData gives the
            // record's picture, so a row only gets an image when its Picture was non-null.
            OlvColName.ImageGetter = rowObject =>
            {
                var thisModel = (ModelTreeNodeType)rowObject;
                return thisModel.TreeNodeTypeID.ToString();
            };
            // Skips database access and translation while the control is shown in the designer.
            if (!DesignMode)
            {
                // The emptiness check keeps Dictionary.Add from throwing on a duplicate key if
                // Load runs again; a member named Foo is labelled by the message key
                // "TreeTypeFoo".
                if (dTreeNodeType.Count == 0)
                    foreach (TreeType type in Enum.GetValues(typeof(TreeType)).Cast<TreeType>())
                        dTreeNodeType.Add((int)type, Globals.Lang.GetMsg($"TreeType{Enum.GetName(typeof(TreeType), type)}"));

                LoadData();
                Translate();
            }
        }

        private void OlvTreeNodeType_BeforeSorting(object sender, BeforeSortingEventArgs e)
        {
            // Every column except the type label is sorted by a ColumnComparer on the column and
            // secondary column, and Handled stops the list's own sort; the type-label column goes
            // through the default sorting.
            if (!e.ColumnToSort.AspectName.Equals("TreeNodeType"))
            {
                OlvTreeNodeType.ListViewItemSorter = new ColumnComparer(e.ColumnToSort, e.SortOrder, e.SecondaryColumnToSort, e.SecondarySortOrder);
                e.Handled = true;
            }
        }

        private void OlvTreeNodeType_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            try
            {
                EditObject();
            }
            catch (Exception exception)
            {
                ExceptionDialog.Show(this, exception);
            }
        }

        #endregion

        #region private function
        /// <summary>
        /// With a row selected, the detail form opens preset to that row's tree type, so the new
        /// node type goes into the same tree; without one, the form keeps its own default. The list
        /// reloads only when the form returns OK.
        /// </summary>
        private void AddObject()
        {
            var frm = new FormTreeNodeTypeDetail();
            if (OlvTreeNodeType.SelectedObject != null)
            {
                var thisModel = (ModelTreeNodeType)OlvTreeNodeType.SelectedObject;
                int treenodetypeid = thisModel.TreeNodeTypeID;
                // The entity is fetched again by ID, because the row model carries only copied
                // fields; the caller's catch reports anything thrown here.
                var obj = Globals.MmsConnector.MmsEntities.TreeNodeType.Where(item => item.TreeNodeTypeID == treenodetypeid).FirstOrDefault();
                frm.ActTreeType = (TreeType)obj.TreeType;
            }
            if (DialogResult.OK.Equals(frm.ShowDialog(this)))
            {
                LoadData();
            }
        }

        /// <summary>
        /// Does nothing without a selection; otherwise it hands the form the entity itself and its
        /// tree type, and reloads the list only when the form returns OK.
        /// </summary>
        private void EditObject()
        {
            if (OlvTreeNodeType.SelectedObject != null)
            {
                var thisModel = (ModelTreeNodeType)OlvTreeNodeType.SelectedObject;
                int treenodetypeid = thisModel.TreeNodeTypeID;
                var obj = Globals.MmsConnector.MmsEntities.TreeNodeType.Where(item => item.TreeNodeTypeID == treenodetypeid).FirstOrDefault();
                var frm = new FormTreeNodeTypeDetail();
                frm.ActTreeType = (TreeType)obj.TreeType;
                frm.ActTreeNodeType = obj;
                if (DialogResult.OK.Equals(frm.ShowDialog(this)))
                {
                    LoadData();
                }
            }
        }

        /// <summary>
        /// Deletes the selected node type only if it is the deepest level of its tree, so levels
        /// are kept as the sequence 0 to count-1 with no gaps.
        /// </summary>
        private void DeleteObject()
        {
            if (OlvTreeNodeType.SelectedObject != null)
            {
                var thisModel = (ModelTreeNodeType)OlvTreeNodeType.SelectedObject;
                int treenodetypeid = thisModel.TreeNodeTypeID;
                var obj = Globals.MmsConnector.MmsEntities.TreeNodeType.Where(item => item.TreeNodeTypeID == treenodetypeid).FirstOrDefault();
                int iTreeType = obj.TreeType;

                List<brideRia.TreeNodeType> lstTreebyType = Globals.MmsConnector.MmsEntities.TreeNodeType.Where(item => item.TreeType == iTreeType).ToList();

                // For example, a tree with types at levels 0, 1 and 2 gives a count of 3, so only
                // level 2 (3 - 1) can be deleted.
                if (obj.TreeLevel == lstTreebyType.Count - 1)
                {
                    // The list reloads only when DbManager reports that the delete succeeded.
                    if (Globals.DbManager.DeleteObject(obj))
                    {
                        LoadData();
                    }
                }
                else
                {
                    MessageBox.Show(this, @"Only the last level node can be removed !", Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);

                }
            }
        }
        #endregion

        #region Control function
        public void LoadData()
        {
            try
            {
                // Takes every TreeNodeType record, not one tree at a time, and orders the rows by
                // level before they are bound.
                List<ModelTreeNodeType> lstTreenodetype = Globals.MmsConnector.MmsEntities.TreeNodeType.Select(item =>
                   new ModelTreeNodeType
                   {
                       TreeNodeTypeID = item.TreeNodeTypeID,
                       IntTreeNodeType = item.TreeType,
                       TreeLevel = item.TreeLevel,
                       Name = item.TreeNodeTypeName,
                       Description = item.Description,
                       Comment = item.Comment,
                       Picture = item.Picture,
                   }).OrderBy(x => x.TreeLevel).ToList();
                foreach (var item in lstTreenodetype)
                {
                    if (dTreeNodeType.ContainsKey(item.IntTreeNodeType))
                    {
                        item.TreeNodeType = dTreeNodeType[item.IntTreeNodeType];
                    }
                }

                // The image list is cleared first so pictures from earlier loads or deleted
                // records do not remain under stale keys.
                ImlPicture.Images.Clear();
                var imgConvert = new ImageConverter();
                foreach (var item in lstTreenodetype)
                {
                    if (item.Picture != null)
                    {
                        var imgresult = (System.Drawing.Image)imgConvert.ConvertFrom(item.Picture);
                        ImlPicture.Images.Add(item.TreeNodeTypeID.ToString(), imgresult);
                    }
                }

                // SetObjects replaces the whole row set, and the explicit level sort is applied
                // afterwards; RestoreState runs last so a saved layout overrides these defaults.
                OlvTreeNodeType.SetObjects(lstTreenodetype);

                OlvTreeNodeType.Sort(OlvTreeNodeType.GetColumn("TreeLevel"), SortOrder.Ascending);
                RestoreState();
            }
            catch (Exception ex)
            {
                // Shows the inner exception's message when there is one, since that usually holds
                // the data-layer cause.
                MessageBox.Show(ex.InnerException != null ? ex.InnerException.Message : ex.Message);
            }
        }
        /// <summary>
        /// Besides this control's headers and menu items, it sets the static FilterMenuBuilder
        /// labels, which are shared by every ObjectListView in the process.
        /// </summary>
        public void Translate()
        {
            OlvColTreeNodeType.Text = Globals.Lang.GetMsg("CtlTreeNodeTypeListOlvColTreeNodeType");
            OlvColTreeLevel.Text = Globals.Lang.GetMsg("CtlTreeNodeTypeListOlvColTreeLevel");
            OlvColName.Text = Globals.Lang.GetMsg("CtlTreeNodeTypeListOlvColName");
            OlvColDescription.Text = Globals.Lang.GetMsg("CtlTreeNodeTypeListOlvColDescription");
            OlvColComment.Text = Globals.Lang.GetMsg("CtlTreeNodeTypeListOlvColComment");
            
            MnuTreeNodeTypeAdd.Text = Globals.Lang.GetMsg("CtlTreeNodeTypeListMnuTreeNodeTypeAdd");
            MnuTreeNodeTypeDelete.Text = Globals.Lang.GetMsg("CtlTreeNodeTypeListMnuTreeNodeTypeDelete");
            MnuTreeNodeTypeModify.Text = Globals.Lang.GetMsg("CtlTreeNodeTypeListMnuTreeNodeTypeModify");

            FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
            FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
            FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
            FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");
            OlvTreeNodeType.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");

        }
        #endregion

        /// <summary>
        /// Called on Leave of both the list and the control, so one focus change can save twice;
        /// each save overwrites the same parameter.
        /// </summary>
        private void SaveState()
        {
            try
            {
                // The binary layout is stored as comma-separated decimal bytes, for example {3, 0,
                // 255} becomes "3,0,255".
                byte[] byteState = OlvTreeNodeType.SaveState();
                int iLen = byteState.Length;
                var byteTextState = new string[iLen];
                for (var i = 0; i < iLen; i++)
                    byteTextState[i] = Convert.ToString(byteState[i]);
                // byte to text
                string strStateValue = CONTROL_PARAM_NAME;
               
                Globals.PluginParams.SetUserParam(strStateValue, string.Join(",", byteTextState));
                
            }

            catch (Exception eError)
            {
                // Failures are only logged, so a layout that cannot be saved never interrupts the
                // user.
                string strErrorMsg = eError.InnerException == null ? eError.Message : eError.InnerException.Message;
                string strLogMsg = "Error during save state of view module " + CONTROL_PARAM_NAME + " : " + strErrorMsg;
                Globals.LogSystem.WriteLog(strLogMsg, true);
            }
        }

        private void RestoreState()
        {
            try
            {
                // The constant is already upper case, so ToUpper yields the same key SaveState
                // writes.
                string strStateValue = CONTROL_PARAM_NAME.ToUpper();
                string strState = Globals.PluginParams.GetUserParam(strStateValue);
                if (strState != null) // null value not allowed for olvListView.RestoreState, default state used instead
                {
                    // Reverses SaveState: "3,0,255" parses back to {3, 0, 255}. An empty or
                    // non-numeric entry, or a value above 255, makes byte.Parse throw, and the
                    // catch below logs it and leaves the current layout in place.
                    string[] strArrayState = strState.Split(',');
                    int iArrayLen = strArrayState.Length;
                    var byteArrayState = new byte[iArrayLen];
                    for (int i = 0; i < iArrayLen; i++)
                        byteArrayState[i] = byte.Parse(strArrayState[i]);
                    OlvTreeNodeType.RestoreState(byteArrayState);
                    // restore state for columns individual width
                    OlvTreeNodeType.RebuildColumns();
                }
            }
            catch (Exception eError)
            {
                string strErrorMsg = eError.InnerException == null ? eError.Message : eError.InnerException.Message;
                string strLogMsg = "Error during restore state of view module " + CONTROL_PARAM_NAME + " : " + strErrorMsg;
                Globals.LogSystem.WriteLog(strLogMsg, true);
            }
        }
    }
}
