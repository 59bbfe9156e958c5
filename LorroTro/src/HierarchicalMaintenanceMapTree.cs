/*
 * Builds a three-level tree of a maintenance map, its procedures and their operations, loading a
 * node's children from the database through Globals.MmsConnector the first time Children is read.
 * Each child gets its parent's level plus one, the parent's ActMaintenanceType and a Parent link,
 * so the value set on a root reaches every node below it.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Linq;

namespace LorroTro
{
    /// <summary>
    /// Node of the maintenance map tree: level 0 a map, level 1 its procedures, level 2 the
    /// operations of a procedure in their position order.
    /// </summary>
    public class HierarchicalMaintenanceMapTree
    {
        public int ID { get; set; }
        public string Name { get; set; }
        public int Level { get; set; }
        public string Description { get; set; }
        public int Duration { get; set; }
        public int Interval { get; set; }
        public int IntIntervalUnit { get; set; }
        /// <summary>
        /// Converts the stored number to the enumeration by a plain cast, with no check that the
        /// value is defined.
        /// </summary>
        public Enumerations.IntervalUnit EnumIntervalUnit { get { return (Enumerations.IntervalUnit)IntIntervalUnit; } }
        public int Position { get; set; }
        public bool NeedExtern { get; set; }
        public int ActMaintenanceType { get; set; }
        public Image Picture { get; set; }
        public HierarchicalMaintenanceMapTree Parent { get; set; }

        private List<HierarchicalMaintenanceMapTree> children;
        public List<HierarchicalMaintenanceMapTree> Children
        {
            get
            {
                // Created once and then cached; later reads do not query again.
                if (children == null)
                {
                    children = CreateChildren();
                }
                return children;
            }
        }

        private List<HierarchicalMaintenanceMapTree> CreateChildren()
        {
            var entities = Globals.MmsConnector.MmsEntities;
            List<HierarchicalMaintenanceMapTree> list;
            if (Level == 0)
            {
                list = entities.MaintenanceProcedure.Where(mp => mp.MaintenanceMap.MaintenanceMapID == ID).ToList()
                    .Select(mp => new HierarchicalMaintenanceMapTree
                    {
                        ID = mp.MaintenanceProcedureID,
                        Name = mp.MaintenanceProcedureName,
                        Interval = mp.Interval,
                        IntIntervalUnit = mp.IntervalUnit,
                        Description = mp.Description
                    }).ToList();
            }
            else if (Level == 1)
            {
                // Include fetches each link's operation in the same query; the sort runs in memory
                // after ToList, where a null Position sorts first and is then stored as 0, so
                // positions 3, null, 1 give 0, 1, 3.
                list = entities.MaintenanceOperation_MaintenanceProcedure.Include("MaintenanceOperation")
                    .Where(link => link.MaintenanceProcedure.MaintenanceProcedureID == ID).ToList()
                    .OrderBy(link => link.Position)
                    .Select(link => new HierarchicalMaintenanceMapTree
                    {
                        ID = link.MaintenanceOperation.MaintenanceOperationID,
                        Name = link.MaintenanceOperation.MaintenanceOperationName,
                        Duration = link.MaintenanceOperation.Duration,
                        NeedExtern = link.MaintenanceOperation.NeedExtern,
                        Position = link.Position ?? 0,
                        Description = link.MaintenanceOperation.Description
                    }).ToList();
            }
            else
            {
                // Operations have no children, which ends the tree at level 2.
                list = new List<HierarchicalMaintenanceMapTree>();
            }
            // Fields shared by every child are set here rather than in each projection.
            foreach (var child in list)
            {
                child.Level = Level + 1;
                child.ActMaintenanceType = ActMaintenanceType;
                child.Parent = this;
            }
            return list;
        }
    }
}
