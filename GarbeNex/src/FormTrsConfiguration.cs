/*
 * Shows a TRS configuration in a dialog and writes it back as text lines. On load, each
 * TrsCategory of ActTrsConfiguration becomes a ModelTrsConfiguration row in the ObjectListView,
 * and the scalar settings fill the text boxes and check boxes. A category is held as five string
 * flags, where "X" marks the chosen one. The context menu changes a row's flag, and
 * ManageCategoryChange with SetCategoryForSameCode carries the change over to the other rows that
 * share its Code. On OK, rows are grouped by Code into one line each, the other settings follow as
 * key=value lines, and the joined text is sent to the server file.
 */
using BrightIdeasSoftware;
using brideRia;
using GarbeNex.Enumerations;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace GarbeNex
{
    public partial class FormTrsConfiguration : Form
    {
        // Classe utilisée pour l'affichage des Trs dans l'entête de page
        // Elle est utilisée en binding pour l'ObjectListView => IsTF, IsDOAP, IsDOAI, IsTC, IsTS
        private class ModelTrsConfiguration
        {
            /// <summary>
            /// True for a row that stands for one Cause of a Trs code. False for the row that
            /// stands for the code as a whole.
            /// </summary>
            public bool IsSubState { get; set; }

            // Contient le concaténation du Code Trs et de SubState si IsSubState == true
            public string TCode { get; set; }

            /// <summary>
            /// Rows with the same Code are grouped together when saving and when a category change
            /// is carried over.
            /// </summary>
            public int Code { get; set; }

            /// <summary>
            /// Only meaningful for sub-state rows; -1 marks the catch-all "rest" entry, which is
            /// shown and saved differently.
            /// </summary>
            public int Cause { get; set; }

            /// <summary>
            /// Saved only for the -1 sub-state row, and only when it is not empty.
            /// </summary>
            public string Name { get; set; }

            /// <summary>
            /// Each of the five Is* flags is either "X" or string.Empty as set by this form, never
            /// null, so the Equals calls on them cannot meet a null.
            /// </summary>
            public string IsTF { get; set; }

            public string IsDOAP { get; set; }

            public string IsDOAI { get; set; }

            public string IsTC { get; set; }

            public string IsTS { get; set; }

            /// <summary>
            /// Copied from the TrsCategory and applied as the row background in
            /// OlvTrsCategory_FormatRow.
            /// </summary>
            public Color Color { get; set; }

            // Permet d'avoir le type de la categorie sélectionné pour l'Objet
            public TrsCategoryType GetTrsCategoryType()
            {
                // The flags are checked in the order TF, DOAP, DOAI, TC, TS and the first "X"
                // wins.
                if (IsTF.Equals("X"))
                    return TrsCategoryType.TF;
                if (IsDOAP.Equals("X"))
                    return TrsCategoryType.DOAP;
                if (IsDOAI.Equals("X"))
                    return TrsCategoryType.DOAI;
                if (IsTC.Equals("X"))
                    return TrsCategoryType.TC;
                if (IsTS.Equals("X"))
                    return TrsCategoryType.TS;

                // Reached when all five flags are empty, for example a code row whose category was
                // moved onto its sub-states. The value is then saved as None.
                return TrsCategoryType.None;
            }
        }

        /// <summary>
        /// Must be set before the form is shown, because Load reads its categories and settings
        /// without a null check.
        /// </summary>
        public TrsConfiguration ActTrsConfiguration { get; set; }

        /// <summary>
        /// Passed into the translated window title by Translate.
        /// </summary>
        public string ServerName { get; internal set; }

        /// <summary>
        /// Used both to build the target path MDENET_INI under this directory and as an argument to
        /// the server write call.
        /// </summary>
        public string ServerBinDir { get; internal set; }

        public string ServerDataDir { get; internal set; }

        /// <summary>
        /// The same instances are handed to the list view, so the menu handlers that change
        /// OlvTrsCategory.SelectedObject change items of this list, and SetCategoryForSameCode can
        /// search it for sibling rows.
        /// </summary>
        List<ModelTrsConfiguration> trsConfigurations = new List<ModelTrsConfiguration>();

        public FormTrsConfiguration()
        {
            // Builds the controls declared in the designer partial. The data is filled in later,
            // in the Load handler.
            InitializeComponent();
        }

        /// <summary>
        /// Turns each TrsCategory into a row, then copies the scalar settings into the controls and
        /// translates the texts.
        /// </summary>
        private void FormTrsConfiguration_Load(object sender, EventArgs e)
        {
            foreach (TrsCategory trsCategory in ActTrsConfiguration.TrsCategories)
            {
                // TCode example: Code 12 gives "T12". A sub-state with Cause 3 gives "T12.3". A
                // sub-state with Cause -1 gives "T12." followed by the localized "TrsReste" text.
                ModelTrsConfiguration newTrsConfiguration = new ModelTrsConfiguration
                {
                    IsSubState = trsCategory.IsSubState,
                    TCode = string.Format("T{0}{1}", trsCategory.Code,
                        trsCategory.IsSubState ? trsCategory.Cause == -1
                            ? string.Format(".{0}", Globals.Lang.GetMsg("TrsReste"))
                            : string.Format(".{0}", trsCategory.Cause) : string.Empty),
                    Code = trsCategory.Code,
                    Cause = trsCategory.Cause,
                    Name = trsCategory.Name,
                    IsTF = trsCategory.Category.Equals(TrsCategoryType.TF) ? "X" : string.Empty,
                    IsDOAP = trsCategory.Category.Equals(TrsCategoryType.DOAP) ? "X" : string.Empty,
                    IsDOAI = trsCategory.Category.Equals(TrsCategoryType.DOAI) ? "X" : string.Empty,
                    IsTC = trsCategory.Category.Equals(TrsCategoryType.TC) ? "X" : string.Empty,
                    IsTS = trsCategory.Category.Equals(TrsCategoryType.TS) ? "X" : string.Empty,
                    Color = trsCategory.Color,
                };

                // The rows keep the order of ActTrsConfiguration.TrsCategories, and BtnOk_Click
                // relies on that order when it groups rows by Code.
                this.trsConfigurations.Add(newTrsConfiguration);
            }

            // SetObjects receives the list itself, so later RefreshObjects calls on the same list
            // repaint the edited rows.
            OlvTrsCategory.SetObjects(this.trsConfigurations);

            // Les autres paramètres de configuration
            TxtObjective.Text = ActTrsConfiguration.Objective.ToString();
            // Values are shown with ToString and written back as the text typed, with no parse on
            // the way back.
            TxtObjectiveLow.Text = ActTrsConfiguration.ObjectiveLow.ToString();
            // Each check box is bound to the setting of the same name and saved under the matching
            // TrsConfiguration key in BtnOk_Click.
            CboBonusNightProd.Checked = ActTrsConfiguration.BonusNightProd;
            CboNightTrs.Checked = ActTrsConfiguration.NightTrs;
            CboShowWeeksTrs.Checked = ActTrsConfiguration.ShowWeeksTrs;
            CboProdWithoutCount.Checked = ActTrsConfiguration.ProdWithoutCount;
            // Follows the same rule as CboProdWithoutCount_MouseClick: WithTCG is offered only
            // while ProdWithoutCount is unchecked.
            if (CboProdWithoutCount.CheckState == CheckState.Checked)
            {
                LblWithTCG.Hide();
                CboWithTCG.Hide();
            }
            else
            {
                LblWithTCG.Show();
                CboWithTCG.Show();
            }

            // Set even when the box is hidden, so the stored WithTCG value is still written back
            // on OK.
            CboWithTCG.Checked = ActTrsConfiguration.WithTCG;

            // Runs last, so the translated column and label texts replace the designer defaults
            // before the form is displayed.
            Translate();                     
        }

        /// <summary>
        /// Rebuilds the whole configuration text from the rows and controls and writes it to the
        /// server. On failure it only shows a warning, while the button's DialogResult of OK still
        /// closes the dialog.
        /// </summary>
        private void BtnOk_Click(object sender, EventArgs e)
        {
            // Tracks the Code of the line being built. A new line starts each time the Code
            // differs from the row before.
            int tmpCodeTrs = 0;
            string strLineTrsConfiguration = string.Empty;
            List<string> lineConfigurations = new List<string>();

            #region Lignes de Trs

            // Construction des lignes pour les Trs avec les lignes de SubState dans une même ligne
            foreach (ModelTrsConfiguration modelTrsConfigutation in OlvTrsCategory.Objects)
            {
                // On ajoute la ligne que l'on a construit pour le code Trs précédent (ligne de SubState)
                if (!tmpCodeTrs.Equals(modelTrsConfigutation.Code))
                {
                    // Flushes the finished line for the previous code. An empty start state adds
                    // nothing.
                    if (!string.IsNullOrEmpty(strLineTrsConfiguration))
                        lineConfigurations.Add(strLineTrsConfiguration);

                    // Grouping needs rows of the same Code to be next to each other; if a code
                    // appears again later, it produces a second line.
                    tmpCodeTrs = modelTrsConfigutation.Code;
                    // Starts the new line empty, so sub-state rows only append to it with
                    // ",cause,category".
                    strLineTrsConfiguration = string.Empty;
                }

                // Ligne de Trs sans SubState
                if (!modelTrsConfigutation.IsSubState)
                    strLineTrsConfiguration = string.Format("T{0}={1}", modelTrsConfigutation.Code,
                        modelTrsConfigutation.GetTrsCategoryType());

                // Ligne de Trs avec SubState, construite de  dans plusieurs lignes de la liste olv
                else
                {
                    // A normal sub-state adds its Cause and its category, for example ",3,TC".
                    if (modelTrsConfigutation.Cause > -1)
                        strLineTrsConfiguration += string.Format(",{0},{1}", modelTrsConfigutation.Cause,
                            modelTrsConfigutation.GetTrsCategoryType());
                    else
                    {
                        // The -1 rest entry adds -1, its category and its Name when set, for
                        // example ",-1,TS,Rest".
                        strLineTrsConfiguration += string.Format(",{0},{1}", -1,
                            modelTrsConfigutation.GetTrsCategoryType());
                        if (!string.IsNullOrEmpty(modelTrsConfigutation.Name))
                            strLineTrsConfiguration +=
                                string.Format(",{0}", modelTrsConfigutation.Name);
                    }
                }
            }

            // On ajoute la dernière ligne construite
            if (!string.IsNullOrEmpty(strLineTrsConfiguration))
                lineConfigurations.Add(strLineTrsConfiguration);

            #endregion

            #region Autres lignes de paramétrage

            // The remaining settings follow the Trs lines in a fixed order, each as KEY=value.
            // Bool values format as True or False.
            string objectiveLine = string.Format("{0}={1}", TrsConfiguration.OBJECTIVE,
                TxtObjective.Text);

            lineConfigurations.Add(objectiveLine);

            string objectiveLow = string.Format("{0}={1}", TrsConfiguration.OBJECTIVELOW,
                TxtObjectiveLow.Text);

            lineConfigurations.Add(objectiveLow);

            string bonusNightProdLine = string.Format("{0}={1}", TrsConfiguration.BONUSNIGHTPROD,
                CboBonusNightProd.Checked);

            lineConfigurations.Add(bonusNightProdLine);

            string nightTrsLine = string.Format("{0}={1}", TrsConfiguration.NIGHTTRS,
                CboNightTrs.Checked);

            lineConfigurations.Add(nightTrsLine);

            string showWeeksTrsLine = string.Format("{0}={1}", TrsConfiguration.SHOWWEEKSTRS,
                CboShowWeeksTrs.Checked);

            lineConfigurations.Add(showWeeksTrsLine);

            string prodWithoutCountLine = string.Format("{0}={1}", TrsConfiguration.PRODWITHOUTCOUNT,
                CboProdWithoutCount.Checked);

            lineConfigurations.Add(prodWithoutCountLine);

            string tcgLine = string.Format("{0}={1}", TrsConfiguration.WITH_TCG, CboWithTCG.Checked);

            lineConfigurations.Add(tcgLine);

            #endregion

            // On met à jour le fichier "TRSConfiguration.ini" sur le server ou il doit être
            var configData = string.Join(Environment.NewLine, lineConfigurations.ToArray());

            string errorMsg;
            // The path is ServerBinDir\MDENET_INI\ followed by the configuration file name. The
            // call returns false and fills errorMsg when the write fails.
            if (!MdeNetUtils.WriteFileFromServer(string.Format(@"{0}\{1}\{2}", ServerBinDir,
                    "MDENET_INI", TrsConfiguration.TRS_CONFIGURATION_FILENAME),
                configData, ServerBinDir, ServerDataDir, false, out errorMsg))
            {
                MessageBox.Show(errorMsg, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        // Affichage du menu contextuel
        private void contextMenuStrip1_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // The item texts are translated on every opening, because Translate does not touch the
            // menu.
            TSToolStripMenuItem.Text = Globals.Lang.GetMsg("FormTrsConfigurationOlvColIsTS");
            TCToolStripMenuItem.Text = Globals.Lang.GetMsg("FormTrsConfigurationOlvColIsTC");
            DOAIToolStripMenuItem.Text = Globals.Lang.GetMsg("FormTrsConfigurationOlvColIsDOAI");
            DOAPToolStripMenuItem.Text = Globals.Lang.GetMsg("FormTrsConfigurationOlvColIsDOAP");
            TFToolStripMenuItem.Text = Globals.Lang.GetMsg("FormTrsConfigurationOlvColIsTF");

            // With no row selected, or a row whose flags are all empty, the item visibility stays
            // as the previous opening left it.
            if (OlvTrsCategory.SelectedObject != null)
            {
                // Hides the item for the row's current category, so only the other categories are
                // offered.
                if (((ModelTrsConfiguration) OlvTrsCategory.SelectedObject).IsTS.Equals("X"))
                {
                    TSToolStripMenuItem.Visible = false;
                    TCToolStripMenuItem.Visible = true;
                    DOAIToolStripMenuItem.Visible = true;
                    DOAPToolStripMenuItem.Visible = true;
                    TFToolStripMenuItem.Visible = true;
                }
                else if (((ModelTrsConfiguration) OlvTrsCategory.SelectedObject).IsTC.Equals("X"))
                {
                    TSToolStripMenuItem.Visible = true;
                    TCToolStripMenuItem.Visible = false;
                    DOAIToolStripMenuItem.Visible = true;
                    DOAPToolStripMenuItem.Visible = true;
                    TFToolStripMenuItem.Visible = true;
                }
                else if (((ModelTrsConfiguration) OlvTrsCategory.SelectedObject).IsDOAI.Equals("X"))
                {
                    TSToolStripMenuItem.Visible = true;
                    TCToolStripMenuItem.Visible = true;
                    DOAIToolStripMenuItem.Visible = false;
                    DOAPToolStripMenuItem.Visible = true;
                    TFToolStripMenuItem.Visible = true;
                }
                else if (((ModelTrsConfiguration) OlvTrsCategory.SelectedObject).IsDOAP.Equals("X"))
                {
                    TSToolStripMenuItem.Visible = true;
                    TCToolStripMenuItem.Visible = true;
                    DOAIToolStripMenuItem.Visible = true;
                    DOAPToolStripMenuItem.Visible = false;
                    TFToolStripMenuItem.Visible = true;
                }
                else
                {
                    if (((ModelTrsConfiguration) OlvTrsCategory.SelectedObject).IsTF.Equals("X"))
                    {
                        TSToolStripMenuItem.Visible = true;
                        TCToolStripMenuItem.Visible = true;
                        DOAIToolStripMenuItem.Visible = true;
                        DOAPToolStripMenuItem.Visible = true;
                        TFToolStripMenuItem.Visible = false;
                    }
                }
            }
        }

        /// <summary>
        /// Paints each row with the Color copied from its TrsCategory when it is formatted.
        /// </summary>
        private void OlvTrsCategory_FormatRow(object sender, FormatRowEventArgs e)
        {
            // The cast holds because the view only receives ModelTrsConfiguration objects from
            // Load.
            var modelTrs = (ModelTrsConfiguration)e.Model;           

            e.Item.BackColor = modelTrs.Color;
        }

        private void tFToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Each menu handler ignores the click when no row is selected, since the view has
            // MultiSelect off and a single SelectedObject.
            if (OlvTrsCategory.SelectedObject == null) return;
            
            // ManageCategoryChange carries the change over to rows with the same Code. The five
            // assignments below then set the selected row's own flags, so they decide what this
            // row ends with.
            ManageCategoryChange((ModelTrsConfiguration)OlvTrsCategory.SelectedObject, TrsCategoryType.DOAP);

            ((ModelTrsConfiguration) OlvTrsCategory.SelectedObject).IsTF = "X";
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsDOAP = string.Empty;
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsDOAI = string.Empty;
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsTC = string.Empty;
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsTS = string.Empty;

            // Refreshes every row, because rows other than the selected one may have had their
            // flags changed.
            OlvTrsCategory.RefreshObjects(trsConfigurations);
        }
        private void DOAPToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (OlvTrsCategory.SelectedObject == null) return;
            
            ManageCategoryChange((ModelTrsConfiguration)OlvTrsCategory.SelectedObject, TrsCategoryType.DOAP);
            
            ((ModelTrsConfiguration) OlvTrsCategory.SelectedObject).IsTF = string.Empty;
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsDOAP = "X";
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsDOAI = string.Empty;
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsTC = string.Empty;
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsTS = string.Empty;

            OlvTrsCategory.RefreshObjects(trsConfigurations);
        }
        private void DOAIToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (OlvTrsCategory.SelectedObject == null) return;

            ManageCategoryChange((ModelTrsConfiguration)OlvTrsCategory.SelectedObject, TrsCategoryType.DOAI);

            ((ModelTrsConfiguration) OlvTrsCategory.SelectedObject).IsTF = string.Empty;
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsDOAP = string.Empty;
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsDOAI = "X";
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsTC = string.Empty;
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsTS = string.Empty;

            OlvTrsCategory.RefreshObjects(trsConfigurations);
        }
        private void TCToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (OlvTrsCategory.SelectedObject == null) return;

            ManageCategoryChange((ModelTrsConfiguration)OlvTrsCategory.SelectedObject, TrsCategoryType.TC);

            ((ModelTrsConfiguration) OlvTrsCategory.SelectedObject).IsTF = string.Empty;
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsDOAP = string.Empty;
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsDOAI = string.Empty;
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsTC = "X";
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsTS = string.Empty;

            OlvTrsCategory.RefreshObjects(trsConfigurations);
        }
        private void TSToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (OlvTrsCategory.SelectedObject == null) return;

            ManageCategoryChange((ModelTrsConfiguration)OlvTrsCategory.SelectedObject, TrsCategoryType.TS);

            ((ModelTrsConfiguration) OlvTrsCategory.SelectedObject).IsTF = string.Empty;
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsDOAP = string.Empty;
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsDOAI = string.Empty;
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsTC = string.Empty;
            ((ModelTrsConfiguration)OlvTrsCategory.SelectedObject).IsTS = "X";

            OlvTrsCategory.RefreshObjects(trsConfigurations);
        }

        /// <summary>
        /// Clears the five flags, marks the requested one, and then updates the rows that share the
        /// Code. A type outside the five cases leaves every flag empty.
        /// </summary>
        private void ManageCategoryChange(ModelTrsConfiguration selectedObject, TrsCategoryType trsCategoryType)
        {
            // On met toute les catégories à vide
            selectedObject.IsTF = string.Empty;
            selectedObject.IsDOAP = string.Empty;
            selectedObject.IsDOAI = string.Empty;
            selectedObject.IsTC = string.Empty;
            selectedObject.IsTS = string.Empty;

            switch (trsCategoryType)
            {
                case TrsCategoryType.TF:
                    selectedObject.IsTF = "X";
                    break;
                case TrsCategoryType.DOAP:
                    selectedObject.IsDOAP = "X";
                    break;
                case TrsCategoryType.DOAI:
                    selectedObject.IsDOAI = "X";
                    break;
                case TrsCategoryType.TC:
                    selectedObject.IsTC = "X";
                    break;
                case TrsCategoryType.TS:
                    selectedObject.IsTS = "X";
                    break;
            }

            // Must run after the selected row's flags are set. For a sub-state, it only acts while
            // the code row still holds a category.
            SetCategoryForSameCode(selectedObject);
        }

        // Change la catégorie pour l'ensemble des Trs avec le même code
        private void SetCategoryForSameCode(ModelTrsConfiguration selectedObject)
        {
            // Selecting a category on a code row clears the flags of all its sub-states. Those
            // rows then save as None until they are given a category again.
            if (!selectedObject.IsSubState)
            {
                var listTrsToUpdate = trsConfigurations.Where(modelTrsConfigutation => modelTrsConfigutation.Code == selectedObject.Code && modelTrsConfigutation.IsSubState).ToList();
                foreach(ModelTrsConfiguration modelTrsConfigutation1 in listTrsToUpdate)
                {
                    // On met toute les catégories à vide
                    modelTrsConfigutation1.IsTF = string.Empty;
                    modelTrsConfigutation1.IsDOAP = string.Empty;
                    modelTrsConfigutation1.IsDOAI = string.Empty;
                    modelTrsConfigutation1.IsTC = string.Empty;
                    modelTrsConfigutation1.IsTS = string.Empty;
                }
            }
            else
            {
                // For a sub-state, finds the matching code row. If there is none, nothing else
                // changes.
                ModelTrsConfiguration modelTrsConfigutation = trsConfigurations.Where(trs => trs.Code == selectedObject.Code && !trs.IsSubState)
                    .FirstOrDefault();

                // Example: code 7 row is TF, and sub-states 1 and 2 are empty. Setting sub-state 1
                // to DOAI copies TF to sub-state 2 and clears the code row, so the category now
                // lives only on the sub-states.
                if (modelTrsConfigutation != null)
                {
                    #region UpdateSubState
                    // On recupère la categorie sélectionner sur l'objet
                    if (modelTrsConfigutation.IsTF.Equals("X") || modelTrsConfigutation.IsDOAP.Equals("X") ||
                        modelTrsConfigutation.IsDOAI.Equals("X") || modelTrsConfigutation.IsTC.Equals("X") ||
                        modelTrsConfigutation.IsTS.Equals("X"))
                    {
                        // Leaves out every sub-state whose Cause equals the selected one, which
                        // includes the selected row itself.
                        var listTrsToUpdate = trsConfigurations.Where(trs => trs.Code == selectedObject.Code && trs.IsSubState && !trs.Cause.Equals(selectedObject.Cause)).ToList();
                        foreach(ModelTrsConfiguration modelTrsConfigutation1 in listTrsToUpdate)
                        {
                            // On met la catégorie sur l'ensemble des Trs
                            modelTrsConfigutation1.IsTF = modelTrsConfigutation.IsTF;
                            modelTrsConfigutation1.IsDOAP = modelTrsConfigutation.IsDOAP;
                            modelTrsConfigutation1.IsDOAI = modelTrsConfigutation.IsDOAI;
                            modelTrsConfigutation1.IsTC = modelTrsConfigutation.IsTC;
                            modelTrsConfigutation1.IsTS = modelTrsConfigutation.IsTS;
                        }

                        // On met toute les categories a vide
                        modelTrsConfigutation.IsTF = string.Empty;
                        modelTrsConfigutation.IsDOAP = string.Empty;
                        modelTrsConfigutation.IsDOAI = string.Empty;
                        modelTrsConfigutation.IsTC = string.Empty;
                        modelTrsConfigutation.IsTS = string.Empty;
                    }
                    #endregion UpdateSubState
                }
            }
        }

        /// <summary>
        /// Replaces the designer texts with messages from Globals.Lang. The title is built with
        /// ServerName as its argument.
        /// </summary>
        private void Translate()
        {
            this.Text = Globals.Lang.GetMsg("FormTrsConfigurationTitle", ServerName);
            BtnCancel.Text = Globals.Lang.GetMsg("btnCancel");
            BtnOk.Text = Globals.Lang.GetMsg("btnOk");

            OlvColTCode.Text = Globals.Lang.GetMsg("FormTrsConfigurationOlvColTCode");
            OlvColName.Text = Globals.Lang.GetMsg("FormTrsConfigurationOlvColName");
            OlvColIsTF.Text = Globals.Lang.GetMsg("FormTrsConfigurationOlvColIsTF");
            OlvColIsDOAP.Text = Globals.Lang.GetMsg("FormTrsConfigurationOlvColIsDOAP");
            OlvColIsDOAI.Text = Globals.Lang.GetMsg("FormTrsConfigurationOlvColIsDOAI");
            OlvColIsTC.Text = Globals.Lang.GetMsg("FormTrsConfigurationOlvColIsTC");
            OlvColIsTS.Text = Globals.Lang.GetMsg("FormTrsConfigurationOlvColIsTS");

            LblObjective.Text = Globals.Lang.GetMsg("FormTrsConfigurationObjective");
            LblObjectiveLow.Text = Globals.Lang.GetMsg("FormTrsConfigurationObjectiveLow");
            LblBonusNightProd.Text = Globals.Lang.GetMsg("FormTrsConfigurationBonusNightProd");
            LblNightTrs.Text = Globals.Lang.GetMsg("FormTrsConfigurationNightTrs");

            LblShowWeeksTrs.Text = Globals.Lang.GetMsg("FormTrsConfigurationShowWeeksTrs");
            LblProdWithoutCount.Text = Globals.Lang.GetMsg("FormTrsConfigurationProdWithoutCount");
            LblWithTCG.Text = Globals.Lang.GetMsg("FormTrsConfigurationWithTCG");
        }

        /// <summary>
        /// Reads the state after the mouse click has toggled it, and hides or shows the WithTCG
        /// pair in the same way Load does.
        /// </summary>
        private void CboProdWithoutCount_MouseClick(object sender, MouseEventArgs e)
        {
            var checkBox = sender as CheckBox;
            if (checkBox != null && checkBox.CheckState == CheckState.Checked)
            {
                LblWithTCG.Hide();
                CboWithTCG.Hide();
            }
            else
            {
                LblWithTCG.Show();
                CboWithTCG.Show();
            }
        }
    }
}
