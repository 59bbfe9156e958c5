/*
 * Lists, for each machine of the shared pot whose name matches, the program file named after the
 * machine and the reference, and lets the user pick which of them to delete. Machines are skipped
 * when the server has no pot of that name, the pot has no such file, or the file is not on disk.
 * Each row keeps its IsoFileToReset in Tag, and the click handler reads it back. Delete is called
 * only for checked rows that are neither locked nor duplicate.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using brideRia;

namespace DncnetPlugin
{
    /// <summary>
    /// Remise à zéro d'une référence d'un pot commun : liste dans chaque machine du pot commun le
    /// programme &lt;machine&gt;-&lt;référence&gt; ; ceux cochés sont supprimés (vers la corbeille) pour être
    /// réalimentés depuis la référence. Les programmes verrouillés ou en double ne sont pas proposés.
    /// </summary>
    public class FormResetReference : Form
    {
        private readonly Serveur serveur;
        private readonly MainInterface owner;
        private readonly ListView lvFiles = new ListView();

        public FormResetReference(Serveur serveur, DncPot potCommun, string reference, MainInterface owner)
        {
            this.serveur = serveur;
            this.owner = owner;
            Text = string.Format("{0} : {1}", potCommun.Name, reference);
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(520, 340);
            lvFiles.SetBounds(10, 10, 500, 285);
            lvFiles.View = View.Details;
            lvFiles.CheckBoxes = true;
            lvFiles.FullRowSelect = true;
            lvFiles.Columns.Add(Globals.Lang.GetMsg("Filename"), 250);
            lvFiles.Columns.Add(string.Empty, 240);
            Button btnReset = new Button { Text = Globals.Lang.GetMsg("btnOk") };
            Button btnCancel = new Button { Text = Globals.Lang.GetMsg("btnCancel"), DialogResult = DialogResult.Cancel };
            btnReset.SetBounds(350, 305, 75, 25);
            btnCancel.SetBounds(435, 305, 75, 25);
            btnReset.Click += btnReset_Click;
            CancelButton = btnCancel;
            Controls.AddRange(new Control[] { lvFiles, btnReset, btnCancel });

            // Les pots communs sont indexés par id du serveur + nom.
            DncPotCommun dncPotCommun = serveur.PotsCommuns.Values.FirstOrDefault(p => p.Name == potCommun.Name);
            // When no shared pot has this name, the form opens with an empty list.
            if (dncPotCommun == null)
                return;
            foreach (MainMachine machine in dncPotCommun.Machines.Values)
            {
                DncPot pot = serveur.GetDncPotByName(machine.Name);
                if (pot == null)
                    continue;
                // For machine "M1", reference "R42" and ExtDnc ".nc", the id looked up is
                // "M1-R42.nc".
                PotFile potFile = pot.GetIsoFileById(machine.Name + "-" + reference + serveur.ExtDnc);
                if (potFile == null || !File.Exists(potFile.FilePath))
                    continue;
                var toReset = new IsoFileToReset(potFile);
                if (toReset.Locked)
                    toReset.Message = Globals.Lang.GetMsg("msg_59", potFile.FileName);
                else if (toReset.Double)
                    toReset.Message = Globals.Lang.GetMsg("msg_58", potFile.FileName);
                // Only rows with an empty message start checked, so locked and duplicate files are
                // offered unchecked.
                var item = new ListViewItem(new[] { toReset.IdIso, toReset.Message }) { Tag = toReset, Checked = toReset.Message.Length == 0 };
                lvFiles.Items.Add(item);
            }
        }

        private void btnReset_Click(object sender, EventArgs e)
        {
            foreach (ListViewItem item in lvFiles.CheckedItems)
            {
                var toReset = (IsoFileToReset)item.Tag;
                // A locked or duplicate row that the user checks anyway is skipped here and keeps
                // its warning.
                if (toReset.Locked || toReset.Double)
                    continue;
                string errMsg;
                // HasError is stored on the entry because the final check reads it back from each
                // row's Tag.
                toReset.HasError = !toReset.Delete(out errMsg);
                toReset.Message = toReset.HasError ? errMsg : Globals.Lang.GetMsg("mnuIsoResetRef");
                item.SubItems[1].Text = toReset.Message;
                // Only successful deletions are logged.
                if (!toReset.HasError)
                    owner.MsgLog(Globals.GetCurrentUsername(), toReset.IdIso, 0, toReset.IdIso, Globals.Lang.GetMsg("mnuIsoResetRef"));
            }
            // With no checked rows this is also true, so the dialog closes with OK; any failure
            // keeps it open with the error shown in its row.
            if (lvFiles.CheckedItems.Cast<ListViewItem>().All(i => !((IsoFileToReset)i.Tag).HasError))
                DialogResult = DialogResult.OK;
        }
    }
}
