/*
 * Shows maintenance maps as a three-level tree: maps at level 0, procedures at level 1 and
 * operations at level 2, with the row's Level doubling as its image index. On Load the image list,
 * column text converters and tree getters are set up, then LoadData fills the roots and
 * RestoreState reapplies the saved view. The context menu routes Add, Modify, Delete and Generate
 * to AddObject, EditObject, DeleteObject and GenerateMaintenanceMap, each of which branches on the
 * selected row's Level and calls LoadData again after a change. SaveState runs when focus leaves
 * and stores the view as comma-separated byte values in a user parameter, which RestoreState reads
 * back.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Objects.DataClasses;
using System.Linq;
using System.Windows.Forms;
using System.ComponentModel;
using brideRia;
using BrightIdeasSoftware;
using System.Data.SqlTypes;
using syreTix;

namespace LorroTro
{
    public partial class CtlMaintenanceMapTree : UserControl
    {
        // Identifiant unique de sauvegarde de l'état de ce contrôle.
        private const string CONTROL_PARAM_NAME = "CTLMAINTENANCEMAPTREE_STATE";
        #region Construction

        /// <summary>
        /// Only builds the designer controls; no data is read until the Load event, so the control
        /// can be created before Globals is ready.
        /// </summary>
        public CtlMaintenanceMapTree()
        {
            InitializeComponent();
        }
        #endregion

        #region Evènements

        /// <summary>
        /// Wired both to the control's and to the tree's Leave event, so the view state may be
        /// written more than once when focus moves away.
        /// </summary>
        private void CtlMaintenanceMapTree_Leave(object sender, EventArgs e)
        {
            SaveState();
        }

        /// <summary>
        /// The order matters: images must exist before rows are drawn, the tree getters must be in
        /// place before LoadData assigns Roots, and Translate runs last to overwrite the designer
        /// captions.
        /// </summary>
        private void CtlMaintenanceProcedureTree_Load(object sender, EventArgs e)
        {
            // initialiser la profondeur de couleur
            ImlPicture.ColorDepth = ColorDepth.Depth32Bit;
            // ColorDepth and ImageSize are changed before GetImageList adds any image, since
            // changing them on an ImageList discards the images it already holds.
            ImlPicture.ImageSize = new System.Drawing.Size(22, 22);
            // initialiser les images
            OlvColName.ImageGetter = delegate(object row)
            {
                // The level is used directly as the image index, so it must match the order in
                // GetImageList: 0 map, 1 procedure, 2 operation.
                return ((HierarchicalMaintenanceMapTree)row).Level;
            };
            OlvColInterval.AspectToStringConverter = delegate(object x)
            {
                // A value equal to the int 0 shows as a blank cell, so map rows loaded with
                // Interval 0 stay empty; 12 shows as "12".
                return x.Equals(0) ? string.Empty : x.ToString();
            };
            OlvColIntervalUnit.AspectToStringConverter = delegate(object x)
            {
                // Cast kept from the boxed aspect; the display text comes from the lines below.
                Enumerations.IntervalUnit unit = (Enumerations.IntervalUnit)x;
                // None shows blank; any other member is looked up in the language table under
                // "IntervalUnit" followed by the enum member name, so a member named X uses the
                // key "IntervalUnitX".
                return x.Equals(Enumerations.IntervalUnit.None) ? string.Empty : Globals.Lang.GetMsg(
                    "IntervalUnit" + Enum.GetName(typeof(Enumerations.IntervalUnit), x));
            };
            OlvColDuration.AspectToStringConverter = delegate(object x)
            {
                return x.Equals(0) ? string.Empty : x.ToString();
            };
            OlvColPosition.AspectToStringConverter = delegate(object x)
            {
                return x.Equals(0) ? string.Empty : x.ToString();
            };
            // In the designer, Globals and the database are not available, so loading is skipped
            // there and only the converters above are set.
            if (!this.DesignMode)
            {
                GetImageList();
                InitTlvMaintenanceMap();
                LoadData();
                //call translate function to adapt language of that screen
                Translate();

            }
        }

        #endregion

        #region Méthodes
        /// <summary>
        /// Suppression d'un objet
        /// </summary>
        private void DeleteObject()
        {
            // With nothing selected Delete does nothing; the context menu also disables it in that
            // case.
            if (TlvMaintenanceMap.SelectedObject != null)
            {
                // OPERATION DE MAINTENANCE
                if (((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).Level.Equals(2))
                {
                    // Level 2 rows hold a MaintenanceOperation ID, and the operation can be linked
                    // to several procedures through the link entity loaded just below.
                    int id = ((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).ID;
                    MaintenanceOperation maintenanceOperation = (from item in Globals.MmsConnector.MmsEntities.MaintenanceOperation
                                                                where item.MaintenanceOperationID == id
                                                                select item).FirstOrDefault();
                    // Loads every procedure link of this operation with its procedure, so the
                    // branches below can count the links and find the one for the parent row.
                    List<brideRia.MaintenanceOperation_MaintenanceProcedure> mo_mps = (
                        from mo_mp in Globals.MmsConnector.MmsEntities.MaintenanceOperation_MaintenanceProcedure.Include("MaintenanceProcedure")
                        where mo_mp.MaintenanceOperation.MaintenanceOperationID == maintenanceOperation.MaintenanceOperationID
                        select mo_mp).ToList();

                    List<string> oListOfObjects;
                    List<EntityObject> oListOfRelatedEntityObjects;

                    // Only the work inside this try reports errors here; a failing lookup above
                    // propagates to MnuItemDelete_Click, which shows ExceptionDialog.
                    try
                    {
                        // When the operation has delete constraints, it is never removed; after
                        // confirmation only its link to the procedure shown as the row's parent is
                        // deleted.
                        if (Globals.HasDeleteConstraints(maintenanceOperation, out oListOfObjects, out oListOfRelatedEntityObjects))
                        {
                            if (DialogResult.Yes.Equals(MessageBox.Show(this, Globals.Lang.GetMsg("msg_74", maintenanceOperation.MaintenanceOperationName),
                                Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)))
                            {
                                // The parent row is the procedure this operation appears under, so
                                // only that one link is chosen.
                                int mpID = (((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).Parent).ID;
                                brideRia.MaintenanceOperation_MaintenanceProcedure mo_mp =
                                    mo_mps.Where(item => item.MaintenanceProcedure.MaintenanceProcedureID == mpID).FirstOrDefault();
                                // LoadData runs only when the delete reports success; otherwise
                                // the tree keeps its rows.
                                if (Globals.DbManager.DeleteObject(mo_mp))
                                {
                                    LoadData();
                                }
                            }
                        }
                        else if (mo_mps.Count > 1)
                        {
                            if (DialogResult.Yes.Equals(MessageBox.Show(this, Globals.Lang.GetMsg("CtlMaintenanceMapTreeUnlinkMaOp", maintenanceOperation.MaintenanceOperationName),
                                Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)))
                            {
                                int mpID = (((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).Parent).ID;
                                brideRia.MaintenanceOperation_MaintenanceProcedure mo_mp =
                                    mo_mps.Where(item => item.MaintenanceProcedure.MaintenanceProcedureID == mpID).FirstOrDefault();
                                if (Globals.DbManager.DeleteObject(mo_mp))
                                {
                                    LoadData();
                                }
                            }
                        }
                        else if (mo_mps.Count == 1)
                        {
                            if (DialogResult.Yes.Equals(MessageBox.Show(this, Globals.Lang.GetMsg("CtlMaintenanceMapTreeDeleteMaOp", maintenanceOperation.MaintenanceOperationName),
                                Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2))
                                && Globals.DbManager.DeleteObject(mo_mps[0])
                                && Globals.DbManager.DeleteObject(maintenanceOperation))
                            {
                                LoadData();
                            }
                        }         
                    }
                    catch (Exception ex)
                    {
                        // Errors from the dialogs and deletes are shown in a message box rather
                        // than rethrown.
                        MessageBox.Show(this, ex.Message, "Error in CtlMaintenanceMapTree.DeleteObject", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
                // PROCEDURE DE MAINTENANCE
                else if (((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).Level.Equals(1))
                {
                    // Level 1 rows hold a MaintenanceProcedure ID.
                    int id = ((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).ID;
                    MaintenanceProcedure maintenanceProcedure = (from item in Globals.MmsConnector.MmsEntities.MaintenanceProcedure
                                                                 where item.MaintenanceProcedureID == id
                                                                 select item).FirstOrDefault();

                    List<string> oListOfObjects;
                    List<EntityObject> oListOfRelatedEntityObjects;

                    try
                    {
                        // Besides the names of constraining objects for the warning, this call
                        // fills the list of related entities that are deleted before the
                        // procedure.
                        if (Globals.HasDeleteConstraints(maintenanceProcedure, out oListOfObjects, out oListOfRelatedEntityObjects))
                        {
                            // This warning lists the constraining objects; the confirmation below
                            // is what decides whether anything is deleted.
                            MessageBox.Show(this, Globals.Lang.GetMsg("msg_29", System.Environment.NewLine, string.Join(System.Environment.NewLine, oListOfObjects)),
                                "warning", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                        }

                        if (DialogResult.Yes.Equals(MessageBox.Show(this, Globals.Lang.GetMsg("CtlMaintenanceMapTreeDeleteMaPr", maintenanceProcedure.MaintenanceProcedureName),
                            Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)))
                        {
                            // Related entities go first, then the procedure; LoadData runs only if
                            // the procedure delete itself reports success.
                            foreach (EntityObject entityObject in oListOfRelatedEntityObjects)
                            {
                                Globals.DbManager.DeleteObject(entityObject);
                            }
                            if (Globals.DbManager.DeleteObject(maintenanceProcedure))
                            {
                                LoadData();
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show(this, ex.Message, "Error in CtlMaintenanceMapTree.DeleteObject", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
                // GAMME DE MAINTENANCE
                else
                {
                    // Any level other than 1 or 2 is taken as a maintenance map row.
                    int id = ((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).ID;
                    MaintenanceMap maintenancemap = (from item in Globals.MmsConnector.MmsEntities.MaintenanceMap
                                                     where item.MaintenanceMapID == id
                                                     select item).FirstOrDefault();

                    List<string> oListOfObjects;
                    List<EntityObject> oListOfRelatedEntityObjects;

                    try
                    {
                        // Fills the related entities of the map, which are removed together with
                        // the map after confirmation.
                        if (Globals.HasDeleteConstraints(maintenancemap, out oListOfObjects, out oListOfRelatedEntityObjects))
                        {
                            MessageBox.Show(this, string.Format("L'objet a des contraintes sur les objets suivants: {0}{1}", System.Environment.NewLine, string.Join(System.Environment.NewLine, oListOfObjects)), "warning", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                        if (DialogResult.Yes.Equals(MessageBox.Show(this, Globals.Lang.GetMsg("CtlMaintenanceMapTreeDeleteMaMa", maintenancemap.MaintenanceMapName),
                            Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)))
                        {
                            // Deletes two levels: each related entity's own related entities are
                            // removed before the entity itself, and the map last. oListOfObjects
                            // is overwritten here and only the entity lists are used.
                            foreach (EntityObject entityObject in oListOfRelatedEntityObjects)
                            {
                                List<EntityObject> oListOfUnderRelatedEntityObjects;
                                if (Globals.HasDeleteConstraints(entityObject, out oListOfObjects, out oListOfUnderRelatedEntityObjects))
                                {
                                    foreach (EntityObject underEntityObject in oListOfUnderRelatedEntityObjects)
                                    {
                                        Globals.DbManager.DeleteObject(underEntityObject);
                                    }
                                }
                                Globals.DbManager.DeleteObject(entityObject);
                            }
                            
                            // Generated schedule rows for the map are looked up by map ID and
                            // deleted only after the map delete succeeds.
                            if (Globals.DbManager.DeleteObject(maintenancemap))
                            {
                                // SUP des gammes generees
                                List<MaintenanceMapGeneration> maintenanceMapGenerations = (from item in Globals.MmsConnector.MmsEntities.MaintenanceMapGeneration
                                                                                     where item.MaintenanceMapID == id
                                                                                     select item).ToList();

                                foreach (MaintenanceMapGeneration maintenanceMapGeneration in maintenanceMapGenerations)
                                {
                                    Globals.DbManager.DeleteObject(maintenanceMapGeneration);
                                }

                                // One reload after all generated rows are deleted refreshes the
                                // tree once.
                                LoadData();
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        // Errors inside this branch end up in one message box; earlier deletes in
                        // the loops are not rolled back by this code.
                        MessageBox.Show(this, ex.Message, "Error in CtlMaintenanceMapTree.DeleteObject", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
            }
        }

        /// <summary>
        /// Ajout d'un objet
        /// </summary>
        private void AddObject()
        {
            // The new object's type follows the selection: nothing selected gives a new map, a map
            // gives a procedure under it, and a procedure or operation gives an operation under
            // the matching procedure.
            if (TlvMaintenanceMap.SelectedObject != null)
            {
                // Holds the ID of the entity that will own the new object.
                int parentId = 0;
                // A selected map becomes the parent of a new procedure.
                if (((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).Level.Equals(0))
                {
                    parentId = ((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).ID;
                    MaintenanceMap parentMaintenanceMap = (from item in Globals.MmsConnector.MmsEntities.MaintenanceMap
                                                           where item.MaintenanceMapID == parentId
                                                           select item).FirstOrDefault();
                    // The dialog receives only the parent; it is expected to create the procedure
                    // itself, as this method only reloads on OK.
                    FormMaintenanceProcedureDetail dlg_detail = new FormMaintenanceProcedureDetail();
                    dlg_detail.ParentMaintenanceMap = parentMaintenanceMap;
                    if (DialogResult.OK.Equals(dlg_detail.ShowDialog(this)))
                    {
                        LoadData();
                    }
                }
                else
                {
                    // For an operation row, the new operation is added next to it under the same
                    // procedure, so the parent row's ID is used.
                    if (((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).Level.Equals(2))
                    {
                        parentId = ((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).Parent.ID;
                    }
                    else
                    {
                        parentId = ((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).ID;
                    }
                    // The parent procedure is handed to the operation dialog, which creates the
                    // operation under it.
                    MaintenanceProcedure parentMaintenanceProcedure = (from item in Globals.MmsConnector.MmsEntities.MaintenanceProcedure
                                                                       where item.MaintenanceProcedureID == parentId
                                                                       select item).FirstOrDefault();
                    FormMaintenanceOperationDetail dlg_detail = new FormMaintenanceOperationDetail();
                    dlg_detail.ParentMaintenanceProcedure = parentMaintenanceProcedure;
                    if (DialogResult.OK.Equals(dlg_detail.ShowDialog(this)))
                    {
                        LoadData();
                    }
                }
            }
            else
            {
                // With no selection a new top-level map is created.
                FormMaintenanceMapDetail dlg_detail = new FormMaintenanceMapDetail();
                if (DialogResult.OK.Equals(dlg_detail.ShowDialog(this)))
                {
                    LoadData();
                }
            }
        }

        /// <summary>
        /// Double-click opens the same editor as the Modify menu item, with errors shown in
        /// ExceptionDialog.
        /// </summary>
        private void TlvMaintenanceProcedure_DoubleClick(object sender, System.EventArgs e)
        {
            try
            {
                EditObject();
            }
            catch(Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }
        /// <summary>
        /// Assumes the selected row is a map; the Generate item is only visible for level 0 rows,
        /// as set in CmsMaintenanceMapTree_Opening.
        /// </summary>
        private void GenerateMaintenanceMap()
        {
            int maintenanceMapId = ((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).ID;
            // Previous generations of this map give the end of the last generated period.
            List<brideRia.MaintenanceMapGeneration> mmgs = (
                from mmg in Globals.MmsConnector.MmsEntities.MaintenanceMapGeneration
                where mmg.MaintenanceMapID == maintenanceMapId
                select mmg).ToList<brideRia.MaintenanceMapGeneration>();

            // With no earlier generation the minimum date makes the current time the reference
            // below.
            DateTime lastGenerationDate = DateTime.MinValue;
            if (mmgs.Count > 0)
            {
                lastGenerationDate = mmgs.Select(mmg => mmg.EndDate).Max();
            }

            bool proceed = false;
            // Starts from the later of now and the last generated end date, so a new run proposes
            // a period after the last generated one.
            DateTime referenceDate = DateTime.Now > lastGenerationDate ? DateTime.Now : lastGenerationDate;
            // RoundUp to whole days moves to the next midnight, then the configured begin time is
            // added. Example: a reference at 10:30 gives the following midnight plus
            // WorkOrderBeginTime; a reference exactly at midnight stays on that midnight.
            DateTime beginDate = RoundUp(referenceDate, TimeSpan.FromDays(1)).Add(Globals.PluginParams.WorkOrderBeginTime);
            // The suggested period is one calendar month long; the user can change both ends in
            // the dialog.
            DateTime endDate = beginDate.AddMonths(1);

            using (FormDatesSelect dlgDatesSelect = new FormDatesSelect())
            {
                dlgDatesSelect.BeginDate = beginDate;
                dlgDatesSelect.EndDate = endDate;

                // Cancelling the dialog leaves proceed false, so nothing is generated.
                if (dlgDatesSelect.ShowDialog().Equals(DialogResult.OK))
                {
                    proceed = true;
                    // Combines the chosen begin day with the separately chosen begin hour and
                    // minute, seconds set to 0; the end date is taken as the dialog returns it.
                    beginDate = new DateTime(dlgDatesSelect.BeginDate.Year, dlgDatesSelect.BeginDate.Month, dlgDatesSelect.BeginDate.Day, dlgDatesSelect.BeginHour.Hour, dlgDatesSelect.BeginHour.Minute, 0);
                    endDate = dlgDatesSelect.EndDate;
                }
            }

            if (proceed)
            {
                // SqlDateTime rounds the current time to SQL datetime precision, so the tag stored
                // by GenerateWorkOrders and the tag given to the preview are the same value.
                SqlDateTime generationTag = new SqlDateTime(DateTime.Now);
                // Work orders are generated for the selected map over the chosen period and marked
                // with the tag.
                Globals.DbManager.GenerateWorkOrders(beginDate, endDate, generationTag.Value, ((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).ID);
                // The preview form opens modeless with the same period and tag; EquipmentID 0 and
                // the preventive type are passed to it as filters.
                new FormCalendarPreview() { BeginDate = beginDate, EndDate = endDate, EquipmentID = 0, ActMaintenanceType=(int)Enumerations.MaintenanceType.Preventive, 
                    GenerationTag = generationTag.Value, MaintenanceMapName =  ((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).Name }.Show(this);
            }
        }

        /// <summary>
        /// Modification d'un objet
        /// </summary>
        private void EditObject()
        {
            // With nothing selected, Modify and double-click do nothing.
            if (TlvMaintenanceMap.SelectedObject != null)
            {
                int parentId = 0;
                if (((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).Level.Equals(2))
                {
                    // MAINTENANCE OPERATION
                    parentId = ((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).Parent.ID;
                    // The operation editor gets both the procedure shown as the row's parent and
                    // the operation itself.
                    MaintenanceProcedure parentMaintenanceProcedure = (from item in Globals.MmsConnector.MmsEntities.MaintenanceProcedure
                                                                       where item.MaintenanceProcedureID == parentId
                                                                       select item).FirstOrDefault();
                    int id = ((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).ID;
                    MaintenanceOperation selectedMaintenanceOperation = (from item in Globals.MmsConnector.MmsEntities.MaintenanceOperation
                                                                         where item.MaintenanceOperationID == id
                                                                         select item).FirstOrDefault();
                    FormMaintenanceOperationDetail dlg_detail = new FormMaintenanceOperationDetail();
                    dlg_detail.ParentMaintenanceProcedure = parentMaintenanceProcedure;
                    dlg_detail.ActMaintenanceOperation = selectedMaintenanceOperation;
                    if (DialogResult.OK.Equals(dlg_detail.ShowDialog(this)))
                    {
                        LoadData();
                    }
                }
                else if (((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).Level.Equals(1))
                {
                    // MAINTENANCE PROCEDURE
                    int id = ((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).ID;
                    // Procedure rows open the procedure editor with the loaded entity.
                    MaintenanceProcedure selectedMaintenanceProcedure = (from item in Globals.MmsConnector.MmsEntities.MaintenanceProcedure
                                                                         where item.MaintenanceProcedureID == id
                                                                         select item).FirstOrDefault();
                    FormMaintenanceProcedureDetail dlg_detail = new FormMaintenanceProcedureDetail();
                    dlg_detail.ActMaintenanceProcedure = selectedMaintenanceProcedure;
                    if (DialogResult.OK.Equals(dlg_detail.ShowDialog(this)))
                    {
                        LoadData();
                    }
                }
                else
                {
                    // MAINTENANCE MAP
                    int id = ((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).ID;
                    // Any other level is edited as a map.
                    MaintenanceMap actMaintenanceMap = (from item in Globals.MmsConnector.MmsEntities.MaintenanceMap
                                                        where item.MaintenanceMapID == id
                                                        select item).FirstOrDefault();
                    FormMaintenanceMapDetail dlg_detail = new FormMaintenanceMapDetail();
                    dlg_detail.ActMaintenanceMap = actMaintenanceMap;
                    // The tree reloads only when the editor returns OK.
                    if (DialogResult.OK.Equals(dlg_detail.ShowDialog(this)))
                    {
                        LoadData();
                    }
                }
            }
        }

        /// <summary>
        /// Initialisation de l'ImageList pour le TlvMaintenanceMap
        /// </summary>
        private void GetImageList()
        {
            // A failure to load the images is shown in a message box and the tree still loads,
            // only without icons.
            try
            {
                #region images tree MMS

                // Clears first so the indexes restart at 0 each time the list is filled.
                ImlPicture.Images.Clear();
                // Images are added in level order, because the ImageGetter returns the row's Level
                // as the index.
                ImlPicture.Images.Add(Properties.Resources.MaintenanceMap);         // Level 0 Maintenance Map
                ImlPicture.Images.Add(Properties.Resources.MaintenanceProcedure);   // Level 1 Maintenance Procedure
                ImlPicture.Images.Add(Properties.Resources.MaintenanceOperation);   // Level 2 Maintenance Operation

                #endregion
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, "Error in  GetImageList", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Initialisation des le TlvMaintenance
        /// </summary>
        private void InitTlvMaintenanceMap()
        {
            #region delegates

            // Rows are expandable only when they have children; a map without procedures shows no
            // expand sign.
            TlvMaintenanceMap.CanExpandGetter = delegate(object x)
            {
                return (x as HierarchicalMaintenanceMapTree).Children.Count > 0;
            };

            // The tree asks each row for its children as it expands, so the hierarchy comes from
            // the Children property of each row.
            TlvMaintenanceMap.ChildrenGetter = delegate(object x)
            {
                return (x as HierarchicalMaintenanceMapTree).Children;
            };
            #endregion
        }
    
        /// <summary>
        /// Chargement des gammes de maintenance
        /// </summary>
        public void LoadData()
        {
            // Any error while loading is shown in a plain message box, preferring the inner
            // exception's message.
            try
            {
                // Root rows are built with these zero values; the converters then show the numeric
                // columns as blank for maps.
                int intMaintenanceType = 0;
                int intIntervalUnit = 0;
                #region load treelistview maintenanceMap

                // Only maps are loaded as roots, at Level 0, with zero interval, duration and
                // position since those columns do not apply to maps.
                List<HierarchicalMaintenanceMapTree> roots = (from item in Globals.MmsConnector.MmsEntities.MaintenanceMap
                                                              select new HierarchicalMaintenanceMapTree
                                                              {
                                                                  ID = item.MaintenanceMapID,
                                                                  Level = 0,
                                                                  ActMaintenanceType = intMaintenanceType,
                                                                  Name = item.MaintenanceMapName,
                                                                  Interval = 0,
                                                                  IntIntervalUnit = intIntervalUnit,
                                                                  Duration = 0,
                                                                  Position = 0,
                                                                  Description = item.Description

                                                              }).ToList();

                // Replacing Roots rebuilds the tree; RestoreState then reapplies the saved view on
                // every reload, not just the first.
                TlvMaintenanceMap.Roots = roots;
                RestoreState();

                #endregion
            }
            catch (Exception ex)
            {
                // Inner exceptions usually carry the database message, so that one is preferred
                // when present.
                MessageBox.Show(ex.InnerException != null ? ex.InnerException.Message : ex.Message);
            }
        }

        /// <summary>
        /// Calcule de date
        /// </summary>
        private DateTime RoundUp(DateTime dt, TimeSpan d)
        {

            // Ceiling to a multiple of d: adding d minus one tick before the integer division
            // rounds any partial period up. With d one day, 10:30 becomes the next midnight and an
            // exact midnight is unchanged.
            return new DateTime((dt.Ticks + d.Ticks - 1) / d.Ticks * d.Ticks);

        }



        #endregion


        #region Utility

        /// <summary>
        /// Replaces each caption with the text for the key named after the control; called from
        /// Load after the data is in place.
        /// </summary>
        internal void Translate()
        {
            GpbMaintenanceMapTree.Text = Globals.Lang.GetMsg("CtlMaintenanceMapTreeGpbMaintenanceMapTree");
            OlvColName.Text = Globals.Lang.GetMsg("CtlMaintenanceMapTreeOlvColName");
            OlvColInterval.Text = Globals.Lang.GetMsg("CtlMaintenanceMapTreeOlvColInterval");
            OlvColIntervalUnit.Text = Globals.Lang.GetMsg("CtlMaintenanceMapTreeOlvColIntervalUnit");
            OlvColDuration.Text = Globals.Lang.GetMsg("CtlMaintenanceMapTreeOlvColDuration");
            OlvColPosition.Text = Globals.Lang.GetMsg("CtlMaintenanceMapTreeOlvColPosition");
            OlvColDescription.Text = Globals.Lang.GetMsg("CtlMaintenanceMapTreeOlvColDescription");
            MnuItemAdd.Text = Globals.Lang.GetMsg("CtlMaintenanceMapTreeMnuItemAdd");
            MnuItemDelete.Text = Globals.Lang.GetMsg("CtlMaintenanceMapTreeMnuItemDelete");
            MnuItemModify.Text = Globals.Lang.GetMsg("CtlMaintenanceMapTreeMnuItemModify");
            MnuMaintenanceMapGenerate.Text = Globals.Lang.GetMsg("CtlMaintenanceMapTreeMnuMaintenanceMapGenerate");
            // These FilterMenuBuilder labels are static, so they apply to every filter menu in the
            // process, not just this tree.
            FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
            FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
            FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
            FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");
            // Label of the column-picker item opened by right-clicking a header, as set in the
            // designer.
            TlvMaintenanceMap.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
        }
        #endregion

        /// <summary>
        /// Each menu handler wraps its action so that an error appears in ExceptionDialog instead
        /// of leaving the handler.
        /// </summary>
        private void MnuItemAdd_Click(object sender, EventArgs e)
        {
            try
            {
                AddObject();
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        private void MnuItemDelete_Click(object sender, EventArgs e)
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

        private void MnuItemModify_Click(object sender, EventArgs e)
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

        /// <summary>
        /// Generation errors, including those raised by GenerateWorkOrders, are shown here.
        /// </summary>
        private void MnuMaintenanceMapGenerate_Click(object sender, EventArgs e)
        {
            try
            {
                GenerateMaintenanceMap();
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        /// <summary>
        /// Runs each time the menu opens, so item states always follow the current selection.
        /// </summary>
        private void CmsMaintenanceMapTree_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (TlvMaintenanceMap.SelectedObject != null)
            {
                // Generate also requires the Mms right level to reach 3 or more.
                bool rightToModifyMaintenanceMap = Globals.Mdp.GetRightLevel(brideRia.Enumerations.RightType.Mms, 0, string.Empty, false) >= 3;
                MnuItemAdd.Enabled = true;
                MnuItemDelete.Enabled = true;
                MnuItemModify.Enabled = true;
                // The non-short-circuit & evaluates both sides; Generate shows only for a map row
                // with enough rights.
                MnuMaintenanceMapGenerate.Visible = ((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).Level == 0 & rightToModifyMaintenanceMap;
                // The separator follows the map level alone, so it shows for map rows even when
                // Generate is hidden.
                MnuSeparator1.Visible = ((HierarchicalMaintenanceMapTree)TlvMaintenanceMap.SelectedObject).Level == 0;

            }
            else
            {
                // With no selection only Add stays usable, and it creates a new map.
                MnuItemAdd.Enabled = true;
                MnuItemDelete.Enabled = false;
                MnuItemModify.Enabled = false;
                MnuMaintenanceMapGenerate.Visible = false;
                MnuSeparator1.Visible = false;
            }
        }

        /// <summary>
        /// Errors while saving are only logged, so losing focus never shows a dialog.
        /// </summary>
        private void SaveState()
        {
            try
            {
                // ObjectListView encodes its view state as bytes; each byte is written as a
                // decimal string, so bytes 3, 255 and 0 become "3,255,0".
                byte[] sState = TlvMaintenanceMap.SaveState();
                int len = sState.Length;
                string[] strData = new string[len];
                for (int i = 0; i < len; i++)
                {
                    strData[i] = Convert.ToString(sState[i]);
                }
                string sParamName = CONTROL_PARAM_NAME;
                // Stored as a per-user parameter under the constant name, which RestoreState reads
                // back.
                Globals.PluginParams.SetUserParam(sParamName, string.Join(",", strData));
            }
            catch (Exception ignoredEx)
            { // on error, just log it
                // Logs the inner exception's message when there is one, otherwise the exception's
                // own message.
                string strInnerException = (ignoredEx.InnerException == null) ? ignoredEx.Message : ignoredEx.InnerException.Message;
                string str = "Error during save state of view module " + CONTROL_PARAM_NAME + " : " + strInnerException;
                Globals.LogSystem.WriteLog(str, true);
            }
        }

        /// <summary>
        /// Called from LoadData after Roots is set; a missing parameter leaves the designer's view
        /// unchanged.
        /// </summary>
        private void RestoreState()
        {
            try
            {
                // The constant is already upper case, so this reads the same key SaveState writes.
                string uname = CONTROL_PARAM_NAME.ToUpper();
                string strUserClientProperties = Globals.PluginParams.GetUserParam(uname);
                if (strUserClientProperties != null)
                {
                    const string needle = ",";
                    // Reverses SaveState: "3,255,0" splits into three strings parsed back to the
                    // bytes 3, 255 and 0.
                    string[] strData = strUserClientProperties.Split(needle.ToCharArray());
                    // create an array of bytes
                    int len = strData.Length;
                    byte[] sState = new byte[len];
                    for (int i = 0; i < len; i++)
                    {
                        // A non-numeric or out-of-range part, or an empty stored string, throws
                        // here and the state is skipped, only logged.
                        sState[i] = byte.Parse(strData[i]);
                    }
                    // apply the state
                    TlvMaintenanceMap.RestoreState(sState);
                    // RebuildColumns makes the restored column settings take effect in the
                    // displayed headers.
                    TlvMaintenanceMap.RebuildColumns();
                }
            }
            catch (Exception ignoredEx)
            { // on error, just log it
                // Restore errors are logged the same way as save errors and never reach the user.
                string strInnerException = (ignoredEx.InnerException == null) ? ignoredEx.Message : ignoredEx.InnerException.Message;
                string str = "Error during restore state of view module " + CONTROL_PARAM_NAME + " : " + strInnerException;
                Globals.LogSystem.WriteLog(str, true);
            }
        }

    }
}
