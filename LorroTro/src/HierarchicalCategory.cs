/*
 * Builds a tree of maintenance categories from the Mms entity set and loads each node's children
 * on demand. Reading Children runs CreateModels once and caches the list. Each child gets this
 * node as Parent and copies its EquipmentGroupID. IsAncestor climbs the Parent links to test
 * whether a node lies on this node's path to the root.
 */
using brideRia;
using System;
using System.Collections.Generic;
using System.Linq;

namespace LorroTro
{
    
    public class HierarchicalCategory
    {
        public int ID { get; set; }
        public string Index { get; set; }
        public string Name { get; set; }
        public int? Cause { get; set; }
        public int? Color { get; set; }
        public bool OperatorAccess { get; set; }
        /// <summary>
        /// This is not read from the entity: each child copies it from its parent, so the root's
        /// value spreads down the tree.
        /// </summary>
        public int EquipmentGroupID { get; set; }
        public HierarchicalCategory Parent { get; set; }

        private List<HierarchicalCategory> children;
        public List<HierarchicalCategory> Children
        {
            get
            {
                if (children == null)
                {
                    // This is a lazy load, with one query per node, made only on the first read.
                    children = CreateModels(this);
                }
                return children;
            }
        }

        public List<HierarchicalCategory> CreateModels(HierarchicalCategory parent)
        {
            // This also sets the cache field, so a direct call replaces any list already loaded.
            children = new List<HierarchicalCategory>();
            var cs = Globals.MmsConnector.MmsEntities.MaintenanceCategory.Where(item => item.MaintenanceCategory2.MaintenanceCategoryID == ID).Select(item => new HierarchicalCategory() { ID = item.MaintenanceCategoryID, Index = item.MaintenanceCategoryIndex, Name = item.MaintenanceCategoryName, Cause = item.Cause, Color = item.Color, OperatorAccess = item.OperatorAccess, EquipmentGroupID = parent.EquipmentGroupID }).ToList();
            
            cs.ForEach(c => c.Parent = parent);
            children.AddRange(cs);
            
            return children;

        }

        public bool IsAncestor(HierarchicalCategory model)
        {
            // This is a reference comparison, and matching this node itself counts. With A above B
            // above C, C.IsAncestor(A) checks C, B, then A and returns true, while A.IsAncestor(C)
            // stops at A's null Parent and returns false.
            if (this != model)
            {
                if (Parent == null)
                {
                    return false;
                }
                else
                {
                    return Parent.IsAncestor(model);
                }
            }
            else
            {
                return true;
            }
        }
    }
}
