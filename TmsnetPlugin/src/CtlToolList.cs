/*
 * Wraps an OLVCustom list (a customised ObjectListView) in a user control that shows rows of
 * models and keeps the view state across refreshes. On Load, outside design mode, it sets
 * selection colours, builds a typed wrapper for TMSSettings, routes the list's button-click,
 * row-format, cell-format and group-creation events to this control's own events, and applies
 * translated texts. RefreshData swaps in a new collection, then puts back the selection, the
 * collapsed groups and the visibility of the selected row. Save and Restore move column state as
 * an opaque byte array, while SaveGroupState and RestoreGroupState use a short comma-separated
 * string. Font and RowHeight pass straight through to the list.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using BrightIdeasSoftware;
using System.Collections;
using brideRia;

namespace TmsnetPlugin
{
    public partial class CtlToolList : UserControl
    {
        public const string PREFIX_COMMAND_BUTTON = "BtnAction";

        /// <summary>
        /// Signature of TreatButtonClick; the sender passed is this control, not the inner list.
        /// </summary>
        public delegate void CtlTooListTreatClickHandler(object sender, CellClickEventArgs e);
        public delegate void CtlToolListFormatRowHandler(object sender, FormatRowEventArgs eventArgs);
        public delegate void CtlToolListFormatCellHandler(object sender, FormatCellEventArgs eventArgs);
        public delegate void CtlToolListBeforeCreatingGroupsHandler(object sender, CreateGroupsEventArgs eventArgs);

        public CtlToolList()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Created in Load, so it stays null in design mode and before the control first loads.
        /// </summary>
        private BrightIdeasSoftware.TypedObjectListView<brideRia.TMSSettings> TolvToolData;
        public event CtlTooListTreatClickHandler TreatButtonClick;
        /// <summary>
        /// Unlike TreatButtonClick, FormatRow, FormatCell and BeforeCreatingGroups are raised with
        /// the inner list as the sender.
        /// </summary>
        public event EventHandler<FormatRowEventArgs> FormatRow;
        public event EventHandler<FormatCellEventArgs> FormatCell;
        public event CtlToolListBeforeCreatingGroupsHandler BeforeCreatingGroups;

        /// <summary>
        /// Everything here is skipped in the designer, so the forwarding events are never wired
        /// there and Globals.Lang is not read at design time.
        /// </summary>
        private void CtlToolList_Load(object sender, EventArgs eventArgs)
        {

            if (false == DesignMode)
            {
                InitializeEmptyList();
                OlvToolData.SelectColumnsOnRightClickBehaviour = ObjectListView.ColumnSelectBehaviour.ModelDialog;
                // With custom colours on, the unfocused selection is given the same Highlight
                // colours as the focused one, so the selected row looks the same after focus moves
                // away.
                OlvToolData.UseCustomSelectionColors = true;
                OlvToolData.SelectedBackColor = System.Drawing.SystemColors.Highlight;
                OlvToolData.SelectedForeColor = System.Drawing.SystemColors.HighlightText;
                OlvToolData.UnfocusedSelectedBackColor = System.Drawing.SystemColors.Highlight;
                OlvToolData.UnfocusedSelectedForeColor = System.Drawing.SystemColors.HighlightText;
                TolvToolData = new TypedObjectListView<TMSSettings>(OlvToolData);
                OlvToolData.ButtonClick += this.OlvToolData_ButtonClick;
                OlvToolData.FormatRow += this.OlvToolData_FormatRow;
                OlvToolData.FormatCell += this.OlvToolData_FormatCell;
                OlvToolData.BeforeCreatingGroups += this.OlvToolData_BeforeCreatingGroups;
                // Runs last, after the list exists and its handlers are attached, so the list's
                // label properties and the shared filter menu labels are set from the current
                // language.
                this.Translate();
            }
            return;
        }

        /// <summary>
        /// Empty list until the first refresh.
        /// </summary>
        private void InitializeEmptyList()
        {
            // This text is what the list shows while it has no rows, which is the state
            // SetObjects(null) leaves it in until the first RefreshData.
            OlvToolData.EmptyListMsg = Globals.Lang.GetMsg("EmptyListMsg");
            OlvToolData.SetObjects(null);
        }

        /// <summary>
        /// Setting Objects to null drops only the rows; with clearAll the list's Clear is also
        /// called, which on a ListView removes the columns as well as the items.
        /// </summary>
        public void Clear(bool clearAll = false)
        {
            this.OlvToolData.Objects = null;

            if (clearAll != false)
            {
                this.OlvToolData.Clear();
            }
            return;
        }

        public void OlvToolData_ButtonClick(object sender, CellClickEventArgs eventArgs)
        {
            if (this.TreatButtonClick != null)
            {
                this.TreatButtonClick(this, eventArgs);
            }
            return;
        }

        public void OlvToolData_FormatRow(object sender, FormatRowEventArgs eventArgs)
        {
            if (this.FormatRow != null)
            {
                this.FormatRow(sender, eventArgs);
            }
            return;
        }

        public void OlvToolData_FormatCell(object sender, FormatCellEventArgs eventArgs)
        {
            if (this.FormatCell != null)
            {
                this.FormatCell(sender, eventArgs);
            }
            return;
        }

        public void OlvToolData_BeforeCreatingGroups(object sender, CreateGroupsEventArgs eventArgs)
        {
            if (this.BeforeCreatingGroups != null)
            {
                this.BeforeCreatingGroups(sender, eventArgs);
            }
            return;
        }

        /// <summary>
        /// The bytes come from ObjectListView.SaveState and are meant only to be passed back to
        /// Restore.
        /// </summary>
        public byte[] Save()
        {
            return OlvToolData.SaveState();
        }

        /// <summary>
        /// Encodes grouping as "True,index,sortOrder" or "False"; for example, grouping locked on
        /// the column at index 2 in descending order gives "True,2,Descending", since string.Join
        /// writes the enum by name.
        /// </summary>
        public string SaveGroupState()
        {
            bool agrouped = OlvToolData.ShowGroups;

            int index = -1;
            SortOrder sortOrder = SortOrder.None;
            if (agrouped == true)
            {
                // Groups can be shown without a locked column, but there is then no column index
                // to record, so the state is written as "False".
                if (OlvToolData.AlwaysGroupByColumn == null)
                {
                    agrouped = false;
                }
                else
                {
                    index = OlvToolData.AlwaysGroupByColumn.Index;
                    sortOrder = OlvToolData.AlwaysGroupBySortOrder;
                }
            }

            string state;
            if (agrouped == true)
            {
                state = string.Join(",", "True", index, sortOrder);
            }
            else
            {
                state = "False";
            }

            return state;
        }

        public bool Restore(byte[] state)
        {
            // RebuildColumns runs after RestoreState so the restored column layout is actually
            // redrawn; the result from RestoreState is returned unchanged.
            bool restored = OlvToolData.RestoreState(state);
            OlvToolData.RebuildColumns();
            return restored;
        }

        /// <summary>
        /// Reverses SaveGroupState: "True,2,Descending" with at least three columns locks grouping
        /// on column 2, descending. Anything else, including "False", fewer than three parts, an
        /// index outside the column range or an unparsable sort order, turns grouping off. A null
        /// state throws at Split before anything changes.
        /// </summary>
        public bool RestoreGroupState(string state)
        {
            bool restored = false;

            string[] values = state.Split(new string[] { "," }, StringSplitOptions.None);

            bool agrouped = false;
            OLVColumn column = null;
            SortOrder sortOrder = SortOrder.None;

            int index;
            if ((values != null) &&
                (values.Length >= 3) &&
                (String.Compare(values[0], "True", StringComparison.OrdinalIgnoreCase) == 0) &&
                (Int32.TryParse(values[1], out index)) &&
                (index >= 0) &&
                (index <= OlvToolData.Columns.Count - 1))
            {
                // The index is a position in the Columns collection, which holds only the
                // displayed columns, so a string saved under a different set of visible columns
                // can point to another column.
                column = (OLVColumn)OlvToolData.Columns[index];
                try
                {
                    // Enum.TryParse also accepts a numeric string, so "True,2,2" parses to the
                    // same sort order as "True,2,Descending".
                    if (Enum.TryParse<SortOrder>(values[2], out sortOrder))
                    {
                        agrouped = true;
                    }
                }
                catch (Exception)
                {
                }
            }

            if (agrouped == true)
            {
                OlvToolData.ShowGroups = true;
                OlvToolData.AlwaysGroupByColumn = column;
                OlvToolData.AlwaysGroupBySortOrder = sortOrder;
            }
            else
            {
                OlvToolData.ShowGroups = false;
                OlvToolData.AlwaysGroupByColumn = null;
                OlvToolData.AlwaysGroupBySortOrder = SortOrder.None;
            }

            return restored;
        }

        /// <summary>
        /// Before the new objects are set, it records the first selected model and, when grouping
        /// is on, the group that holds it. When nothing is selected, revertToOldTopItem becomes
        /// true and is passed as SetObjects' second argument. When something is selected, that
        /// selection is set again afterwards and scrolled into view.
        /// </summary>
        public void RefreshData(IEnumerable collection)
        {
            //update the list of tools
            IList oldSelectedObjects = OlvToolData.SelectedObjects;
            Object oldSelectedObject = null;
            ListViewGroup oldSelectedObjectGroup = null;
            bool revertToOldTopItem = false;
            if ((oldSelectedObjects != null) && (oldSelectedObjects.Count > 0))
            {
                oldSelectedObject = oldSelectedObjects[0];
                if (OlvToolData.ShowGroups != false)
                {
                    oldSelectedObjectGroup = OlvToolData.ModelToItem(oldSelectedObject).Group;
                }
            }
            else
            {
                revertToOldTopItem = true;
            }


            // Groups are rebuilt by SetObjects, so collapsed groups are remembered by their Key
            // and matched again by key equality after the refresh.
            List<Object> oldCollapsedModels = new List<Object>();
            foreach(OLVGroup olvGroup in OlvToolData.CollapsedGroups)
            {
                oldCollapsedModels.Add(olvGroup.Key);
            }


            // BeginUpdate and EndUpdate are paired in try/finally so drawing resumes even if
            // SetObjects throws.
            try
            {
                OlvToolData.BeginUpdate();

                OlvToolData.SetObjects(collection, revertToOldTopItem);
            }
            finally
            {
                OlvToolData.EndUpdate();
            }

            //update the group states
            OlvToolData.BeginUpdate();
            try
            {
                // Errors while re-collapsing groups are swallowed here so the selection restore
                // below still runs.
                try
                {
                    if ((oldCollapsedModels != null) && (oldCollapsedModels.Count > 0))
                    {
                        List<OLVGroup> newCollapsedGroups = new List<OLVGroup>(oldCollapsedModels.Count);
                        foreach (OLVGroup olvGroup in OlvToolData.OLVGroups)
                        {
                            if (oldCollapsedModels.Contains(olvGroup.Key))
                            {
                                newCollapsedGroups.Add(olvGroup);
                            }
                        }
                        // Only groups whose key still exists after the refresh are collapsed
                        // again; keys of groups that vanished are dropped.
                        OlvToolData.CollapsedGroups = newCollapsedGroups;
                    }
                }
                catch (Exception)
                {
                }

                //update the selected item
                if ((oldSelectedObjects != null) && (oldSelectedObjects.Count > 0))
                {
                    OlvToolData.SelectedObjects = oldSelectedObjects;
                    if (oldSelectedObject != null)
                    {
                        if (oldSelectedObjectGroup != null)
                        {
                            // The group is made visible before the model so the model's row can be
                            // scrolled to.
                            OlvToolData.EnsureGroupVisible(oldSelectedObjectGroup);
                        }
                        OlvToolData.EnsureModelVisible(oldSelectedObject);
                    }
                }
                else
                {
                    // When nothing was selected before the refresh, the selection is cleared
                    // explicitly instead of keeping whatever the new objects brought.
                    OlvToolData.SelectedObjects = null;
                }
            }
            catch (Exception)
            {
            }
            finally
            {
                OlvToolData.EndUpdate();
            }
            return;
        }


        #region UI related code

        /// <summary>
        /// Hides the inherited Font and reads and writes the inner list's font; the setter assigns
        /// only when the value differs.
        /// </summary>
        public Font Font
        {
            get
            {
                return OlvToolData.Font;
            }
            set
            {
                if (OlvToolData.Font != value)
                {
                    OlvToolData.Font = value;
                }
                return;
            }
        }

        /// <summary>
        /// -1 hands the height back to the list to work out from the font. Any other value is
        /// capped at 256, so 300 becomes 256. A ListView row is at least as tall as its small
        /// images, so a 1-pixel-wide image list of that height is installed. This replaces any
        /// existing SmallImageList, and values below 1 other than -1 make ImageSize throw.
        /// </summary>
        public int RowHeight
        {
            get
            {
                return OlvToolData.RowHeight;
            }
            set
            {
                //if the height passed is -1  then calculate the row height based on the font size                
                if (-1 == value)
                {
                    OlvToolData.RowHeight = -1;
                }
                else
                {
                    ImageList ilist = new ImageList();
                    int height = Math.Min(value, 256);
                    ilist.ImageSize = new Size(1, height); // Height here sets the height
                    OlvToolData.SmallImageList = ilist;
                    OlvToolData.RowHeight = height;
                }

                return;
            }
        }

        /// <summary>
        /// Each label is looked up on every call, so it can be called again after a language
        /// change. The FilterMenuBuilder labels are static and change for every list in the
        /// process, not just this one.
        /// </summary>
        public void Translate()
        {
            OlvToolData.Lang = Globals.Lang;
            OlvToolData.MenuLabelColumns = Globals.Lang.GetMsg("MenuLabelColumns");
            OlvToolData.MenuLabelGroupBy = Globals.Lang.GetMsg("MenuLabelGroupBy");
            OlvToolData.MenuLabelLockGroupingOn = Globals.Lang.GetMsg("MenuLabelLockGroupingOn");
            OlvToolData.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
            OlvToolData.MenuLabelSortAscending = Globals.Lang.GetMsg("MenuLabelSortAscending");
            OlvToolData.MenuLabelSortDescending = Globals.Lang.GetMsg("MenuLabelSortDescending");
            OlvToolData.MenuLabelTurnOffGroups = Globals.Lang.GetMsg("MenuLabelTurnOffGroups");
            OlvToolData.MenuLabelUnlockGroupingOn = Globals.Lang.GetMsg("MenuLabelUnlockGroupingOn");
            OlvToolData.MenuLabelUnsort = Globals.Lang.GetMsg("MenuLabelUnsort");

            FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
            FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
            FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
            FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");

            return;
        }
        #endregion
    }
}
