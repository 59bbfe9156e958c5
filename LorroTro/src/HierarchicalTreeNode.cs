/*
 * Builds a lazily loaded tree from TreeNodeItem rows. Reading Children queries the rows whose
 * TreeNodeItem2 has this node's ID, wraps each one as a child node and caches the list, so deeper
 * levels load only when they are visited. Each child gets a slash-separated path in TreeName and a
 * link back to its parent, which IsAncestor walks upward.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using syreTix;

namespace LorroTro
{
    public class HierarchicalTreeNode
    {
        public int ID { get; set; }
        public string Name { get; set; }
        public string TreeName { get; set; }
        public string Description { get; set; }
        public string Comment { get; set; }
        public Type EntityType  { get; set; }
        public int TreeNodeTypeID { get; set; }

        public HierarchicalTreeNode Parent { get; set; }

        private List<HierarchicalTreeNode> children;

        public List<HierarchicalTreeNode> Children
        {
            get
            {
                if (children == null)
                {
                    children = CreateModels(this);
                }
                return children;
            }
        }

        public List<HierarchicalTreeNode> CreateModels(HierarchicalTreeNode parent)
        {
            // Assigns the cache field directly, so calling CreateModels again reloads and replaces
            // the children.
            children = new List<HierarchicalTreeNode>();

            // Only nodes whose EntityType is TreeNodeItem load children. Any other type, including
            // null, yields an empty list, which is still cached.
            if (EntityType == typeof(TreeNodeItem))
            {
                foreach (var model in Globals.MmsConnector.MmsEntities.TreeNodeItem
                  .Where(treeNodeItem => treeNodeItem.TreeNodeItem2.TreeNodeItemID == ID)
                  .Select(treeNodeItem => new HierarchicalTreeNode
                  {
                      ID = treeNodeItem.TreeNodeItemID,
                      Name = treeNodeItem.TreeNodeItemName,
                      Description = treeNodeItem.Description,
                      Comment = treeNodeItem.Comment,
                      TreeNodeTypeID = treeNodeItem.TreeNodeType.TreeNodeTypeID
                  }).ToList())
                {
	                // For example, a parent TreeName "Plant/Line1" and a child named "Pump" give
	                // "Plant/Line1/Pump". Without a parent, the name alone is used.
	                model.TreeName = parent == null ? model.Name : parent.TreeName + "/" + model.Name;

                    model.Parent = parent;
                    // Children inherit EntityType so that their own Children load by the same
                    // query.
                    model.EntityType = EntityType;
                    children.Add(model);
                }
            }
            return children;
        }

        public bool IsAncestor(HierarchicalTreeNode model)
        {
	        // Compares references, so a node counts as its own ancestor.
	        if (this == model) return true;
	        if (Parent == null) return false;
	        else return Parent.IsAncestor(model);
        }
    }
}
