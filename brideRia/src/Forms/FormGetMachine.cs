using System.Linq;
using System.Windows.Forms;

namespace brideRia
{
    /// <summary>
    /// Lets the user tick machines of the current server, grouped by workshop; the machine of the
    /// current node starts ticked. ReturnedObject is the List&lt;object&gt; of the ticked machine
    /// names after OK, null after Cancel.
    /// </summary>
    public class FormGetMachine : FormNameEntry
    {
        private readonly TreeView tvMach;

        public object ReturnedObject { get; private set; }

        public FormGetMachine() : this(new TreeView { Name = "tvMach", CheckBoxes = true }) { }

        private FormGetMachine(TreeView tree) : base("FormGetMachine", tree)
        {
            tvMach = tree;
            tvMach.AfterCheck += tvMach_AfterCheck;
        }

        public DialogResult ShowDialog(MainServeur currentServer, TreeNode currentNode)
        {
            MainMachine current = currentNode != null ? currentNode.Tag as MainMachine : null;
            if (currentServer != null)
            {
                foreach (MainAtelier atelier in currentServer.AtelierList.OrderBy(a => a.Position))
                {
                    TreeNode atelierNode = tvMach.Nodes.Add(atelier.Name);
                    foreach (MainMachine machine in atelier.MachineList.Where(m => !m.Detached).OrderBy(m => m.Position))
                    {
                        TreeNode node = atelierNode.Nodes.Add(machine.Name, machine.FullName);
                        node.Tag = machine.Name;
                        node.Checked = current != null && current.MachineID == machine.MachineID;
                    }
                }
            }
            tvMach.ExpandAll();
            return ShowDialog();
        }

        protected override bool Apply()
        {
            ReturnedObject = tvMach.Nodes.Cast<TreeNode>().SelectMany(n => n.Nodes.Cast<TreeNode>()).Where(n => n.Checked).Select(n => n.Tag).ToList();
            return true;
        }

        /// <summary>
        /// Ticking a workshop ticks or unticks all its machines.
        /// </summary>
        private void tvMach_AfterCheck(object sender, TreeViewEventArgs e)
        {
            if (e.Action != TreeViewAction.Unknown)
            {
                foreach (TreeNode node in e.Node.Nodes)
                {
                    node.Checked = e.Node.Checked;
                }
            }
        }
    }
}
