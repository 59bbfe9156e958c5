/*
 * Asks for the name of a new type and creates it through DBAcces. Creation runs only when the
 * parent's verifLogin, given the form's caption, returns 3 and no type with that name exists. Each
 * failure offers Retry or Cancel.
 */
using System;
using System.Windows.Forms;

namespace AlraLio {
    internal partial class FormNewType : Form {
        /// <summary>
        /// The parent window, used here only for verifLogin.
        /// </summary>
        private readonly MainInterface parent;

        internal FormNewType(MainInterface parent) {
            InitializeComponent();
            Globals.SetContainerLanguage(this);
            this.parent = parent;
        }

        private void BtnCreer_Click(object sender, EventArgs e) {
            DialogResult result;
            // Any result other than 3 leads to the Retry/Cancel prompt at the end.
            if(parent.verifLogin(Text) == 3) {
                if(!DBAcces.TypeExists(tbNomType.Text)) {
                    // The confirmation appears only if NewType returns true, but the form closes
                    // with OK either way.
                    if(DBAcces.NewType(tbNomType.Text)) {
                        MessageBox.Show(Globals.Lang.GetMsg("msg_37", "\n\r") + tbNomType.Text, Globals.Lang.GetMsg("msg_38"));
                    }
                    DialogResult = DialogResult.OK;
                    Close();
                } else {
                    result = MessageBox.Show(Globals.Lang.GetMsg("msg_35"), Globals.Lang.GetMsg("msg_36"), MessageBoxButtons.RetryCancel, MessageBoxIcon.Warning);
                    if(result == DialogResult.Cancel) {
                        DialogResult = DialogResult.Cancel;
                        Close();
                    } else if(result == DialogResult.Retry) {
                        // Retry clears the name and leaves the form open for a new entry.
                        tbNomType.Text = "";
                    }
                }
            } else {
                result = MessageBox.Show(Globals.Lang.GetMsg("msg_7"), Globals.Lang.GetMsg("msg_6"), MessageBoxButtons.RetryCancel, MessageBoxIcon.Warning);
                // Retry keeps the form open with the typed name still in place; only Cancel closes
                // it.
                if(result != DialogResult.Cancel) {
                    return;
                }
                DialogResult = DialogResult.Cancel;
                Close();
            }
        }

        /// <summary>
        /// btnCancel is also the form's CancelButton, so pressing Escape runs this path too.
        /// </summary>
        private void BtnCancel_Click(object sender, EventArgs e) {
            DialogResult = DialogResult.Cancel;
            Close();
        }
    }
}
