/*
 * Builds a three-level tree of an equipment group and its maintenance categories, loading a node's
 * children from the database through Globals.MmsConnector only when Children is first read. Each
 * child node is made from a MaintenanceCategory row and gets its parent's level plus one, the
 * group ID and a Parent link back.
 */
using brideRia;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;

namespace LorroTro
{
    /// <summary>
    /// Node of the equipment group tree: level 0 an equipment group, level 1 its maintenance
    /// categories, level 2 their sub categories.
    /// </summary>
    public class HierarchicalEquipmentGroupTree
    {
        public int ID { get; set; }
        public string Name { get; set; }
        public string Designation { get; set; }
        public string Index { get; set; }
        public int Level { get; set; }
        public int? Color { get; set; }
        public int? Cause { get; set; }
        public bool OperatorAccess { get; set; }
        public int EquipmentGroupID { get; set; }
        public Image Picture { get; set; }
        public HierarchicalEquipmentGroupTree Parent { get; set; }

        private List<HierarchicalEquipmentGroupTree> children;
        public List<HierarchicalEquipmentGroupTree> Children
        {
            get
            {
                // Children are loaded on first access only; later reads return the same list until
                // RefreshChildrenList runs again.
                if (children == null)
                {
                    RefreshChildrenList();
                }
                return children;
            }
        }

        /// <summary>
        /// Reads the children again from the database: the top categories of a group, or the sub
        /// categories of a category.
        /// </summary>
        public void RefreshChildrenList()
        {
            // At level 0 the query takes the group's categories that have no parent category; at
            // any other level it takes the categories whose parent has this node's ID.
            IQueryable<MaintenanceCategory> cs = Level == 0
                ? Globals.MmsConnector.MmsEntities.MaintenanceCategory.Where(item => item.EquipmentGroup.EquipmentGroupID == ID && item.MaintenanceCategory2 == null)
                : Globals.MmsConnector.MmsEntities.MaintenanceCategory.Where(item => item.MaintenanceCategory2.MaintenanceCategoryID == ID);
            // The group ID comes from the node itself at level 0 and is passed down unchanged
            // below it.
            int groupID = Level == 0 ? ID : EquipmentGroupID;
            // Level 2 nodes get an empty list, so the tree stops there; rows are fetched before
            // projecting, and Designation joins index and name, for example "A1 - Pumps".
            children = Level >= 2 ? new List<HierarchicalEquipmentGroupTree>() : cs.ToList().Select(item => new HierarchicalEquipmentGroupTree
            {
                ID = item.MaintenanceCategoryID,
                Level = Level + 1,
                Designation = item.MaintenanceCategoryIndex + " - " + item.MaintenanceCategoryName,
                Index = item.MaintenanceCategoryIndex,
                Name = item.MaintenanceCategoryName,
                Cause = item.Cause,
                Color = item.Color,
                OperatorAccess = item.OperatorAccess,
                EquipmentGroupID = groupID,
                Parent = this
            }).ToList();
        }
    }
}
