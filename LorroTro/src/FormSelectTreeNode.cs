/*
 * Loads the TreeNodeItem rows of ActTreeType, builds them into a TreeView by their parent links
 * and preselects the node whose ID equals HierarchicalTreeID. Load reads both properties, so they
 * must be set before the dialog is shown. OK copies the selected node's ID into
 * HierarchicalTreeID, and double-clicking a node presses OK.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace LorroTro
{
    /// <summary>
    /// Picks a node of the tree ActTreeType (location, organisation or technique) for an object of
    /// EntityType. HierarchicalTreeID is the chosen TreeNodeItemID, 0 for none.
    /// </summary>
    public class FormSelectTreeNode : FormDialogBase
    {
        private readonly TreeView TrvTreeNode = new TreeView { HideSelection = false };

        public Enumerations.TreeType ActTreeType { get; set; }
        public Type EntityType { get; set; }
        public int HierarchicalTreeID { get; set; }

        public FormSelectTreeNode()
        {
            ClientSize = new System.Drawing.Size(400, 450);
            AddWide(TrvTreeNode).NodeMouseDoubleClick += (s, e) => BtnOk.PerformClick();
            // Tag holds the boxed int set in Load, so the unboxing cast matches.
            BtnOk.Click += (s, e) => HierarchicalTreeID = TrvTreeNode.SelectedNode != null ? (int)TrvTreeNode.SelectedNode.Tag : 0;
            Load += FormSelectTreeNode_Load;
        }

        private void FormSelectTreeNode_Load(object sender, EventArgs e)
        {
            Text = Msg("FormSelectTreeNodeTitle") + " " + Msg("TreeType" + ActTreeType);
            int treeType = (int)ActTreeType;
            // Include brings each item's parent (TreeNodeItem2) in the same query. The name
            // ordering also orders siblings, because children are added in this order.
            var items = Globals.MmsConnector.MmsEntities.TreeNodeItem.Include("TreeNodeItem2")
                .Where(item => item.TreeType == treeType).OrderBy(item => item.TreeNodeItemName).ToList();
            // The first pass creates every node, so the second pass can attach a child even when
            // its parent sorts after it. An item whose parent is missing from this list becomes a
            // root.
            var nodes = new Dictionary<int, TreeNode>();
            foreach (var item in items)
                nodes[item.TreeNodeItemID] = new TreeNode(item.TreeNodeItemName) { Tag = item.TreeNodeItemID };
            foreach (var item in items)
            {
                TreeNode parent;
                if (item.TreeNodeItem2 != null && nodes.TryGetValue(item.TreeNodeItem2.TreeNodeItemID, out parent))
                    parent.Nodes.Add(nodes[item.TreeNodeItemID]);
                else
                    TrvTreeNode.Nodes.Add(nodes[item.TreeNodeItemID]);
                if (item.TreeNodeItemID == HierarchicalTreeID)
                    TrvTreeNode.SelectedNode = nodes[item.TreeNodeItemID];
            }
            TrvTreeNode.ExpandAll();
        }
    }
}
