using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using brideRia;
using Xunit;

namespace AlraLio.Tests
{
    [Collection("plant")]
    public class JobsTests
    {
        readonly PlantFixture plant;
        public JobsTests(PlantFixture plant) { this.plant = plant; }

        static object Field(object o, string name) { return o.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(o); }

        string[] Titles() { return plant.Find<DataGridView>("dgNotes").Rows.Cast<DataGridViewRow>().Select(r => ((T_Note)r.DataBoundItem).Titre).ToArray(); }

        static T In<T>(Control c, string name) where T : Control { return (T)c.Controls.Find(name, true)[0]; }

        /// <summary>Types into the fields of a note dialog (name, value; a combo takes its key) and writes them to the note.</summary>
        static Control Fill(Form edit, params object[] nameValues)
        {
            var ctlNote = (Control)Field(edit, "ctlNote");
            for (int i = 0; i < nameValues.Length; i += 2)
            {
                Control c = In<Control>(ctlNote, (string)nameValues[i]);
                if (c is ComboBox) ((ComboBox)c).SelectedValue = nameValues[i + 1];
                else if (c is DateTimePicker) ((DateTimePicker)c).Value = (DateTime)nameValues[i + 1];
                else c.Text = (string)nameValues[i + 1];
                foreach (Binding b in c.DataBindings) b.WriteValue();
            }
            return ctlNote;
        }

        static void Ok(Form edit) { edit.Controls.OfType<FlowLayoutPanel>().First().Controls.OfType<Button>().First(b => b.Text == "OK").PerformClick(); }

        /// <summary>
        /// ICAMUSERS=FALSE (the shipped mode): the host raises no login; loaded, the plugin gives its user
        /// level 2: "Ajout note" and the filter are offered and the panels enabled.
        /// </summary>
        [Fact]
        public void ShippedModeUserMayAddNotes()
        {
            var ui = plant.Plugin.Instance.MainUserControl;
            Assert.True(((ToolStripMenuItem)Field(ui, "miAjoutNote")).Available);
            Assert.True(((ToolStripMenuItem)Field(ui, "miFiltre")).Available);
            Assert.True(((Control)Field(ui, "panListe")).Enabled);
        }

        /// <summary>
        /// The sample ini lists no licence code, so the host offers no EvdeRex tab; loaded behind the check,
        /// selecting machine M01 lists its notes (the 2020 note of M02 is not among them).
        /// </summary>
        [Fact]
        public void SelectingAMachineListsItsNotes()
        {
            Assert.DoesNotContain(plant.Pm.GetAvailablePluginsInfos(), p => p.Contains("Evderex"));
            plant.Select(plant.Machine("M01"));
            Assert.Contains("Broche M01", Titles());
            Assert.DoesNotContain("Ancienne note M02", Titles());
        }

        /// <summary>
        /// Ajout note > Standard on M01, alarm "on open", recipients alice and bob picked in FormDestinataire:
        /// the note is listed for M01, stored with its two recipients, and raises an alarm for bob.
        /// </summary>
        [Fact]
        public void AddedNoteWithTwoRecipientsRaisesAnAlarm()
        {
            plant.Select(plant.Machine("M01"));
            var ui = plant.Plugin.Instance.MainUserControl;
            PlantFixture.OnDialog(edit =>
            {
                var ctlNote = Fill(edit, "tbTitre", "Vidange M01", "comboAlarme", 2);
                PlantFixture.OnDialog(dest =>
                {
                    foreach (var d in ((FormDestinataire)dest).DataSource.Where(d => d.Name == "alice" || d.Name == "bob")) d.Selected = true;
                    ((Button)dest.Controls.Find("btnOk", true)[0]).PerformClick();
                });
                PlantFixture.Call(ctlNote, "btnDestinataire_Click", ctlNote, EventArgs.Empty);
                Ok(edit);
            });
            ((ToolStripMenuItem)Field(ui, "miAjoutNoteStandard")).PerformClick();

            Assert.Contains("Vidange M01", Titles());
            Assert.Equal(2, Convert.ToInt32(plant.Scalar("SELECT COUNT(*) FROM Note_Destinataire nd JOIN T_Note n ON n.ID = nd.IDNote WHERE n.Titre = 'Vidange M01'")));
            var bob = DBAcces.GetUser("bob");
            Assert.Contains(DBAcces.GetListeNotesEnAlarme(plant.Machine("M01"), bob), n => n.Titre == "Vidange M01");
            // Double-click the note, recipients button: the two recipients, each once.
            int selected = 0;
            PlantFixture.OnDialog(edit =>
            {
                PlantFixture.OnDialog(dest => { selected = ((FormDestinataire)dest).DataSource.Count(d => d.Selected); dest.Close(); });
                PlantFixture.Call(Field(edit, "ctlNote"), "btnDestinataire_Click", edit, EventArgs.Empty);
                edit.Close();
            });
            PlantFixture.Call(ui, "DgNotes_CellDoubleClick", plant.Find<DataGridView>("dgNotes"), new DataGridViewCellEventArgs(0, Array.IndexOf(Titles(), "Vidange M01")));
            Assert.Equal(2, selected);
        }

        /// <summary>
        /// A unique alarm due yesterday, sent by mail to an address: the sender hands it to the plant server
        /// (its outbox) on its next check and marks the note sent.
        /// </summary>
        [Fact]
        public void DueUniqueAlarmIsMailedThroughThePlantServer()
        {
            plant.Select(plant.Machine("M01"));
            bool offered = false;
            PlantFixture.OnDialog(edit =>
            {
                var ctlNote = Fill(edit, "tbTitre", "Fuite M01", "comboAlarme", 1, "dateAlarme", DateTime.Now.AddDays(-1));
                offered = In<ComboBox>(ctlNote, "comboEnvoi").Visible;
                Fill(edit, "comboEnvoi", 2, "tbDestination", "chef@usine.example");
                Ok(edit);
            });
            ((ToolStripMenuItem)Field(plant.Plugin.Instance.MainUserControl, "miAjoutNoteStandard")).PerformClick();
            PlantFixture.Call(Field(plant.Plugin.Instance.MainUserControl, "envoiSMS_Mail"), "TempoVerifAlarme_Tick", null, EventArgs.Empty);

            Assert.True(offered);
            string mail = System.IO.Directory.GetFiles(System.IO.Path.Combine(plant.Config, "outbox"), "*_SMTPSEND.txt").Select(System.IO.File.ReadAllText).Single(t => t.Contains("Fuite M01"));
            Assert.StartsWith("chef@usine.example", mail);
            Assert.True((bool)plant.Scalar("SELECT IsSend FROM T_Note WHERE Titre = 'Fuite M01'"));
        }

        /// <summary>
        /// A selected note shows its text, its type (beside the text as the panel widens) and the translated labels.
        /// </summary>
        [Fact]
        public void SelectedNoteShowsItsTextAndType()
        {
            plant.Select(plant.Machine("M01"));
            plant.Find<DataGridView>("dgNotes").Rows[Array.IndexOf(Titles(), "Graissage M01")].Selected = true;
            var ctlNote = plant.Find<Control>("ctlNote");
            var text = In<RichTextBox>(ctlNote, "rtfNote");
            var type = (TextBox)Field(Field(ctlNote, "ccbType"), "textBox");
            Assert.Equal("Graisser les glissi\u00e8res.", text.Text.TrimEnd());
            Assert.Equal("Standard", type.Text);
            Assert.True(type.Left >= text.Right, "the type is beside the text, not under it");
            Assert.Equal("Titre", In<Label>(ctlNote, "lbTitre").Text);
        }

        /// <summary>
        /// A note shown, the host's window closed (Fichier > Quitter): Mono validates every control first, and the
        /// read-only type, alarm and level boxes do not refuse the close.
        /// </summary>
        [Fact]
        public void WindowClosesWithANoteShown()
        {
            plant.Select(plant.Machine("M01"));
            plant.Find<DataGridView>("dgNotes").Rows[Array.IndexOf(Titles(), "Graissage M01")].Selected = true;
            bool refused = true;
            FormClosingEventHandler keep = (s, e) => { refused = e.Cancel; e.Cancel = true; }; // the window stays for the other tests
            plant.Host.FormClosing += keep;
            plant.Host.Close();
            plant.Host.FormClosing -= keep;
            Assert.False(refused);
        }

        /// <summary>
        /// Filtre > Afficher, "Elevé" unticked: the level-3 note "Graissage M01" leaves the list at once.
        /// </summary>
        [Fact]
        public void UntickingALevelFiltersAtOnce()
        {
            plant.Select(plant.Machine("M01"));
            var ui = plant.Plugin.Instance.MainUserControl;
            ((ToolStripMenuItem)Field(ui, "miAfFiltre")).PerformClick();
            var form = (Form)Field(ui, "frmFiltre");
            try
            {
                In<CheckBox>(form, "cbEleve").Checked = false;
                Assert.DoesNotContain("Graissage M01", Titles());
            }
            finally { In<CheckBox>(form, "cbEleve").Checked = true; form.Close(); }
        }

        /// <summary>
        /// Ajout note > the custom type CONTROLE: the template panel offers its five fields and the note
        /// stores what was typed in them.
        /// </summary>
        [Fact]
        public void CustomNoteStoresItsTemplateFields()
        {
            plant.Select(plant.Machine("M01"));
            var ui = plant.Plugin.Instance.MainUserControl;
            int fields = 0;
            PlantFixture.OnDialog(edit =>
            {
                var boxes = In<CtlNoteTemplate>((Control)Field(edit, "ctlNote"), "ctlNoteTemplate").Controls[0].Controls.OfType<TextBox>().ToList();
                fields = boxes.Count;
                boxes[2].Text = "A123";
                Fill(edit, "tbTitre", "Controle M01");
                Ok(edit);
            });
            ((ToolStripMenuItem)Field(ui, "miAjoutNote")).DropDownItems.Cast<ToolStripItem>().First(i => i.Text == "CONTROLE").PerformClick();
            Assert.Equal(5, fields);
            Assert.Contains("A123", (string)plant.Scalar("SELECT Note FROM T_Note WHERE Titre = 'Controle M01'"));
        }

        /// <summary>
        /// Purge > global is for rights level 3 only (the signed-in user here has level 2); run for a level-3
        /// user with the default cutoff (two years back), the 2020 standard note goes, the 2026 ones stay.
        /// </summary>
        [Fact]
        public void GlobalPurgeRemovesNotesOlderThanTheCutoff()
        {
            PlantFixture.OnDialog(purge =>
            {
                PlantFixture.OnDialog(result => result.Close());
                PlantFixture.Call(purge, "BtnPurge_Click", purge, EventArgs.Empty);
            });
            var ui = plant.Plugin.Instance.MainUserControl;
            Assert.False(((ToolStripMenuItem)Field(ui, "miPurgeGlobale")).Enabled);
            PlantFixture.Call(ui, "MiPurgeGlobale_Click", ui, EventArgs.Empty);
            Assert.Equal(0, Convert.ToInt32(plant.Scalar("SELECT COUNT(*) FROM T_Note WHERE Titre = 'Ancienne note M02'")));
            Assert.Equal(1, Convert.ToInt32(plant.Scalar("SELECT COUNT(*) FROM T_Note WHERE Titre = 'Graissage M01'")));
        }

        /// <summary>
        /// The standard-note filter toggle hides M01's standard notes (the logbook stays) and is saved in the user ini.
        /// </summary>
        [Fact]
        public void StandardFilterHidesStandardNotes()
        {
            plant.Select(plant.Machine("M01"));
            var toggle = (ToolStripMenuItem)Field(plant.Plugin.Instance.MainUserControl, "miFiltreStandardNote");
            toggle.PerformClick();
            try
            {
                Assert.DoesNotContain("Graissage M01", Titles());
                Assert.Contains("Journal M01", Titles());
                Assert.Contains("FILTRES=1,1,0,1,1,1,0,1,0,1,1,1", System.IO.File.ReadAllText(System.IO.Path.Combine(plant.Root, "user", "EvderexPlugin.ini")));
            }
            finally { toggle.PerformClick(); }
        }

        /// <summary>
        /// The trash cell of a note, confirmed: the note and the document linked only to it are deleted.
        /// </summary>
        [Fact]
        public void DeletingANoteRemovesItsDocuments()
        {
            plant.Select(plant.Machine("M01"));
            var grid = plant.Find<DataGridView>("dgNotes");
            int row = Array.IndexOf(Titles(), "Broche M01");
            grid.Rows[row].Selected = true;
            PlantFixture.OnDialog(box => box.DialogResult = DialogResult.OK);
            PlantFixture.Call(plant.Plugin.Instance.MainUserControl, "DgNotes_CellDoubleClick", grid, new DataGridViewCellEventArgs(grid.Columns["dgNotesColDel"].Index, row));
            Assert.Equal(0, Convert.ToInt32(plant.Scalar("SELECT COUNT(*) FROM T_Note WHERE Titre = 'Broche M01'")));
            Assert.Equal(0, Convert.ToInt32(plant.Scalar("SELECT COUNT(*) FROM Document WHERE DocumentName = 'Broche'")));
            Assert.DoesNotContain("Broche M01", Titles());
        }

        /// <summary>
        /// The due unique alarm of "Graissage M01" for bob: acknowledged as bob, its Quittance is set and it leaves
        /// bob's alarm list.
        /// </summary>
        [Fact]
        public void AcknowledgingAnAlarmSetsQuittance()
        {
            var bob = DBAcces.GetUser("bob");
            var note = DBAcces.GetListeNotesEnAlarme(plant.Machine("M01"), bob).Single(n => n.Titre == "Graissage M01");
            var userManager = typeof(PluginsManager).Assembly.GetType("brideRia.UserManager");
            var loggedUser = userManager.GetProperty("LoggedUser", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic);
            loggedUser.SetValue(null, Activator.CreateInstance(typeof(PluginsManager).Assembly.GetType("brideRia.InternalUser"), bob.ID, "bob", "", true, Guid.Empty));
            try { DBAcces.QuittanceNotes(new System.Collections.Generic.List<int> { note.ID }); }
            finally { loggedUser.SetValue(null, null); }
            Assert.NotNull(plant.Scalar("SELECT Quittance FROM Note_Destinataire WHERE IDNote = " + note.ID + " AND IDDestinataire = " + bob.ID) as DateTime?);
            Assert.DoesNotContain(DBAcces.GetListeNotesEnAlarme(plant.Machine("M01"), bob), n => n.Titre == "Graissage M01");
        }

        /// <summary>
        /// Paramètres > note types > add: a custom type with one label is stored, its template file is written,
        /// and "Ajout note" offers it.
        /// </summary>
        [Fact]
        public void AddedCustomNoteTypeIsOfferedWithItsTemplate()
        {
            var ui = plant.Plugin.Instance.MainUserControl;
            PlantFixture.OnDialog(list =>
            {
                PlantFixture.OnDialog(detail =>
                {
                    ((T_Type)detail.GetType().GetProperty("ActNoteType").GetValue(detail)).KeyCode = "VIDANGE";
                    ((CheckBox)detail.Controls.Find("chbLine1", true)[0]).Checked = true;
                    detail.Controls.Find("tbLabel1", true)[0].Text = "Huile";
                    detail.Controls.Find("tbLabelNote", true)[0].Text = "Remarque";
                    ((Button)detail.Controls.Find("BtnOk", true)[0]).PerformClick();
                });
                PlantFixture.Call(list.Controls.OfType<CtlNoteTypeList>().First(), "bindingNavigatorAddNewItem_Click", list, EventArgs.Empty);
                list.Close();
            });
            PlantFixture.Call(ui, "MiTypeNote_Click", ui, EventArgs.Empty);
            Assert.Equal("Custom", plant.Scalar("SELECT Code FROM T_Type WHERE KeyCode = 'VIDANGE'"));
            Assert.StartsWith("Huile", System.IO.File.ReadAllText(System.IO.Path.Combine(plant.Root, "documents", "Template", "EvdeRexNoteVIDANGE.txt")));
            Assert.Contains(((ToolStripMenuItem)Field(ui, "miAjoutNote")).DropDownItems.Cast<ToolStripItem>(), i => i.Text == "VIDANGE");
        }

        /// <summary>
        /// Double-click on the logbook of M01, twice in the same team (calendar: team 1 of "Fraisage"): one entry,
        /// holding the text of the second edit.
        /// </summary>
        [Fact]
        public void LogbookKeepsOneEntryPerTeam()
        {
            plant.Select(plant.Machine("M01"));
            var grid = plant.Find<DataGridView>("dgNotes");
            foreach (string text in new[] { "Huile OK", "Huile OK\nFiltre changé" })
            {
                PlantFixture.OnDialog(input =>
                {
                    input.Controls.OfType<TextBox>().First().Text = text;
                    input.Controls.OfType<FlowLayoutPanel>().First().Controls.OfType<Button>().First(b => b.Text == "OK").PerformClick();
                });
                PlantFixture.Call(plant.Plugin.Instance.MainUserControl, "DgNotes_CellDoubleClick", grid, new DataGridViewCellEventArgs(0, Array.IndexOf(Titles(), "Journal M01")));
            }
            var logbook = new Logbook();
            logbook.XmlRead((string)plant.Scalar("SELECT Note FROM T_Note WHERE Titre = 'Journal M01'"));
            var entry = Assert.Single(logbook.Entries);
            Assert.Equal(new[] { "Huile OK", "Filtre changé" }, entry.GetLines());
            Assert.Equal(1, entry.TeamData.TeamNr);
        }

        /// <summary>
        /// A row of "Graissage M01", then a double-click on each of its documents: the text preview shows the copied
        /// file, the HTML one opens in the preview window (DOCUMENTSPATH is relative, as in the sample configuration).
        /// </summary>
        [Fact]
        public void DocumentOfANoteIsPreviewed()
        {
            plant.Select(plant.Machine("M01"));
            plant.Find<DataGridView>("dgNotes").Rows[Array.IndexOf(Titles(), "Graissage M01")].Selected = true;
            var list = plant.Plugin.Instance.MainUserControl.Controls.Find("ctlDocumentList", true)[0];
            var olv = list.Controls.OfType<BrightIdeasSoftware.ObjectListView>().First();
            var shown = new List<string>();
            foreach (string name in new[] { "Graissage", "Plan de graissage" })
            {
                olv.SelectedObject = olv.Objects.Cast<CtlDocumentList.ModelDocument>().Single(d => d.Name == name);
                PlantFixture.OnDialog(preview => { var c = preview.Controls.Find("pnlPreview", true)[0].Controls[0]; shown.Add(c is WebBrowser ? c.GetType().Name : c.Text); preview.Close(); });
                PlantFixture.Call(olv, "OnDoubleClick", EventArgs.Empty);
            }
            Assert.StartsWith("Graisser les glissieres", shown[0]);
            Assert.Equal("HtmlPreview", shown[1]);
        }

        /// <summary>
        /// Restricted edition with mask 2 (standard notes only, as the add-note menu reads it): the note type
        /// list keeps Standard and hides Logbook and the custom types.
        /// </summary>
        [Fact]
        public void RestrictedVersionMaskSelectsTheNoteTypes()
        {
            object parameters = Globals.PluginParams;
            var restricted = parameters.GetType().GetField("fIsRestrictedVersion", BindingFlags.Instance | BindingFlags.NonPublic);
            var mask = parameters.GetType().GetField("fRestrictedVersionMask", BindingFlags.Instance | BindingFlags.NonPublic);
            restricted.SetValue(parameters, true);
            mask.SetValue(parameters, 2);
            try
            {
                var ctl = new CtlNoteTypeList();
                ctl.LoadData();
                var codes = ((BrightIdeasSoftware.ObjectListView)Field(ctl, "OlvNoteType")).Objects.Cast<CtlNoteTypeList.NoteTypeModel>().Select(t => t.Code).ToList();
                Assert.Contains("Standard", codes);
                Assert.DoesNotContain("Logbook", codes);
                Assert.DoesNotContain("Custom", codes);
            }
            finally
            {
                restricted.SetValue(parameters, false);
                mask.SetValue(parameters, 6);
            }
        }

        /// <summary>
        /// Paramètres > document types: a new type "Plan" (*.pdf) is stored; deleting "Texte", which documents
        /// use, is refused.
        /// </summary>
        [Fact]
        public void DocumentTypesAreAddedAndUsedOnesKept()
        {
            var ui = plant.Plugin.Instance.MainUserControl;
            PlantFixture.OnDialog(list =>
            {
                var ctl = (Control)Field(list, "ctlDocumentTypeList1");
                PlantFixture.OnDialog(detail =>
                {
                    detail.Controls.Find("TxtDocumentTypeName", true)[0].Text = "Plan";
                    detail.Controls.Find("TxtFilter", true)[0].Text = "*.pdf";
                    ((Button)detail.Controls.Find("BtnOk", true)[0]).PerformClick();
                });
                PlantFixture.Call(ctl, "bindingNavigatorAddNewItem_Click", ctl, EventArgs.Empty);
                var olv = (BrightIdeasSoftware.ObjectListView)Field(ctl, "OlvDocumentType");
                olv.SelectedObject = olv.Objects.Cast<CtlDocumentTypeList.ModelDocumentType>().First(t => t.Name == "Texte");
                PlantFixture.OnDialog(box => box.Close());
                PlantFixture.Call(ctl, "bindingNavigatorDeleteItem_Click", ctl, EventArgs.Empty);
                list.Close();
            });
            PlantFixture.Call(ui, "MiTypeDocument_Click", ui, EventArgs.Empty);
            Assert.Equal("*.pdf", plant.Scalar("SELECT Filter FROM DocumentType WHERE DocumentTypeName = 'Plan'"));
            Assert.Equal(1, Convert.ToInt32(plant.Scalar("SELECT COUNT(*) FROM DocumentType WHERE DocumentTypeName = 'Texte'")));
        }

        /// <summary>
        /// The notes of a plant object: machine M01 lists its own notes, the server (no notes of its own) none.
        /// </summary>
        [Fact]
        public void NotesOfAPlantObjectAreListed()
        {
            Assert.Contains(DBAcces.GetListeNotesObj(plant.Machine("M01")), n => n.Titre == "Graissage M01");
            Assert.DoesNotContain(DBAcces.GetListeNotesObj(plant.Machine("M01")), n => n.Titre == "Ancienne note M02");
            Assert.Empty(DBAcces.GetListeNotesObj(plant.Server));
        }

        /// <summary>
        /// The notes without recipients (those a purge with "sans destinataire" removes): "Journal M01" is one,
        /// "Graissage M01" (for bob) is not.
        /// </summary>
        [Fact]
        public void NotesWithoutRecipientsAreFound()
        {
            var titles = DBAcces.GetListeNotesSansDestinataire().Select(n => n.Titre).ToList();
            Assert.Contains("Journal M01", titles);
            Assert.DoesNotContain("Graissage M01", titles);
        }

        /// <summary>
        /// Purge > global with "sans destinataire" (the other notes given a recipient for the while): a 2019 note
        /// with no recipient, both old and without recipient, and a 2026 one with none go, and no error is shown.
        /// </summary>
        [Fact]
        public void PurgeWithoutRecipientsRemovesEachNoteOnce()
        {
            foreach (string date in new[] { "2019-01-01", "2026-01-08" })
                plant.Scalar("INSERT INTO T_Note (Titre, Note, DateCreation, TypeAlarme, NivImportance, TypeEnvoi, IsSend, IsAll, IDType, IDCreateur, IDMachine) VALUES (@p0, N'', @p1, 0, 1, 0, 0, 1, 5, 2, 2)", "Purge " + date, date);
            plant.Scalar("INSERT INTO Note_Destinataire (IDNote, IDDestinataire, Team, Comment) SELECT ID, 1, N'', N'Purge' FROM T_Note WHERE Titre NOT LIKE 'Purge %' AND ID NOT IN (SELECT IDNote FROM Note_Destinataire)");
            var boxes = new List<string>();
            Action<Form> close = null;
            close = box =>
            {
                boxes.Add(box.Text);
                if (box.Text == "Error") PlantFixture.OnDialog(close);
                else plant.Scalar("DELETE FROM Note_Destinataire WHERE Comment = N'Purge'");
                box.Close();
            };
            PlantFixture.OnDialog(purge =>
            {
                ((CheckBox)purge.Controls.Find("cbSansDest", true)[0]).Checked = true;
                PlantFixture.OnDialog(close);
                PlantFixture.Call(purge, "BtnPurge_Click", purge, EventArgs.Empty);
            });
            PlantFixture.Call(plant.Plugin.Instance.MainUserControl, "MiPurgeGlobale_Click", plant.Plugin.Instance.MainUserControl, EventArgs.Empty);
            Assert.DoesNotContain("Error", boxes);
            Assert.Equal(0, Convert.ToInt32(plant.Scalar("SELECT COUNT(*) FROM T_Note WHERE Titre LIKE 'Purge %'")));
        }
    }
}
