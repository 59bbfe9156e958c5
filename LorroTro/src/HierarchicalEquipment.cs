/*
 * Models equipment as a tree whose children are read from
 * Globals.MmsConnector.MmsEntities.Equipment on the first Children access and then cached. Each
 * loaded child gets a localized state text, a link back to its parent and the parent's
 * EquipmentGroupID, so the whole subtree shares the root's group. IsAncestor walks those Parent
 * links upward.
 */
using System.Collections.Generic;
using LorroTro.Enumerations;
using System.Linq;

namespace LorroTro
{
    public class HierarchicalEquipment
    {
        public int ID { get; set; }
        public string Name { get; set; }
        public int StateInt { get; set; }
        public string State { get; set; }
        public int EquipmentTypeID { get; set; }
        public string EquipmentTypeName { get; set; }
        public string Description { get; set; }
        public int EquipmentGroupID { get; set; }
        public bool Excluded { get; set; }

        public HierarchicalEquipment Parent { get; set; }

        private List<HierarchicalEquipment> children;
        
        public List<HierarchicalEquipment> Children
        {
            get
            {
                // The query runs once per node; later reads return the same list until
                // CreateModels is called again.
                if (children == null)
                {
                    children = CreateModels(this);
                }
                return children;
            }
        }

        public List<HierarchicalEquipment> CreateModels(HierarchicalEquipment parent)
        {
            children = new List<HierarchicalEquipment>();
            // Rows match when their Equipment2.EquipmentID equals this node's ID, not the passed
            // parent's.
            foreach (HierarchicalEquipment equipment in Globals.MmsConnector.MmsEntities.Equipment.Where(item => item.Equipment2.EquipmentID == ID).Select((item) => new HierarchicalEquipment() { ID = item.EquipmentID, Name = item.EquipmentName, StateInt = item.EquipmentState, EquipmentTypeID = item.EquipmentType.EquipmentTypeID, EquipmentTypeName = item.EquipmentType.EquipmentTypeName, Description = item.Description}).ToList())
            {

                    // If StateInt matches no EquipmentState member, GetName returns null and the
                    // key becomes just "EquipmentState".
                    equipment.State = Globals.Lang.GetMsg("EquipmentState" + System.Enum.GetName(typeof(EquipmentState), equipment.StateInt));
                    equipment.Parent = parent;
                    equipment.EquipmentGroupID = parent.EquipmentGroupID;
                    children.Add(equipment);
            }
            return children;
        }

        /// <summary>
        /// Returns true for the node itself or any node on its Parent chain, compared by reference;
        /// for A→B→C, C.IsAncestor(A) is true and A.IsAncestor(C) is false.
        /// </summary>
        public bool IsAncestor(HierarchicalEquipment model)
        {
            if (this == model)
            {
                return true;
            }
            if (Parent == null)
                return false;
            else
                return Parent.IsAncestor(model);
        }
    }
}
