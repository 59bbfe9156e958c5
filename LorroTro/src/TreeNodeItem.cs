/*
 * Entity for one node of a stored tree, declared in two partial parts. One part holds the columns
 * and navigation properties. The other makes ToString return TreeNodeItemName, so the node shows
 * by name wherever it is displayed as text.
 */
namespace LorroTro
{
    using System;
    using System.Collections.Generic;
    
    public partial class TreeNodeItem
    {
        public override string ToString()
        {
            return TreeNodeItemName;
        }
    }
    
    public partial class TreeNodeItem
    {
        public TreeNodeItem()
        {
            // Both collections start empty, so related items can be added before anything is
            // loaded.
            this.Store = new HashSet<Store>();
            this.TreeNodeItem1 = new HashSet<TreeNodeItem>();
        }
    
        public int TreeNodeItemID { get; set; }
        public int TreeType { get; set; }
        public int TreeLevel { get; set; }
        public string TreeNodeItemName { get; set; }
        public string Description { get; set; }
        public string Comment { get; set; }
        public Nullable<int> ParentTreeNodeItemID { get; set; }
        public int TreeNodeTypeID { get; set; }
    
        public virtual ICollection<Store> Store { get; set; }
        public virtual ICollection<TreeNodeItem> TreeNodeItem1 { get; set; }
        /// <summary>
        /// HierarchicalTreeNode matches this reference's TreeNodeItemID against a node's ID to find
        /// that node's children.
        /// </summary>
        public virtual TreeNodeItem TreeNodeItem2 { get; set; }
        public virtual TreeNodeType TreeNodeType { get; set; }
    }
}
