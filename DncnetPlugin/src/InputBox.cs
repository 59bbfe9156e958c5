using System;
using System.Drawing;
using System.Windows.Forms;
using syreTix;

namespace DncnetPlugin
{
    /// <summary>
    /// Boîtes de saisie d'une ligne de texte du plugin.
    /// </summary>
    internal static class InputBox
    {
        /// <summary>
        /// Retourne le texte saisi (OK) ou la valeur par défaut (Annuler).
        /// </summary>
        internal static string getInputBox(string prompt, string title, string defaultValue, string textOk, string textCancel, Form ownerForm)
        {
            using (InputBoxFrm inputBoxDialog = new InputBoxFrm())
            {
                inputBoxDialog.Show(ownerForm, prompt, title, defaultValue, textOk, textCancel);
                return inputBoxDialog.RetVal;
            }
        }

        /// <summary>
        /// Saisie limitée à maxLength caractères ; textChanged reçoit la zone de texte (son parent est
        /// la fenêtre, le bouton OK s'y nomme "btnOK") et peut griser OK.
        /// </summary>
        internal static DialogResult Show(string prompt, string title, string defaultValue, Form ownerForm, int maxLength, EventHandler textChanged, out string value)
        {
            using (Form form = new Form())
            {
                Label lblPrompt = new Label { Text = prompt, AutoSize = false };
                TextBox txtValue = new TextBox { MaxLength = maxLength };
                Button btnOK = new Button { Name = "btnOK", Text = Globals.Lang.GetMsg("btnOk"), DialogResult = DialogResult.OK };
                Button btnCancel = new Button { Name = "btnCancel", Text = Globals.Lang.GetMsg("btnCancel"), DialogResult = DialogResult.Cancel };
                form.Text = title;
                form.FormBorderStyle = FormBorderStyle.FixedDialog;
                form.StartPosition = FormStartPosition.CenterParent;
                form.MinimizeBox = form.MaximizeBox = form.ShowInTaskbar = false;
                form.ClientSize = new Size(400, 130);
                lblPrompt.SetBounds(10, 10, 380, 45);
                txtValue.SetBounds(10, 60, 380, 20);
                btnOK.SetBounds(230, 95, 75, 25);
                btnCancel.SetBounds(315, 95, 75, 25);
                form.AcceptButton = btnOK;
                form.CancelButton = btnCancel;
                form.Controls.AddRange(new Control[] { lblPrompt, txtValue, btnOK, btnCancel });
                if (textChanged != null)
                    txtValue.TextChanged += textChanged;
                txtValue.Text = defaultValue;
                if (textChanged != null)
                    textChanged(txtValue, EventArgs.Empty);
                DialogResult result = form.ShowDialog(ownerForm);
                value = result == DialogResult.OK ? txtValue.Text : defaultValue;
                return result;
            }
        }
    }
}
