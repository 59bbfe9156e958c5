using System.Linq;
using System.Windows.Forms;

namespace brideRia
{
    /// <summary>
    /// Adds one of the company's machines to the personal group of the node: the list holds the
    /// machines not yet in the group. ReturnedObject is the added MainMachine (null when none).
    /// </summary>
    public class FormNewMachine : FormNameEntry
    {
        private readonly ComboBox cboMachine = new ComboBox { Name = "cboMachine", DropDownStyle = ComboBoxStyle.DropDownList, Width = 260 };
        private MainGroupePerso groupe;

        public MainMachine ReturnedObject { get; private set; }

        public FormNewMachine() : base("FormNewMachine", "lMachine")
        {
            cboMachine.Location = TextBoxes[0].Location;
            TextBoxes[0].Visible = false;
            Controls.Add(cboMachine);
        }

        public DialogResult ShowDialog(TreeNode node)
        {
            groupe = node.Tag as MainGroupePerso;
            cboMachine.DisplayMember = "FullName";
            cboMachine.Items.AddRange(groupe.Entreprise.MachineList.Where(m => !groupe.MachineExists(m)).OrderBy(m => m.FullName).ToArray());
            return ShowDialog();
        }

        protected override bool Apply()
        {
            MainMachine machine = cboMachine.SelectedItem as MainMachine;
            if (machine == null || !groupe.AddMachine(machine))
                return false;
            groupe.MachineList.Add(machine);
            ReturnedObject = machine;
            return true;
        }
    }
}
