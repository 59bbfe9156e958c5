/*
 * Dialog for treating a tool failure record. The caller sets the properties before showing it, and
 * Load copies them into six text boxes and translates the labels. The Validate button writes the
 * edited values back into the TmsSettings record and saves it through DBAccess. OnlyDisplay makes
 * the fields read-only and disables validation, while ExitWithConfirmation asks before the form
 * closes without a save. When a PDF path is given, Load shows it in a browser inside the viewer
 * panel.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using brideRia;
using syreTix;

namespace TmsnetPlugin
{
    /// <summary>
    /// Traitement d'une casse outil : valeurs du kit (correcteur, longueur, correction, rayon,
    /// tasseau, VQZ), aperçu du kit dans "pnlViewer" (PDF si fourni, sinon posé par PreviewSchema) ;
    /// Valider enregistre le traitement (ToolFailure + 1000) et rend OK.
    /// </summary>
    public class FormTreatFailure : Form
    {
        private readonly string pdfPath;
        /// <summary>
        /// The index order matches FIELD_NAMES and the values array in Load: 0 is Correcteur and 5
        /// is VQZ.
        /// </summary>
        private readonly TextBox[] fields = new TextBox[6];
        private readonly Button btnValidate = new Button();
        private readonly Button btnCancel = new Button();
        private readonly Label lTool = new Label();
        private readonly Panel pnlViewer = new Panel();

        internal Init InitFileModule { get; set; }
        internal Language Lang { get; set; }
        public string KitNr { get; set; }
        public bool OnlyDisplay { get; set; }
        public string UserName { get; set; }
        public TMSSettings_History TmsSettings { get; set; }
        public string ToolNr { get; set; }
        public string Correcteur { get; set; }
        public string LgOut { get; set; }
        public string ValCor { get; set; }
        public string Rayon { get; set; }
        public string Tasseau { get; set; }
        public string VQZ { get; set; }
        public bool ExitWithConfirmation { get; set; }

        /// <summary>
        /// Each name serves as a control-name suffix (l&lt;name&gt;, tb&lt;name&gt;), as default
        /// label text and as a language key suffix.
        /// </summary>
        private static readonly string[] FIELD_NAMES = { "Correcteur", "LgOut", "ValCor", "Rayon", "Tasseau", "VQZ" };

        public FormTreatFailure(string pdfPath)
        {
            this.pdfPath = pdfPath;
            Name = "FormTreatFailure";
            Size = new Size(900, 600);
            StartPosition = FormStartPosition.CenterParent;

            Panel pnlLeft = new Panel { Dock = DockStyle.Left, Width = 220, Name = "pnlLeft" };
            lTool.SetBounds(10, 10, 200, 20);
            pnlLeft.Controls.Add(lTool);
            // Each row takes 50 px. Row i has its label at y 40+50i and its box 18 px lower, so
            // row 5 gives 290 and 308, which is above the buttons at 360.
            for (int i = 0; i < fields.Length; i++)
            {
                Label label = new Label { Name = "l" + FIELD_NAMES[i], Text = FIELD_NAMES[i] };
                label.SetBounds(10, 40 + i * 50, 200, 18);
                fields[i] = new TextBox { Name = "tb" + FIELD_NAMES[i] };
                fields[i].SetBounds(10, 58 + i * 50, 200, 20);
                pnlLeft.Controls.Add(label);
                pnlLeft.Controls.Add(fields[i]);
            }
            btnValidate.Name = "btnValidate";
            btnValidate.SetBounds(10, 360, 95, 30);
            btnValidate.Click += btnValidate_Click;
            btnCancel.Name = "btnCancel";
            btnCancel.SetBounds(115, 360, 95, 30);
            btnCancel.DialogResult = DialogResult.Cancel;
            pnlLeft.Controls.Add(btnValidate);
            pnlLeft.Controls.Add(btnCancel);

            pnlViewer.Name = "pnlViewer";
            pnlViewer.Dock = DockStyle.Fill;
            Controls.Add(pnlViewer);
            Controls.Add(pnlLeft);
            CancelButton = btnCancel;
            // Texts and values are applied on Load rather than here, so properties set after
            // construction but before showing still take effect.
            Load += FormTreatFailure_Load;
            FormClosing += FormTreatFailure_FormClosing;
        }

        private string Msg(string id, string defaultText)
        {
            // Without a language object, the "@" marker forces the default text. Any message
            // beginning with "@" is likewise replaced by defaultText.
            string msg = Lang != null ? Lang.GetMsg("FormTreatFailure." + id) : "@";
            return msg.StartsWith("@") ? defaultText : msg;
        }

        private void FormTreatFailure_Load(object sender, EventArgs e)
        {
            Text = Msg("Title", "Traitement casse outil") + " - " + Msg("Kit", "Kit") + " " + KitNr;
            lTool.Text = TmsCommon.FormatToolNr(ToolNr) + (TmsSettings != null ? " - " + TmsSettings.MachineName : "");
            string[] values = { Correcteur, LgOut, ValCor, Rayon, Tasseau, VQZ };
            for (int i = 0; i < fields.Length; i++)
            {
                fields[i].Text = values[i];
                fields[i].ReadOnly = OnlyDisplay;
                // The label is looked up by name in the same panel as its text box.
                fields[i].Parent.Controls["l" + FIELD_NAMES[i]].Text = Msg(FIELD_NAMES[i], FIELD_NAMES[i]);
            }
            btnValidate.Text = Msg("BtnValidate", "Valider");
            btnCancel.Text = Msg("BtnCancel", "Fermer");
            // Traité : affichage seul ; à traiter : il faut un utilisateur
            btnValidate.Enabled = !OnlyDisplay && !string.IsNullOrEmpty(UserName);
            string color;
            // The button color changes only when the ini supplies a non-empty
            // VALIDATIONBUTTONCOLOR.
            if (InitFileModule != null && InitFileModule.TryGetParamValue("VALIDATIONBUTTONCOLOR", out color) && color.Length > 0)
                btnValidate.BackColor = Params.GetColorFrom(color);

            // Aperçu PDF : le formulaire l'affiche lui-même
            if (!string.IsNullOrEmpty(pdfPath))
            {
                WebBrowser browser = new WebBrowser { Dock = DockStyle.Fill };
                pnlViewer.Controls.Add(browser);
                browser.Url = new Uri(System.IO.Path.GetFullPath(pdfPath));
            }
        }

        private void btnValidate_Click(object sender, EventArgs e)
        {
            // The record is changed in place, so the caller's object holds the edited values even
            // when the save fails.
            TMSSettings_History tms = TmsSettings;
            // Mêmes champs que ceux relus en affichage (TmsRenvevikModule.Process)
            tms.DataTool10 = fields[0].Text;
            tms.DataTool11 = fields[1].Text;
            tms.DataTool12 = fields[2].Text;
            tms.DataTool13 = fields[3].Text;
            tms.DataTool14 = fields[4].Text;
            tms.DataTool03 = fields[5].Text;
            tms.ProcessingUser = UserName;
            tms.ProcessingDate = DateTime.Now;
            // The guard stops the 1000 offset from being added twice on a repeated save. For
            // example, 7 becomes 1007 and then stays 1007.
            if (tms.ToolFailure < 1000)
                tms.ToolFailure = tms.ToolFailure + 1000;

            if (DBAccess.ModifyTMSSettingsHistory(tms))
            {
                // This closes the modal form with OK, and FormClosing then skips the confirmation.
                DialogResult = DialogResult.OK;
            }
            else
            {
                Globals.LogSystem.WriteLog("Error during save data of FormTreatFailure", true);
                // On failure the form stays open, so the user can retry or close it.
                TmsCommon.ShowError(Msg("MsgSaveError", "Erreur d'enregistrement"), Text);
            }
        }

        private void FormTreatFailure_FormClosing(object sender, FormClosingEventArgs e)
        {
            // The prompt appears only when leaving without a successful save, with confirmation
            // requested and the form editable. Answering No cancels the close.
            if (DialogResult != DialogResult.OK && ExitWithConfirmation && !OnlyDisplay)
            {
                e.Cancel = MessageBox.Show(Msg("MsgConfirmExit", "Quitter sans traiter ?"), Text, MessageBoxButtons.YesNo) != DialogResult.Yes;
            }
        }
    }
}
