/*
 * Lets the user pick a server, then a shared pot or machine on it, then one of its files, and
 * compares that file with the file in ActPotFile. Loading the form fills the server list and
 * selects ActServer, which raises the server handler; that handler rebuilds the pot/machine list
 * and selects an entry, which raises the pot handler; the pot handler lists file identifications
 * and may start the comparison itself. ActPotFile and ActServer must therefore be set before the
 * form loads. The Compare button repeats the comparison with whatever identification is typed or
 * selected.
 */
namespace DncnetPlugin
{
    using brideRia;
    using brideRia.Enumerations;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Data;
    using System.Drawing;
    using System.Linq;
    using System.Windows.Forms;

    public class FormCompareFile : Form
    {
        private Button btnCancel;
        private Button btnCompare;
        private IContainer components = null;
        private ComboBox cboIdentification;
        private ComboBox cboPotMachine;
        private ComboBox cboServer;
        private Label lblIdentification;
        private Label lblPotMachine;
        private Label lblServer;
        /// <summary>
        /// Keyed by the label shown in cboPotMachine. A repeated label gets a numbered suffix, so
        /// every entry keeps its own key.
        /// </summary>
        private Dictionary<string, object> objectList = new Dictionary<string, object>();
        /// <summary>
        /// Resolved from the chosen pot or machine on each change of cboPotMachine; stays null when
        /// the name lookup finds nothing, and the Compare button then does nothing.
        /// </summary>
        private DncPot selectedPot;

        public FormCompareFile()
        {
            this.InitializeComponent();
        }

        private void btnCompare_Click(object sender, EventArgs e)
        {
            if (this.selectedPot == null)
            {
                return;
            }
            // Compares ActPotFile with the file named by the identification text in the chosen
            // pot's folder, passing the captions stored under the source and target message keys.
            Globals.CompareIsoFiles(this.ActPotFile, this.selectedPot.DncPath, this.cboIdentification.Text, Globals.Lang.GetMsg("FormCompareFileSource"), Globals.Lang.GetMsg("FormCompareFileTarget"), " -wl ", " -wr ");
        }

        private void cboPotMachine_SelectedIndexChanged(object sender, EventArgs e)
        {
            bool found = false;
            // The label text is the key into objectList, since cboPotMachine holds only the labels
            // built by the server handler.
            string key = (string)this.cboPotMachine.Items[this.cboPotMachine.SelectedIndex];
            object entry = this.objectList[key];
            this.cboIdentification.Text = string.Empty;
            this.cboIdentification.Items.Clear();
            MainServeur sourceServeur = null;
            DncPot dncPotByName = null;
            if (entry is MainMachine)
            {
                sourceServeur = (entry as MainMachine).Serveur;
                // A Serveur wrapper is built around the entry's MainServeur so the pot can be
                // looked up by the entry's name; shared pots and machines take the same path.
                Serveur serveur = new Serveur(sourceServeur);
                dncPotByName = serveur.GetDncPotByName((entry as MainMachine).Name);
            }
            else if (entry is DncPotCommun)
            {
                sourceServeur = (entry as DncPotCommun).Serveur;
                Serveur serveur = new Serveur(sourceServeur);
                dncPotByName = serveur.GetDncPotByName((entry as DncPotCommun).Name);
            }
            this.selectedPot = dncPotByName;
            if (dncPotByName != null)
            {
                // Called before IsoFilesTable is read; the table is still checked for null
                // afterwards.
                dncPotByName.SetListIsoFilesForSearch(true, true);
                if (dncPotByName.IsoFilesTable != null)
                {
                    // The filter combines the pot with the server's three extension settings and
                    // keeps only the matching rows; each kept row adds its cId value.
                    string filterString = Globals.GetDefaultFilterString(dncPotByName, sourceServeur.ExtDnc, sourceServeur.ExtEdt, sourceServeur.ExtNot);
                    foreach (DataRow row in dncPotByName.IsoFilesTable.Select(filterString))
                    {
                        this.cboIdentification.Items.Add(row["cId"].ToString());
                    }
                }
            }
            if (this.cboIdentification.Items.Count > 0)
            {
                this.cboIdentification.SelectedIndex = this.GetFileIndex(out found);
            }
            else
            {
                this.cboIdentification.SelectedIndex = -1;
            }
            // Compares at once only when GetFileIndex found ActPotFile's own name and the target
            // path differs from the current file. For example, DncPath "D:\P\M12" and text "A.iso"
            // give "D:\P\M12\A.iso"; if ActPotFile.FilePath is exactly that, the file would be
            // compared with itself, so nothing runs.
            if (found && !this.ActPotFile.FilePath.Equals(string.Format("{0}\\{1}", this.selectedPot.DncPath, this.cboIdentification.Text)))
            {
                Globals.CompareIsoFiles(this.ActPotFile, this.selectedPot.DncPath, this.cboIdentification.Text, Globals.Lang.GetMsg("FormCompareFileSource"), Globals.Lang.GetMsg("FormCompareFileTarget"), " -wl ", " -wr ");
            }
        }

        private void cboServer_SelectedIndexChanged(object sender, EventArgs e)
        {
            MainServeur serveur = (MainServeur)this.cboServer.Items[this.cboServer.SelectedIndex];
            this.objectList.Clear();
            foreach (KeyValuePair<string, DncPotCommun> pair in serveur.PotsCommuns.ToList())
            {
                // An entry is listed when the user's ICAMUsers value equals UserType.FALSE or the
                // entry's DncRightLevel is at least 0.
                if (Globals.UserLogin.ICAMUsers.Equals(UserType.FALSE) || (pair.Value.DncRightLevel >= 0))
                {
                    // The first DncParams value, when there is one, is shown instead of the name.
                    string label = (pair.Value.DncParams.Count() > 0) ? pair.Value.DncParams[0] : pair.Value.Name;
                    this.objectList.Add(this.UniqueLabel(label), pair.Value);
                }
            }
            // Machines are keyed after the shared pots, so a machine whose label matches a pot's
            // gets the numbered suffix.
            foreach (MainAtelier atelier in serveur.AtelierList)
            {
                foreach (MainMachine machine in atelier.MachineList.ToList<MainMachine>())
                {
                    if (Globals.UserLogin.ICAMUsers.Equals(UserType.FALSE) || (machine.DncRightLevel >= 0))
                    {
                        string label = (machine.DncParams.Count() > 0) ? machine.DncParams[0] : machine.Name;
                        this.objectList.Add(this.UniqueLabel(label), machine);
                    }
                }
            }
            this.cboPotMachine.Text = string.Empty;
            this.cboPotMachine.Items.Clear();
            foreach (KeyValuePair<string, object> entry in this.objectList)
            {
                this.cboPotMachine.Items.Add(entry.Key);
            }
            if (this.cboPotMachine.Items.Count > 0)
            {
                // Setting the index raises cboPotMachine_SelectedIndexChanged, which loads that
                // entry's files.
                this.cboPotMachine.SelectedIndex = this.GetPotFileIndex();
            }
            else
            {
                this.cboPotMachine.SelectedIndex = -1;
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Returns the position of ActPotFile.FileName in cboIdentification and reports whether it
        /// was found. The search runs only when the fourth DncParams value of the current pot is
        /// "4"; otherwise, or with no exact match, the result is 0 with found false.
        /// </summary>
        private int GetFileIndex(out bool found)
        {
            int index = 0;
            found = false;
            if (this.ActPotFile.DncPot.DncParams[3].Equals("4"))
            {
                foreach (object item in this.cboIdentification.Items)
                {
                    if (((string)item).Equals(this.ActPotFile.FileName))
                    {
                        found = true;
                        break;
                    }
                    index++;
                }
            }
            if (!found)
            {
                return 0;
            }
            return index;
        }

        /// <summary>
        /// Returns the position of the entry matching the current file's pot, or 0. When the fourth
        /// DncParams value is "4", the pot name is the file name's text before the first "-"
        /// ("M12-part.iso" gives "M12"); otherwise it is the pot's Name. Each label is compared by
        /// its text before the first space, so "M12 (2)" also matches "M12", and the first match
        /// wins. Any exception during the search gives 0.
        /// </summary>
        private int GetPotFileIndex()
        {
            int index = 0;
            bool found = false;
            string potName = string.Empty;
            try
            {
                if (this.ActPotFile.DncPot.DncParams[3].Equals("4"))
                {
                    potName = this.ActPotFile.FileName.Split("-".ToCharArray(), 2)[0];
                }
                else
                {
                    potName = this.ActPotFile.DncPot.Name;
                }
                foreach (object item in this.cboPotMachine.Items)
                {
                    if (((string)item).Split(" ".ToCharArray(), 2)[0].Equals(potName))
                    {
                        found = true;
                        break;
                    }
                    index++;
                }
            }
            catch
            {
                found = false;
            }
            if (!found)
            {
                return 0;
            }
            return index;
        }

        /// <summary>
        /// Adds " (n)" from 2 upward until the key is free in objectList: a third "Lathe" becomes
        /// "Lathe (3)" when "Lathe" and "Lathe (2)" exist.
        /// </summary>
        private string UniqueLabel(string label)
        {
            string key = label;
            int n = 2;
            while (this.objectList.ContainsKey(key))
            {
                key = string.Format("{0} ({1})", label, n++);
            }
            return key;
        }

        private void FormCompareFile_Load(object sender, EventArgs e)
        {
            // Translate runs first, then InitializeServer, whose selection starts the chain that
            // fills both lower lists.
            this.Translate();
            this.InitializeServer();
        }

        private void InitializeComponent()
        {
            ComponentResourceManager manager = new ComponentResourceManager(typeof(DncnetPlugin.FormCompareFile));
            this.btnCancel = new Button();
            this.btnCompare = new Button();
            this.lblPotMachine = new Label();
            this.cboPotMachine = new ComboBox();
            this.cboIdentification = new ComboBox();
            this.lblIdentification = new Label();
            this.cboServer = new ComboBox();
            this.lblServer = new Label();
            base.SuspendLayout();
            this.btnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnCancel.DialogResult = DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(506, 0x6f);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(0x4b, 0x17);
            this.btnCancel.TabIndex = 0;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCompare.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnCompare.Location = new System.Drawing.Point(0x1a9, 0x6f);
            this.btnCompare.Name = "btnCompare";
            this.btnCompare.Size = new Size(0x4b, 0x17);
            this.btnCompare.TabIndex = 1;
            this.btnCompare.Text = "Compare";
            this.btnCompare.UseVisualStyleBackColor = true;
            this.btnCompare.Click += new EventHandler(this.btnCompare_Click);
            this.lblPotMachine.AutoSize = true;
            this.lblPotMachine.Location = new System.Drawing.Point(12, 0x24);
            this.lblPotMachine.Name = "lblPotMachine";
            this.lblPotMachine.Size = new Size(0x91, 13);
            this.lblPotMachine.TabIndex = 2;
            this.lblPotMachine.Text = "Pots communs ou machines :";
            this.cboPotMachine.FormattingEnabled = true;
            this.cboPotMachine.Location = new System.Drawing.Point(0xb1, 0x24);
            this.cboPotMachine.Name = "cboPotMachine";
            this.cboPotMachine.Size = new Size(0x194, 0x15);
            this.cboPotMachine.TabIndex = 3;
            this.cboPotMachine.SelectedIndexChanged += new EventHandler(this.cboPotMachine_SelectedIndexChanged);
            this.cboIdentification.FormattingEnabled = true;
            this.cboIdentification.Location = new System.Drawing.Point(0xb1, 0x3f);
            this.cboIdentification.Name = "cboIdentification";
            this.cboIdentification.Size = new Size(0x194, 0x15);
            this.cboIdentification.TabIndex = 5;
            this.lblIdentification.AutoSize = true;
            this.lblIdentification.Location = new System.Drawing.Point(12, 0x3f);
            this.lblIdentification.Name = "lblIdentification";
            this.lblIdentification.Size = new Size(0x49, 13);
            this.lblIdentification.TabIndex = 4;
            this.lblIdentification.Text = "Identification :";
            this.cboServer.FormattingEnabled = true;
            this.cboServer.Location = new System.Drawing.Point(0xb1, 9);
            this.cboServer.Name = "cboServer";
            this.cboServer.Size = new Size(0x194, 0x15);
            this.cboServer.TabIndex = 7;
            this.cboServer.SelectedIndexChanged += new EventHandler(this.cboServer_SelectedIndexChanged);
            this.lblServer.AutoSize = true;
            this.lblServer.Location = new System.Drawing.Point(12, 9);
            this.lblServer.Name = "lblServer";
            this.lblServer.Size = new Size(50, 13);
            this.lblServer.TabIndex = 6;
            this.lblServer.Text = "Serveur :";
            base.AutoScaleDimensions = new SizeF(6f, 13f);
            base.AutoScaleMode = AutoScaleMode.Font;
            base.ClientSize = new Size(0x251, 0x92);
            base.Controls.Add(this.cboServer);
            base.Controls.Add(this.lblServer);
            base.Controls.Add(this.cboIdentification);
            base.Controls.Add(this.lblIdentification);
            base.Controls.Add(this.cboPotMachine);
            base.Controls.Add(this.lblPotMachine);
            base.Controls.Add(this.btnCompare);
            base.Controls.Add(this.btnCancel);
            base.Icon = (Icon)manager.GetObject("$this.Icon");
            base.Name = "FormCompareFile";
            this.Text = "FormCompareFile";
            base.Load += new EventHandler(this.FormCompareFile_Load);
            base.ResumeLayout(false);
            base.PerformLayout();
        }

        private void InitializeServer()
        {
            List<MainServeur> list = new List<MainServeur>();
            foreach (MainServeur serveur in Globals.entreprise.ServeurList)
            {
                list.Add(serveur);
            }
            this.cboServer.Text = string.Empty;
            this.cboServer.Items.Clear();
            // Items are MainServeur objects; DisplayMember shows their Name while the handlers
            // cast the items back.
            this.cboServer.DisplayMember = "Name";
            foreach (MainServeur serveur in list)
            {
                this.cboServer.Items.Add(serveur);
            }
            foreach (object item in this.cboServer.Items)
            {
                // Servers are matched by Name; with no match nothing is selected and the lower
                // lists stay empty.
                if (((MainServeur)item).Name.Equals(this.ActServer.Name))
                {
                    this.cboServer.SelectedItem = item;
                    break;
                }
            }
        }

        private void Translate()
        {
            this.Text = Globals.Lang.GetMsg("FormCompareFileTitle");
            this.btnCompare.Text = Globals.Lang.GetMsg("FormCompareFileBtnCompare");
            this.btnCancel.Text = Globals.Lang.GetMsg("btnCancel");
            this.lblServer.Text = Globals.Lang.GetMsg("FormCompareFileLblServer");
            this.lblPotMachine.Text = Globals.Lang.GetMsg("FormCompareFileLblPotMachine");
            this.lblIdentification.Text = Globals.Lang.GetMsg("FormCompareFileLblIdentification");
        }

        /// <summary>
        /// The file being compared; read by the handlers and both index searches, so it must be set
        /// before loading.
        /// </summary>
        public PotFile ActPotFile { get; set; }

        /// <summary>
        /// Only its Name is used, to choose the initial server.
        /// </summary>
        public Serveur ActServer { get; set; }
    }
}
