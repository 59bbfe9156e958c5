/*
 * Builds a checkable list made of a server row, then each workshop that holds at least one machine
 * with IsMde set, each followed by those machines; it also loads and saves a selection as a TRS
 * ini file. The caller sets ActServer and TemplateName before showing the form. On load, the rows
 * are built and bound to OlvMachineSelection. When a template name is given,
 * InitializeCheckedStates reads the file, fills the header boxes and checks the matching rows.
 * While the user edits, OlvMachineSelection_ItemChecked spreads checks between parent and child
 * rows, and BtnOk_Click writes the checked names back as key=value lines.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using GarbeNex.Enumerations;

namespace GarbeNex
{
    public partial class FormTrsItemSelection : Form
    {
        /// <summary>
        /// Must be set through ActServer before the form loads, because Load,
        /// InitializeCheckedStates, BtnOk_Click and Translate all dereference it.
        /// </summary>
        private Server fServer;

        /// <summary>
        /// Reentrancy guard: setting Checked on other rows inside the ItemChecked handler raises
        /// ItemChecked again, and while this flag is true those nested events do nothing, so a
        /// cascade runs only one level deep.
        /// </summary>
        private bool inSubItemChecking = false;

        /// <summary>
        /// Row model bound to the list; the designer columns bind to these property names through
        /// AspectName, so renaming a property blanks its column.
        /// </summary>
        private class ModelTrsItemSelection
        {
            public string NodeName { get; set; }
            public int NodeId { get; set; }
            /// <summary>
            /// Zero marks the server row. Workshop rows hold the server id and machine rows hold
            /// their workshop id, and ItemChecked walks the rows by this link.
            /// </summary>
            public int ParentNodeId { get; set; }
            public TrsItemType Type { get; set; }
            public string Description { get; set; }
        }

        /// <summary>
        /// For this name the file path drops the "Template_" prefix, the title and description
        /// boxes become read-only, and BtnOk_Click writes no file.
        /// </summary>
        public const string FREESELECTION = "FREESELECTION";

        /// <summary>
        /// Filled in Load in display order: the server row first, then each kept workshop followed
        /// by its machines. InitializeCheckedStates relies on Items[0] being the server row.
        /// </summary>
        List<ModelTrsItemSelection> modelTrsItemSelections = new List<ModelTrsItemSelection>();

        public Server ActServer
        {
            set { fServer = value; }
        }

        private string fTemplateName = string.Empty;
        /// <summary>
        /// Empty means a new template: the name box stays editable and no file is read on load. It
        /// must not be null, because InitFormHeader calls Equals on it.
        /// </summary>
        public string TemplateName
        {
            get
            {
                return this.fTemplateName;
            }
            set
            {
                this.fTemplateName = value;
            }
        }

        public FormTrsItemSelection()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Called from Load; the name is editable only while no template name is set, and the title
        /// and description are locked only for FREESELECTION.
        /// </summary>
        public void InitFormHeader()
        {
            TxtTemplateName.ReadOnly = !string.IsNullOrEmpty(this.fTemplateName);
            TxtTemplateTitle.ReadOnly = this.fTemplateName.Equals(FREESELECTION);
            TxtTemplateDescription.ReadOnly = this.fTemplateName.Equals(FREESELECTION);
        }

        /// <summary>
        /// Builds the rows, binds them, restores a saved selection when a template name is set,
        /// then applies translated texts.
        /// </summary>
        private void FormTrsItemSelection_Load(object sender, EventArgs e)
        {
            int parentId = 0;

            this.InitFormHeader();
            ModelTrsItemSelection modelServer = new ModelTrsItemSelection
            {
                NodeName = fServer.Name,
                NodeId = fServer.MainServeur.ServeurID,
                ParentNodeId = parentId,
                Type = TrsItemType.Server,
                Description = fServer.MainServeur.Name
            };
            this.modelTrsItemSelections.Add(modelServer);

            parentId = fServer.MainServeur.ServeurID;

            foreach (brideRia.MainAtelier atelier in fServer.MainServeur.AtelierList)
            {
                // A workshop row is added lazily, just before its first IsMde machine, so
                // workshops without such machines never appear.
                bool atelierAdded = false;
                parentId = atelier.AtelierID;

                foreach (KeyValuePair<int, brideRia.MainMachine> KVPmachine in atelier.Machines)
                {
                    if (KVPmachine.Value.IsMde)
                    {
                        if (! atelierAdded)
                        {
                            ModelTrsItemSelection modelAtelier = new ModelTrsItemSelection
                            {
                                NodeName = atelier.Name,
                                NodeId = atelier.AtelierID,
                                ParentNodeId = fServer.MainServeur.ServeurID,
                                Type = TrsItemType.Workshop,
                                Description = atelier.Name
                            };
                            this.modelTrsItemSelections.Add(modelAtelier);
                            atelierAdded = true;
                        }

                        ModelTrsItemSelection modelMachine = new ModelTrsItemSelection
                        {
                            NodeName = KVPmachine.Value.Name,
                            NodeId = KVPmachine.Value.MachineID,
                            ParentNodeId = parentId,
                            Type = TrsItemType.Machine,
                            Description = KVPmachine.Value.DncDescription
                        };
                        this.modelTrsItemSelections.Add(modelMachine);
                    }
                }
            }

            // Binding must happen before InitializeCheckedStates, which finds and checks rows
            // through OlvMachineSelection.Items.
            OlvMachineSelection.SetObjects(this.modelTrsItemSelections);

            if (!String.IsNullOrEmpty(this.fTemplateName))
            {
                string templateTitle;
                string templateDescription;

                // The returned list is ignored here; only the checks and field values it sets
                // matter.
                this.InitializeCheckedStates(this.fTemplateName, out templateTitle, out templateDescription);

                TxtTemplateName.Text = this.fTemplateName;
                TxtTemplateTitle.Text =  templateTitle;
                TxtTemplateDescription.Text = templateDescription;
            }

            // Runs last so the translated texts replace the designer's placeholder texts.
            this.Translate();
        }

        /// <summary>
        /// Builds the path as BinDir + "\MDENET_INI\TRS" + prefix + name + ".ini". For example,
        /// name "Shift1" gives TRSTemplate_Shift1.ini, while FREESELECTION gives
        /// TRSFREESELECTION.ini. It reads each key and checks the matching rows. The result holds
        /// "*" when the server entry applied, otherwise it stays empty.
        /// </summary>
        private List<string> InitializeCheckedStates(string templateName, out string templateTitle, out string templateDescription)
        {
            List<string> listCheckedNodes = new List<string >();
            string[] singleValue;

            // Title and description stay empty when their keys are absent.
            templateTitle = string.Empty;
            templateDescription = string.Empty;

            string stringBinDirectory = this.fServer.SrvParams.BinDir;

            string fileName = string.Format("{0}\\MDENET_INI\\TRS{1}{2}.ini",
                stringBinDirectory,
                templateName.Equals(FREESELECTION) ? string.Empty : "Template_",
                templateName);

            syreTix.Init trsParams = new syreTix.Init(fileName);

            if (trsParams.TryGetParamValue("TRSTITLE", out string value))
            {
                templateTitle = value;
            }

            if (trsParams.TryGetParamValue("TRSDESCRIPTION", out value))
            {
                templateDescription = value;
            }

            // A non-empty TRSSERVER checks the server row, and the ItemChecked handler then checks
            // every row. The "*" entry makes the count non-zero, so the workshop and machine lists
            // below are skipped.
            if (trsParams.TryGetParamValue("TRSSERVER", out value) && !string.IsNullOrEmpty(value))
            {
                listCheckedNodes.Add("*");
                ((OlvMachineSelection.Items[0]) as BrightIdeasSoftware.OLVListItem).Checked = true;
            }

            if (listCheckedNodes.Count == 0)
            {
                // Workshops
                if (trsParams.TryGetParamValue("TRSWORKSHOPS", out singleValue))
                {
                    // Each name is matched by NodeName and by Workshop type, the first match wins,
                    // and names with no row are ignored. Checking a workshop also checks its
                    // machines through ItemChecked.
                    foreach (string workshop in singleValue)
                    {
                        var olvItem = OlvMachineSelection.Items.Cast<BrightIdeasSoftware.OLVListItem>().Where(item => (((ModelTrsItemSelection)item.RowObject).NodeName == workshop) &&
                                                                                                                     (((ModelTrsItemSelection)item.RowObject).Type == TrsItemType.Workshop)).FirstOrDefault();
                        if (olvItem != null)
                        {
                            olvItem.Checked = true;
                        }
                    }
                }

                // Machines
                if (trsParams.TryGetParamValue("TRSMACHINES", out singleValue))
                {
                    // Machines are matched the same way but by Machine type; they are checked
                    // after workshops, so a listed machine stays checked even if its workshop was
                    // not listed.
                    foreach (string machine in singleValue)
                    {
                        var olvItem = OlvMachineSelection.Items.Cast<BrightIdeasSoftware.OLVListItem>().Where(item => (((ModelTrsItemSelection)item.RowObject).NodeName == machine) &&
                                                                                                                     (((ModelTrsItemSelection)item.RowObject).Type == TrsItemType.Machine)).FirstOrDefault();
                        if (olvItem != null)
                        {
                            olvItem.Checked = true;
                        }
                    }
                }
            }

            // The comparison ignores case, so "True" written by BtnOk_Click reads back as checked
            // and any other value unchecks. When the key is absent, the box defaults to checked.
            if (trsParams.TryGetParamValue("SHOWLOSSDETAILS", out value))
            {
                ChbShowLossDetails.Checked = value.ToUpper().Equals("TRUE") ? true : false;
            }
            else
            {
                ChbShowLossDetails.Checked = true;
            }

            // Missing objective keys clear the boxes, so values from an earlier load do not carry
            // over.
            if (trsParams.TryGetParamValue("OBJECTIF", out value))
            {
                TxtTemplateObjectif.Text = value;
            }
            else
            {
                TxtTemplateObjectif.Text = string.Empty;
            }

            if (trsParams.TryGetParamValue("OBJECTIFLOW", out value))
            {
                TxtTemplateObjectifLow.Text = value;
            }
            else
            {
                TxtTemplateObjectifLow.Text = string.Empty;
            }

            trsParams?.Dispose();

            return listCheckedNodes;
        }

        /// <summary>
        /// BtnOk has DialogResult OK in the designer, so the form closes after this handler unless
        /// DialogResult is set back to None. That happens when the name or title is empty, or when
        /// writing the file fails.
        /// </summary>
        private void BtnOk_Click(object sender, EventArgs e)
        {
            if (! string.IsNullOrEmpty(TxtTemplateName.Text) && ! string.IsNullOrEmpty(TxtTemplateTitle.Text))
            {
                string strServer = string.Empty;
                StringBuilder strWorkshops = new StringBuilder();
                StringBuilder strMachines = new StringBuilder();

                // The server row contributes its NodeName. Workshop and machine names are joined
                // with commas, with no comma before the first, so checked W1, M1 and M2 give
                // TRSWORKSHOPS=W1 and TRSMACHINES=M1,M2.
                foreach (ModelTrsItemSelection item in this.OlvMachineSelection.CheckedObjects)
                {
                    if (item.Type.Equals(TrsItemType.Server))
                    {
                        strServer = item.NodeName;
                    }
                    else if (item.Type.Equals(TrsItemType.Workshop))
                    {
                        strWorkshops.Append(strWorkshops.Length == 0 ? string.Empty : ",");
                        strWorkshops.Append(item.NodeName);
                    }
                    else if (item.Type.Equals(TrsItemType.Machine))
                    {
                        strMachines.Append(strMachines.Length == 0 ? string.Empty : ",");
                        strMachines.Append(item.NodeName);
                    }
                }

                // A new template takes its name from the text box; this name also decides below
                // whether anything is written.
                if (string.IsNullOrEmpty(this.fTemplateName))
                {
                    this.fTemplateName = TxtTemplateName.Text;
                }

                // Same path pattern as InitializeCheckedStates, so a saved template reloads from
                // the file it was written to.
                string fileName = string.Format("{0}\\MDENET_INI\\TRS{1}{2}.ini",
                    this.fServer.SrvParams.BinDir,
                    TxtTemplateName.Text.Equals(FREESELECTION) ? string.Empty : "Template_",
                    TxtTemplateName.Text);

                string fileContent = string.Format("TRSNAME={0}{1}", TxtTemplateName.Text, Environment.NewLine);

                fileContent += string.Format("TRSTITLE={0}{1}", TxtTemplateTitle.Text, Environment.NewLine);

                fileContent += string.Format("TRSDESCRIPTION={0}{1}", TxtTemplateDescription.Text, Environment.NewLine);

                fileContent += string.Format("TRSSERVER={0}{1}", strServer, Environment.NewLine);

                fileContent += string.Format("TRSWORKSHOPS={0}{1}", strWorkshops.ToString(), Environment.NewLine);

                fileContent += string.Format("TRSMACHINES={0}{1}", strMachines.ToString(), Environment.NewLine);

                // A bool formats as "True" or "False", which InitializeCheckedStates reads back by
                // comparing in upper case.
                fileContent += string.Format("SHOWLOSSDETAILS={0}{1}", ChbShowLossDetails.Checked, Environment.NewLine);

                fileContent += string.Format("OBJECTIF={0}{1}", TxtTemplateObjectif.Text, Environment.NewLine);

                fileContent += string.Format("OBJECTIFLOW={0}{1}", TxtTemplateObjectifLow.Text, Environment.NewLine);

                // Short-circuit: for FREESELECTION no write is attempted. When a write fails, its
                // message is shown and the dialog stays open.
                if (! fTemplateName.Equals(FREESELECTION) && ! MdeNetUtils.WriteFileFromServer(fileName, fileContent, fServer.SrvParams.BinDir, fServer.SrvParams.DataDir, true, out string errMsg))
                {
                    MessageBox.Show(errMsg, Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    this.DialogResult = DialogResult.None;
                }               
            }
            else
            {
                MessageBox.Show(Globals.Lang.GetMsg("FormTrsItemSelectionValidationError"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                this.DialogResult = DialogResult.None;
            }
        }

        /// <summary>
        /// Replaces control texts with messages from Globals.Lang; the window title gets the server
        /// name as a format argument.
        /// </summary>
        private void Translate()
        {
            this.Text = Globals.Lang.GetMsg("FormTrsItemSelectionTitle",fServer.Name);
            this.BtnCancel.Text = Globals.Lang.GetMsg("btnCancel");
            this.BtnOk.Text = Globals.Lang.GetMsg("btnOk");
            this.LblTemplateName.Text = Globals.Lang.GetMsg("FormTrsItemSelectionTemplateName");
            this.LblTemplateNameComplement.Text = Globals.Lang.GetMsg("FormTrsItemSelectionTemplateNameComplement");
            this.LblTemplateTitle.Text = Globals.Lang.GetMsg("FormTrsItemSelectionTemplateTitle");
            this.LblTemplateDescription.Text = Globals.Lang.GetMsg("FormTrsItemSelectionTemplateDescription");

            this.OlvColNodeName.Text = Globals.Lang.GetMsg("FormTrsItemSelectionOlvColNodeName");
            this.OlvColType.Text = Globals.Lang.GetMsg("FormTrsItemSelectionOlvColType");
            this.OlvColDescription.Text = Globals.Lang.GetMsg("FormTrsItemSelectionOlvColDescription");
            this.LblTemplateObjectif.Text = Globals.Lang.GetMsg("FormGraphsMdeObjective");
            this.LblTemplateObjectifLow.Text = Globals.Lang.GetMsg("FormGraphsMdeObjectiveLow");
        }

        /// <summary>
        /// Cascades checks: the root row sets every row to its own state, and a workshop sets its
        /// machines to its state. Unchecking a machine unchecks its workshop and the server row.
        /// Checking a machine changes no parent.
        /// </summary>
        private void OlvMachineSelection_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            BrightIdeasSoftware.OLVListItem checkedItem = e.Item as BrightIdeasSoftware.OLVListItem;

            if (! inSubItemChecking)
            {
                inSubItemChecking = true;

                var model = (ModelTrsItemSelection)checkedItem.RowObject;

                // All items are checked
                if (model.ParentNodeId == 0)
                {
                    // The loop also reassigns the root row itself, to the value it already holds.
                    foreach (BrightIdeasSoftware.OLVListItem item in this.OlvMachineSelection.Items)
                    {
                        item.Checked = e.Item.Checked;
                    }
                }
                else if (model.ParentNodeId != 0 && model.Type.Equals(TrsItemType.Workshop))
                // A workshop is checked
                {
                    foreach (BrightIdeasSoftware.OLVListItem item in this.OlvMachineSelection.Items)
                    {
                        // Only machine rows whose ParentNodeId equals this workshop's NodeId
                        // follow the workshop's state.
                        if (((ModelTrsItemSelection)item.RowObject).ParentNodeId == model.NodeId)
                        {
                            if (((ModelTrsItemSelection)item.RowObject).Type.Equals(TrsItemType.Machine))
                            {
                                item.Checked = e.Item.Checked;
                            }
                        }
                    }
                }
                else if (model.ParentNodeId != 0 && model.Type.Equals(TrsItemType.Machine) && ! e.Item.Checked)
                // A machine is unchecked
                {
                    int parentId = model.ParentNodeId;

                    // The parent is found by NodeId together with Workshop type, so a row of
                    // another type sharing that id is not taken.
                    BrightIdeasSoftware.OLVListItem olvItemToChecked = this.OlvMachineSelection.Items.Cast<BrightIdeasSoftware.OLVListItem>()
                                            .Where(nodeItem => ((ModelTrsItemSelection)nodeItem.RowObject).NodeId == parentId
                                                && ((ModelTrsItemSelection)nodeItem.RowObject).Type == TrsItemType.Workshop)
                                            .FirstOrDefault();

                    if (olvItemToChecked != null)
                    {
                        // This uncheck does not also uncheck the workshop's other machines,
                        // because the guard flag is already set and the nested event returns at
                        // once.
                        olvItemToChecked.Checked = false;

                        // The workshop's ParentNodeId leads to the server row, which is unchecked
                        // too, because not every row is selected any more.
                        int grandParentId = ((ModelTrsItemSelection)olvItemToChecked.RowObject).ParentNodeId;
                        BrightIdeasSoftware.OLVListItem olvItemToUnchecked = this.OlvMachineSelection.Items.Cast<BrightIdeasSoftware.OLVListItem>()
                                            .Where(nodeItem => ((ModelTrsItemSelection)nodeItem.RowObject).NodeId == grandParentId
                                                && ((ModelTrsItemSelection)nodeItem.RowObject).Type == TrsItemType.Server)
                                            .FirstOrDefault();
                        if (olvItemToUnchecked != null)
                        {
                            olvItemToUnchecked.Checked = false;
                        }
                    }
                }

                // Cleared only after every cascaded change, so later user clicks are handled
                // again.
                this.inSubItemChecking = false;
            }
        }

        /// <summary>
        /// Colors server rows orange and workshop rows yellow; machine rows keep the list's default
        /// color.
        /// </summary>
        private void OlvMachineSelection_FormatRow(object sender, BrightIdeasSoftware.FormatRowEventArgs e)
        {
            switch (((ModelTrsItemSelection)e.Model).Type)
            {
                case (TrsItemType.Server):
                    e.Item.BackColor = Color.Orange;
                    break;
                case (TrsItemType.Workshop):
                    e.Item.BackColor = Color.Yellow;
                    break;
            }
        }
    }
}
