/*
 * Hosts a CtlNote bound to the given NoteModel above OK and Cancel buttons. The OK button has no
 * DialogResult of its own, so the dialog returns OK only after the control validates and copies
 * its fields. An invalid note keeps the dialog open. Cancel closes the dialog through
 * CancelButton, which also answers Escape.
 */
using System.Linq;
using System.Windows.Forms;

namespace AlraLio
{
    /// <summary>
    /// Création ou modification d'une note : CtlNote dans l'état du modèle ; le bouton des
    /// destinataires ouvre FormDestinataire en édition. OK valide la note et remplit le modèle.
    /// </summary>
    internal class FormNoteEdit : Form
    {
        private readonly NoteModel noteModel;
        private readonly CtlNote ctlNote;

        internal FormNoteEdit(NoteModel noteModel, bool hasMachineDoc)
        {
            this.noteModel = noteModel;
            ctlNote = new CtlNote(noteModel.Etat) { Dock = DockStyle.Fill, IsIcamDoc = hasMachineDoc };
            ctlNote.SetDataSource(noteModel);
            ctlNote.ShowingDestinataire += CtlNote_ShowingDestinataire;

            FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 36, FlowDirection = FlowDirection.RightToLeft };
            Button btnCancel = new Button { Text = Globals.Lang.GetMsg("Cancel"), DialogResult = DialogResult.Cancel };
            Button btnOk = new Button { Text = "OK" };
            btnOk.Click += BtnOk_Click;
            buttons.Controls.Add(btnCancel);
            buttons.Controls.Add(btnOk);
            Controls.Add(ctlNote);
            Controls.Add(buttons);
            CancelButton = btnCancel;
            Text = noteModel.Titre;
            ClientSize = new System.Drawing.Size(660, 600);
            StartPosition = FormStartPosition.CenterParent;
        }

        private void CtlNote_ShowingDestinataire(object sender, NoteEventArgs eventArgs)
        {
            using (FormDestinataire formDest = new FormDestinataire())
            {
                formDest.EtatEdition = eventArgs.EtatEdition;
                // The recipient list is built from the event's note. On OK, only the entries still
                // selected are handed back to the note. Cancel makes no UpdateDestinataires call.
                formDest.DataSource = new Destinataires(eventArgs.Note, false).GetList();
                if (formDest.ShowDialog(this) == DialogResult.OK)
                {
                    eventArgs.Note.UpdateDestinataires(formDest.DataSource.Where(d => d.Selected).ToList());
                }
            }
        }

        private void BtnOk_Click(object sender, System.EventArgs e)
        {
            if (ctlNote.IsValid())
            {
                // Setting DialogResult closes the modal dialog, so the copy has to happen before
                // it.
                ctlNote.CopyTo();
                DialogResult = DialogResult.OK;
            }
        }
    }
}
