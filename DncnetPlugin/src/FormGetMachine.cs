/*
 * A modal dialog that lets the user pick one machine name from a sorted drop-down and returns it
 * to the caller. The caller passes a Serveur and either a driver name or a list of DncPot objects
 * to the ShowDialog overload. A non-empty driver lists the server's pots that use that driver;
 * otherwise the given pots are listed and the name equal to IcamnetMachineId is preselected.
 * Select sets OK and stores the choice in ReturnedObject, while Cancel closes with Cancel through
 * the form's CancelButton.
 */
namespace DncnetPlugin
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    public class FormGetMachine : Form
    {
        private Button btnSelect;
        private Button btnCancel;
        private Label lMachine;
        private ComboBox cboMachine;
        private Serveur serveur;
        /// <summary>
        /// Only FillCboDncPots reads this, to preselect an entry, so it must be set before
        /// ShowDialog.
        /// </summary>
        private string fIcamnetMachineId = string.Empty;
        private IContainer components;
        /// <summary>
        /// Set only by btnSelect_Click, so it stays null on a fresh form closed with Cancel.
        /// </summary>
        private object fReturnedObject;

        public FormGetMachine()
        {
            InitializeComponent();
            Translate();
        }

        public string IcamnetMachineId
        {
            get { return fIcamnetMachineId; }
            set { fIcamnetMachineId = value; }
        }
        public object ReturnedObject
        {
            get { return fReturnedObject; }
        }

        /// <summary>
        /// The server is stored first because FillCboMachine reads serveur.ListPots. When driver is
        /// non-empty, dncPots is ignored. AcceptButton lets Enter trigger Select.
        /// </summary>
        public DialogResult ShowDialog(Serveur currentServeur, string driver, List<DncPot> dncPots)
        {
            serveur = currentServeur;
            if (!string.IsNullOrEmpty(driver))
            {
                FillCboMachine(driver);
            }
            else
            {
                FillCboDncPots(dncPots);
            }
            AcceptButton = btnSelect;
            return ShowDialog();
        }

        private void Translate()
        {
            Text = Globals.Lang.GetMsg("FormGetMachine");
            lMachine.Text = Globals.Lang.GetMsg("lMachine");
            btnCancel.Text = Globals.Lang.GetMsg("btnCancel");
            btnSelect.Text = Globals.Lang.GetMsg("btnSelect");
        }

        private void FillCboDncPots(List<DncPot> dncPots)
        {
            try
            {
                // i is the index of the item just added and starts at -1, so the first Add gives
                // 0. For names "B" and "A", sorting gives A at 0 and B at 1; with IcamnetMachineId
                // "B", indexMachine ends as 1.
                int i = -1;
                int indexMachine = -1;
                cboMachine.Items.Clear();
                cboMachine.SelectedIndex = i;

                List<string> sortPots = new List<string>();
                foreach (DncPot currentPot in dncPots)
                {
                    sortPots.Add(currentPot.Name);
                }
                sortPots.Sort();
                foreach (string currentPot in sortPots)
                {
                    cboMachine.Items.Add(currentPot);
                    i++;
                    // string.Equals is an exact, case-sensitive comparison. If several pots share
                    // the matching name, the last one wins.
                    if (currentPot.Equals(fIcamnetMachineId))
                    {
                        indexMachine = i;
                    }
                }
                // Without a match the first item is selected, and an empty list leaves the
                // selection at -1.
                if (indexMachine >= 0)
                {
                    cboMachine.SelectedIndex = indexMachine;
                }
                else if (cboMachine.Items.Count > 0)
                {
                    cboMachine.SelectedIndex = 0;
                }
            }
            catch (Exception exception)
            {
                // Errors are shown to the user instead of being thrown, unwrapping at most one
                // InnerException level.
                MessageBox.Show((exception.InnerException ?? exception).Message);
            }
        }

        private void FillCboMachine(string driver)
        {
            try
            {
                int i = -1;
                cboMachine.Items.Clear();
                cboMachine.SelectedIndex = i;

                List<string> sortPots = new List<string>();
                foreach (KeyValuePair<string, DncPot> pair in serveur.ListPots)
                {
                    if (pair.Value != null)
                    {
                        // Null pots are skipped. The driver must match exactly, since == on
                        // strings is case-sensitive.
                        if ((string.IsNullOrEmpty(driver)) || (pair.Value.Driver == driver))
                        {
                            sortPots.Add(pair.Value.Name);
                        }
                    }
                }
                sortPots.Sort();
                foreach (string currentPot in sortPots)
                {
                    cboMachine.Items.Add(currentPot);
                    i++;
                }
                // On this path the first entry is always selected when any exist, and
                // IcamnetMachineId is not consulted.
                if (cboMachine.Items.Count > 0)
                {
                    cboMachine.SelectedIndex = 0;
                }
            }
            catch (Exception exception)
            {
                MessageBox.Show((exception.InnerException ?? exception).Message);
            }
        }

        private void btnSelect_Click(object sender, EventArgs e)
        {
            List<object> retour = new List<object>();

            DialogResult = DialogResult.OK;
            if (cboMachine.SelectedIndex != -1)
            {
                retour.Add(cboMachine.SelectedItem);
            }
            // The caller receives a List of objects holding the selected name, or an empty list if
            // nothing was selected.
            fReturnedObject = retour;
            Close();
        }

        /// <summary>
        /// Copies a node's checked state to its direct children only.
        /// </summary>
        private void tvMach_AfterCheck(object sender, TreeViewEventArgs e)
        {
            if (e.Node.Nodes.Count > 0)
            {
                if (e.Node.Checked)
                {
                    foreach (TreeNode node in e.Node.Nodes)
                    {
                        node.Checked = true;
                    }
                }
                else
                {
                    foreach (TreeNode node in e.Node.Nodes)
                    {
                        node.Checked = false;
                    }
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The hard-coded texts set here are replaced by Translate, which the constructor calls
        /// right after this method.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FormGetMachine));
            btnSelect = new Button();
            btnCancel = new Button();
            lMachine = new Label();
            cboMachine = new ComboBox();
            SuspendLayout();

            btnSelect.Anchor = AnchorStyles.Left | AnchorStyles.Bottom;
            btnSelect.Location = new Point(12, 54);
            btnSelect.Name = "btnSelect";
            btnSelect.Size = new Size(75, 23);
            btnSelect.TabIndex = 1;
            btnSelect.Text = "Sélectionner";
            btnSelect.UseVisualStyleBackColor = true;
            btnSelect.Click += btnSelect_Click;

            btnCancel.Anchor = AnchorStyles.Right | AnchorStyles.Bottom;
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.Location = new Point(215, 54);
            btnCancel.Name = "btnCancel";
            btnCancel.Size = new Size(75, 23);
            btnCancel.TabIndex = 2;
            btnCancel.Text = "Annuler";
            btnCancel.UseVisualStyleBackColor = true;

            lMachine.AutoSize = true;
            lMachine.Location = new Point(11, 14);
            lMachine.Name = "lMachine";
            lMachine.Size = new Size(51, 13);
            lMachine.TabIndex = 3;
            lMachine.Text = "Machine:";

            cboMachine.Anchor = AnchorStyles.Right | AnchorStyles.Left | AnchorStyles.Top;
            cboMachine.FormattingEnabled = true;
            cboMachine.Location = new Point(110, 11);
            cboMachine.Name = "cboMachine";
            cboMachine.Size = new Size(180, 21);
            cboMachine.TabIndex = 4;

            AutoScaleDimensions = new SizeF(6f, 13f);
            AutoScaleMode = AutoScaleMode.Font;
            CancelButton = btnCancel;
            ClientSize = new Size(302, 87);
            ControlBox = false;
            Controls.Add(cboMachine);
            Controls.Add(lMachine);
            Controls.Add(btnCancel);
            Controls.Add(btnSelect);
            Icon = ((Icon)(resources.GetObject("$this.Icon")));
            Name = "FormGetMachine";
            Text = "Machines dncnet";
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
