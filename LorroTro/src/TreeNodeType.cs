/*
 * Describes a kind of tree node by tree type and level, with a picture, and lists the items of
 * that kind.
 */
using System.Collections.Generic;

namespace LorroTro
{
    public class TreeNodeType
    {

        public TreeNodeType()
        {
            // Starts with an empty set so that items can be added right away without a null check.
            this.TreeNodeItem = new HashSet<TreeNodeItem>();
        }

        public int TreeNodeTypeID { get; set; }
        public int TreeType { get; set; }
        public int TreeLevel { get; set; }
        public string TreeNodeTypeName { get; set; }
        public byte[] Picture { get; set; }
        public string Description { get; set; }
        public string Comment { get; set; }

        public virtual ICollection<TreeNodeItem> TreeNodeItem { get; set; }
    }
}
