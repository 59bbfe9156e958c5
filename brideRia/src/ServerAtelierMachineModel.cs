using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace brideRia
{
    /// <summary>
    /// Lazily built tree node for the server/workshop/machine view; children are only created the
    /// first time Children is read.
    /// </summary>
    public class ServerAtelierMachineModel
    {
        private DateTime lastChildrenFetch;

        public DateTime Now {
            get {
                return DateTime.Now;
            }
        }

        /// <summary>
        /// Time of the last read of Children, not of the last rebuild.
        /// </summary>
        public DateTime Update {
            get {
                return lastChildrenFetch;
            }
        }

        public FormManageStandardView.HierarchicalItemNode Node {
            get;
            set;
        }

        public string Name {
            get {
                return Node.Name;
            }
        }
        
        public string Detail {
            get {
                return Node.Detail;
            }
        }

        // The parent is set so that the class knows who its ancestors are
        public ServerAtelierMachineModel Parent {
            get;
            set;
        }

        // Return the number of model objects we currently hold as children.
        // Note that this does NOT return the total number of potential children --
        // it only returns the number we have already instantiated.
        public int ChildCount {
            get {
                return children == null ? 0 : this.children.Count;
            }
        }

        // Return our child models.
        // Note that this will return a non-null value, even if there
        // are no children.
        public List<ServerAtelierMachineModel> Children {
            get {
                // Every read updates the timestamp, even when the cached list is returned.
                lastChildrenFetch = DateTime.Now;
                // Setting Children to null makes the next read rebuild the list from
                // DataForChildren.
                return children ?? (children = CreateModels(this, DataForChildren));
            }
            set {
                children = value;
            }
        }
        private List<ServerAtelierMachineModel> children;

        public ArrayList DataForChildren {
            get;
            set;
        }

        /// <summary>
        /// True when model is this node or any node above it.
        /// </summary>
        public bool IsAncestor(ServerAtelierMachineModel model) {
            if (this == model)
                return true;
            else if (Parent == null)
                return false;
            else
                return Parent.IsAncestor(model);
        }

        public override string ToString() {
            return string.Format("{0}, parent: {1}", this.Node.NodeKey, this.Node.ParentNodeKey);
        }

        /// <summary>
        /// For the root level and level-0 parents, each child gets its own children looked up by
        /// key; deeper children get an empty list, so the tree stops two levels below the top.
        /// </summary>
        public static List<ServerAtelierMachineModel> CreateModels(ServerAtelierMachineModel parent, ArrayList data) {
            List<ServerAtelierMachineModel> models = new List<ServerAtelierMachineModel>();
            // data must contain only HierarchicalItemNode objects, or the foreach cast throws.
            foreach (FormManageStandardView.HierarchicalItemNode node in data) {
                ArrayList items;
                if (parent == null)
                {
                    string parentNodeKey = node.NodeKey;
                    items = new ArrayList(FormManageStandardView.HierarchicalItemNodeList.Where(item => item.ParentNodeKey == parentNodeKey).ToList());
                }
                else if (parent.Node.Level < 1)
                {
                    string parentNodeKey = node.NodeKey;
                    items = new ArrayList(FormManageStandardView.HierarchicalItemNodeList.Where(item => item.ParentNodeKey == parentNodeKey).ToList());
                }
                else
                {
                    items = new ArrayList();
                }
                models.Add(new ServerAtelierMachineModel { Node = node, Parent = parent, DataForChildren = items });
            }
            return models;
        }
    }
}
