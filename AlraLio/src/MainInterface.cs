/*
 * Shows the notes attached to the object selected in the tree (company, server, workshop, custom
 * group or machine) in a filtered grid, lists the current user's alarms in a second grid, and
 * shows one note's detail and documents between them. Assigning ObjSelected takes a snapshot in
 * ObjectSelectedData, resets the server parameters and reloads both grids, while each login change
 * reloads rights, filter flags and lists. New and edited notes pass through a NoteModel and a
 * modal dialog, are written by SaveNote, and then get their recipients reconciled through
 * AddRecipientToNote and SaveNoteDestinataire; logbook notes are edited one team entry at a time
 * as XML instead. The fields fUtilisateur, filtre and fMainSelectedObjData are shared by the
 * refresh methods, so they have to be set before MajListeFiltrees and MajListeAlarmes run.
 */
using brideRia;
using brideRia.Enumerations;
using syreTix;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Objects;
using System.Data.Objects.DataClasses;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;

namespace AlraLio
{
    /// <summary>
    /// InitializeComponent builds the layout, and everything else in the constructor is skipped in
    /// design mode, so the designer can render the control without config files, icons or a
    /// database connection.
    /// </summary>
    internal class MainInterface : UserControl
    {
        #region Enum

        /// <summary>
        /// Local display state read by ChangeEtat, which maps each value to whether the document
        /// list is enabled and which menu it offers. It is distinct from AlraLio.Etat, which is the
        /// state passed to NoteModel and the dialogs.
        /// </summary>
        private enum Etat
        {
            modif,
            nouv,
            aff,
            aucun
        }

        private enum IndexAlarme
        {
            aucune,
            unique,
            ouverture
        };
        #endregion

        #region Private Members

        /// <summary>
        /// A Windows Forms timer, so each Tick runs on the UI thread and can touch the grids
        /// directly. The constructor sets its interval and handler outside the restricted version,
        /// and MajListeAlarmes stops and restarts it around every query.
        /// </summary>
        private Timer actuListeAlarmes = new Timer();

        /// <summary>
        /// Folder of the icon files, built from the general config path with a trailing backslash
        /// so that bare file names can be appended to it.
        /// </summary>
        private string imgPath;

        /// <summary>
        /// Filter flags shared by the toolbar, the filter window and FiltreNote. They are loaded in
        /// the constructor and again on every login change, and saved after each toolbar toggle.
        /// </summary>
        private Filtre filtre = new Filtre();

        /// <summary>
        /// The three level icons are drawn by both grids' CellFormatting handlers, and icoSystem is
        /// drawn for every note that is not of the standard type.
        /// </summary>
        private Image icoFaible;

        private Image icoMoyen;

        private Image icoEleve;
        private System.Drawing.Image icoSystem;

        /// <summary>
        /// Counter raised around programmatic changes, such as the label translation in
        /// MainInterface_Load, which lowers it again in a finally block.
        /// </summary>
        private int inInternalModification = 0;

        /// <summary>
        /// Re-entry flag for MajListeAlarmes. It is set for the length of one refresh and cleared
        /// in that method's finally block.
        /// </summary>
        private bool inMajListAlarmes = false;

        /// <summary>
        /// Fed to ChangeEtat. It is reset to aucun on every login change and set to aff when an
        /// alarm row is clicked.
        /// </summary>
        private Etat etat = Etat.aucun;

        /// <summary>
        /// Current user. It is replaced by setfUtilisateurFromLoggedUserName, and its Droit drives
        /// SetDisplayByRights, the delete and edit checks, the document menu rights and the note
        /// predicate.
        /// </summary>
        private T_User fUtilisateur = new T_User();

        /// <summary>
        /// Sort state for the notes grid, used only by TriDgNotes.
        /// </summary>
        private TriListe triFiltre = new TriListe();

        /// <summary>
        /// Holds the last alarm list and its sort key. MajListeAlarmes replaces the list and
        /// TriDgAlarmes changes the key, and both rebind the grid from SortedListe.
        /// </summary>
        private TriListe triAlarme = new TriListe();

        /// <summary>
        /// Reference to the login service whose LoggedUserChanged event is subscribed in
        /// MainInterface_Load.
        /// </summary>
        private UserLogin userLogin;

        /// <summary>
        /// Snapshot of the selected tree object. The constructor sets it to the company and each
        /// ObjSelected assignment replaces it, and almost every handler reads its type, name or
        /// object.
        /// </summary>
        private ObjectSelectedData fMainSelectedObjData;

        /// <summary>
        /// Data behind dgNotes through noteSource. MajListeFiltrees adds each query result to it,
        /// and AllowEdit is switched off in the constructor.
        /// </summary>
        readonly NoteBindingList noteBindingList = new NoteBindingList();
        /// <summary>
        /// Sits between noteBindingList and dgNotes, so selection and rebinding go through one
        /// BindingSource.
        /// </summary>
        readonly System.Windows.Forms.BindingSource noteSource = new System.Windows.Forms.BindingSource();

        /// <summary>
        /// Owns the custom-type entries under miAjoutNote, so that UpdateCustomMenus can remove and
        /// rebuild them without touching the designer items.
        /// </summary>
        private CustomMenuManager customMenuMngr;

        /// <summary>
        /// Both converters are handed to every NoteModel by CreateNoteModel, so any model can
        /// render logbook XML and template text.
        /// </summary>
        private ConverterForNote converterForTemplate;
        private ConverterForNote converterForLogbook;

        /// <summary>
        /// The single filter window. It is kept while open so that a second click focuses it
        /// instead of opening another.
        /// </summary>
        private FormFiltre frmFiltre;

        /// <summary>
        /// Created only outside the restricted version and kept in a field, so the object stays
        /// referenced for the life of the control.
        /// </summary>
        private EnvoiSMS_Mail envoiSMS_Mail;
        #endregion Private Members

        #region Constructeur

        /// <summary>
        /// The order of steps matters: converters and icons come first, then the grid binding and
        /// column order, then the menus, the filter and the user list, and finally the rights and
        /// the restricted layout.
        /// </summary>
        internal MainInterface()
        {
            InitializeComponent();
            // Runs even in design mode, so the document list never shows its owned column.
            this.ctlDocumentList.ShowOwnedColumn = false;
            if (!this.DesignMode)
            {
                this.converterForLogbook = new ConverterLogbook();
                this.converterForTemplate = new ConverterTemplate();

                //chargement des images
                imgPath = Globals.GeneralConfigPath + "\\img\\";
                // The four icons are read from the config img folder. A missing file makes the
                // constructor throw.
                FileStream fs = new FileStream(imgPath + "faible.ico", FileMode.Open, FileAccess.Read);
                icoFaible = Image.FromStream(fs);
                fs.Close();
                fs = new FileStream(imgPath + "moyen.ico", FileMode.Open, FileAccess.Read);
                icoMoyen = Image.FromStream(fs);
                fs.Close();
                fs = new FileStream(imgPath + "eleve.ico", FileMode.Open, FileAccess.Read);
                icoEleve = Image.FromStream(fs);
                fs.Close();
                //chargement des images du evderex classic
                fs = new FileStream(imgPath + "system.ico", FileMode.Open, FileAccess.Read);
                icoSystem = Image.FromStream(fs);
                fs.Close();
                // fin de chargement 

                noteBindingList.AllowEdit = false;
                // The grid is bound through the BindingSource with AutoGenerateColumns off, so
                // only the designer columns appear, each filled through its DataPropertyName.
                this.noteSource.DataSource = this.noteBindingList;
                this.dgNotes.AutoGenerateColumns = false;
                this.dgNotes.DataSource = this.noteSource;

                // The display order differs from the designer order, for example the linked object
                // before the title. Failures are swallowed so a column mismatch does not stop
                // construction.
                this.OrderColumns();

                // The document list reads links from T_Note rows, and TableLinkID -1 stands for no
                // note. The real note ID is set per selection in RefreshDisplayNote.
                this.ctlDocumentList.DataFromTable = true;
                this.ctlDocumentList.TableName = "T_Note";
                this.ctlDocumentList.TableLinkID = -1;
                this.ctlDocumentList.IsIcamDoc = false;
                // The menu entries take the same colours that DgNotes_CellFormatting paints on the
                // Type cells of CN notes, so a menu item and its notes match.
                this.miAjoutNoteTransmFromCN.BackColor = NoteModel.COLOR_TRANSMISSION_FROM_CN;
                this.miAjoutNoteTransmToCN.BackColor = NoteModel.COLOR_TRANSMISSION_TO_CN;

                // With machine documentation the CN note menus and their separator are hidden.
                var hasDoc = Globals.PluginParams.HasMachineDoc;
                this.miAjoutNoteTransmFromCN.Visible = !hasDoc;
                this.miAjoutNoteTransmToCN.Visible = !hasDoc;
                this.miAjoutNoteParametersCN.Visible = !hasDoc;
                this.toolStripSeparator1.Visible = !hasDoc;

                // The manager appends custom entries after the designer items, so they follow the
                // CN entries in the drop-down.
                this.customMenuMngr = new CustomMenuManager(this.miAjoutNote);
                this.UpdateCustomMenus();

                // Starts on the company, so the name label and the new-note handlers have an
                // object before the host assigns ObjSelected.
                fMainSelectedObjData = new ObjectSelectedData(Globals.entreprise);
                // The flags are loaded before the menu icons are drawn from them, and
                // PropertyChanged is subscribed only afterwards, so the initial load does not
                // reach filtre_PropertyChanged.
                filtre.Load();
                RefreshFilterMenu();
                filtre.PropertyChanged += filtre_PropertyChanged;

                // Fills the recipient choices of the note detail control before any note is shown.
                MajListeUsers();

                if (!Globals.PluginParams.IsRestrictedVersion)
                {
                    //vitesse du timer: toutes les 5 minutes
                    actuListeAlarmes.Interval = 5 * 60 * 1000;
                    // Each tick reloads the alarm list. The timer is not started here but later,
                    // by userLogin_LoggedUserChanged, MajListeAlarmes or StartTimer.
                    actuListeAlarmes.Tick += new EventHandler(MajDgAlarmes_Timer);
                    // Sends the due unique alarms by SMS or mail, then checks every minute.
                    envoiSMS_Mail = new EnvoiSMS_Mail();
                }
                // Rights are applied here with the user created at field initialisation.
                // MainInterface_Load applies them again after it has resolved the login.
                SetDisplayByRights();
                // The restricted version has no alarm panel at all.
                if (Globals.PluginParams.IsRestrictedVersion)
                {
                    this.splitContAlarme.Panel2.Enabled = false;
                    this.splitContAlarme.Panel2Collapsed = true;
                }
            }
        }

        /// <summary>
        /// Custom note types (Code "Custom") get their own menu entries, and the T_Type is stored
        /// in the Tag. The entries are rebuilt from scratch on each call, with a separator only
        /// when at least one type exists. On a query error the old entries may already be gone.
        /// </summary>
        private void UpdateCustomMenus()
        {
            // The restricted version never offers custom note types.
            if (Globals.PluginParams.IsRestrictedVersion) return;
            try
            {
                var types = Globals.DbConnector.DbEntities.T_Type.Where(item => item.Code == "Custom").ToList(); ;
                this.customMenuMngr.RemoveMenus();
                // When there is no custom type, the separator is left out too, so the drop-down
                // ends with the CN entries.
                if (types.Count > 0)
                {
                    this.customMenuMngr.AddSeparator();
                    foreach (var type in types)
                    {
                        // Every custom entry shares MiAjoutNote_Click, which reaches its last
                        // branch for them because they match none of the designer items.
                        string key = type.KeyCode;
                        Object tag = type;
                        this.customMenuMngr.AddMenu(key, tag, this.MiAjoutNote_Click);
                    }
                }
            }
            catch( Exception exc)
            {
                var msg = exc.Message;
            }
        }

        #endregion Constructeur

        #region Methods

        internal T_User Utilisateur
        {
            get { return fUtilisateur; }
        }

        /// <summary>
        /// Null when the snapshot wraps a null object. The setter always builds a new snapshot,
        /// even for the same object.
        /// </summary>
        internal object ObjSelected
        {
            get
            {
                return fMainSelectedObjData == null ? null : fMainSelectedObjData.ObjSelected;
            }

            set
            {
                // A new snapshot is taken before anything else, because MajListeFiltrees reads
                // ObjSelected. Server parameters are reset before the lists that may depend on
                // them. Assigning the same object again reloads everything, as miGenerateDoc_Click
                // does.
                fMainSelectedObjData = new ObjectSelectedData(value);
                this.InitServerParams();

                MajNomObj();
                MajListeFiltrees();

                // The detail pane and document link are cleared before the alarms reload, because
                // the previously shown note may not belong to the new object.
                this.ctlNote.SetDataSource(null);
                this.ctlDocumentList.TableLinkID = -1;
                this.ctlDocumentList.IsIcamDoc = false;
                MajListeAlarmes();

                //reset etats

                this.UnselectCurrentRow(this.dgNotes);
                this.UnselectCurrentRow(this.dgAlarmes);
                this.ResetDisplayNote();
            }
        }

        /// <summary>
        /// Company and custom-group selections have no server, so null is passed. Workshops and
        /// machines use the server they belong to.
        /// </summary>
        private void InitServerParams()
        {
            MainServeur srv;
            DBAcces.DBType objectType = fMainSelectedObjData.ObjectType;
            // Switches on the type stored in the snapshot, which DBAcces.GetTypeOfDBObj computed
            // from the object when the snapshot was taken.
            switch (objectType)
            {
                case DBAcces.DBType.serveur:
                    {
                        srv = fMainSelectedObjData.ObjSelected as MainServeur;
                        break;
                    }
                case DBAcces.DBType.atelier:
                    {
                        MainAtelier mainAtelier = fMainSelectedObjData.ObjSelected as MainAtelier;
                        srv = mainAtelier.Serveur;
                        break;
                    }
                case DBAcces.DBType.machine:
                    {
                        MainMachine mainMachine = fMainSelectedObjData.ObjSelected as MainMachine;
                        srv = mainMachine.Serveur;
                        break;
                    }
                default:
                    {
                        srv = null;
                        break;
                    }
            }
            // Called on every selection, with null for objects that have no server of their own.
            Globals.PluginParams.InitServerParams(srv);
        }

        /// <summary>
        /// Reloads the note through DBAcces.GetNote using the hidden ID column of the current alarm
        /// row, so the detail shows stored values rather than the grid's copy. It does nothing
        /// without a current row.
        /// </summary>
        internal void AffDetailNote()
        {
            // Affiche dans le détail la note de la ligne courante de la grille des alarmes.
            if (dgAlarmes.CurrentRow != null)
            {
                this.RefreshDisplayNote(DBAcces.GetNote((int)dgAlarmes.CurrentRow.Cells[dgAlarmesColID.Name].Value));
            }
        }

        internal void MajNomObj()
        {
            // The name was computed once in the snapshot, and unknown objects show the localized
            // default label.
            this.lbNomObj.Text = fMainSelectedObjData.Name;
        }

        /// <summary>
        /// Reloads the user for the current login only. Unlike userLogin_LoggedUserChanged, it does
        /// not reapply rights or refresh the lists.
        /// </summary>
        internal void MajDBObj()
        {
            if (fUtilisateur != null)
            {
                setfUtilisateurFromLoggedUserName();
            }
        }

        /// <summary>
        /// Restores the three splitter positions that SaveFormDesign stored. It is called from
        /// MainInterface_Load after the login has been processed.
        /// </summary>
        internal void InitPluginDesign()
        {
            try
            {
                // Each stored value goes through SetSplitterDistance, which checks it against the
                // container's current size before applying it.
                this.SetSplitterDistance(this.splitContFiltre, Globals.PluginParams.SplitterTop);

                this.SetSplitterDistance(this.splitContContent, Globals.PluginParams.SplitterMiddle);

                this.SetSplitterDistance(this.splitContAlarme, Globals.PluginParams.SplitterBottom);
            }
            catch (InvalidOperationException)
            {
                // Fallback when a splitter refuses the distance: fixed fractions of the control
                // height. At 707 px that gives 176, 353 and 235. Any further failure is ignored
                // and the layout stays as it is.
                try
                {
                    this.splitContFiltre.SplitterDistance = this.Height / 4;
                    this.splitContContent.SplitterDistance = this.Height / 2;
                    this.splitContAlarme.SplitterDistance = this.Height / 3;
                }
                catch (Exception)
                {
                }
            }
            catch (Exception)
            {
            }
        }

        private void SetSplitterDistance(SplitContainer container, int distance)
        {
            int min1 = container.Panel1MinSize;
            int min2 = container.Panel2MinSize;

            int size;
            // A horizontal container splits top from bottom, so its Height is the length being
            // divided, while a vertical one divides its Width.
            if (container.Orientation == Orientation.Horizontal)
            {
                size = container.Height;
            }
            else
            {
                size = container.Width;
            }

            // A container not yet laid out (size not above Panel2MinSize) is left untouched. A
            // stored distance outside [Panel1MinSize, size − Panel2MinSize] falls back to
            // Panel1MinSize. Example: height 615, minimums 265 and 60, so 265..555 is kept and 600
            // becomes 265.
            if (size > min2)
            {
                if (distance < min1 || distance > size - min2)
                {
                    container.SplitterDistance = min1;
                }
                else
                {
                    container.SplitterDistance = distance;
                }
            }
        }

        /// <summary>
        /// Counterpart of InitPluginDesign. It copies the three current distances into the plugin
        /// parameters, which store them between sessions.
        /// </summary>
        internal void SaveFormDesign()
        {
            Globals.PluginParams.SplitterTop = splitContFiltre.SplitterDistance;

            string msg = string.Format("MinPanel1 ::[{0}]  Distance::[{4}] [{3}]=Size(Height) ::[{1}] - MinPanel2 ::[{2}]",
                 splitContFiltre.Panel1MinSize, splitContFiltre.Height, splitContFiltre.Panel2MinSize,
                                  splitContFiltre.Height - splitContFiltre.Panel2MinSize, splitContFiltre.SplitterDistance);

            Globals.PluginParams.SplitterMiddle = splitContContent.SplitterDistance;

            Globals.PluginParams.SplitterBottom = splitContAlarme.SplitterDistance;
        }

        /// <summary>
        /// Rebuilds the notes list from this control's filter, then drops the grid selection so the
        /// detail pane is not left on a row the new filter may hide.
        /// </summary>
        internal void FilterChanged(Filtre filtre)
        {
            MajListeFiltrees();
            this.UnselectCurrentRow(this.dgNotes);
        }

        /// <summary>
        /// Lets the caller resume the periodic alarm refresh, for example after StopTimer.
        /// </summary>
        internal void StartTimer()
        {
            actuListeAlarmes.Start();
        }

        /// <summary>
        /// Pauses the periodic alarm refresh. A later MajListeAlarmes call starts the timer again
        /// in its finally block.
        /// </summary>
        internal void StopTimer()
        {
            actuListeAlarmes.Stop();
        }

        private bool CheckValidityNote()
        {
            return true;
        }


        /// <summary>
        /// Acknowledges every ticked alarm in a single database call, then reloads the alarm grid
        /// so that acknowledged alarms drop out of it.
        /// </summary>
        private void BtnValidQuit_Click(object sender, EventArgs e)
        {
            List<int> idAlarms = new List<int>();

            // Collects the IDs of rows whose acknowledgement box is ticked. The column is unbound,
            // so the ticks vanish when MajListeAlarmes rebinds the grid.
            for (int i = 0; i < this.dgAlarmes.Rows.Count; i++)
            {
                // The tick is read from the check box cell's FormattedValue as a bool, and the
                // note ID from the hidden ID column of the same row.
                if ((bool)this.dgAlarmes.Rows[i].Cells[dgAlarmesColQuittance.Name].FormattedValue == true)
                {
                    idAlarms.Add((int)this.dgAlarmes.Rows[i].Cells[dgAlarmesColID.Name].Value);
                }
            }
            //quittance en BDD
            DBAcces.QuittanceNotes(idAlarms);
            MajListeAlarmes();
        }



        /// <summary>
        /// Shared handler for the designer note items and the custom entries. The sender decides
        /// the type, title, recipient mode and level; a new T_Note is then linked to the selected
        /// object, edited in FormNoteEdit and saved, gets its recipients, and is selected in the
        /// grid. Cancelling the dialog skips SaveNote.
        /// </summary>
        private void MiAjoutNote_Click(object sender, EventArgs eventArgs)
        {

            brideRia.T_Type type;
            string titre;
            var all = true;
            // Default level 4 lies outside the 1..3 range that the grids map to icons. The note
            // filter checks the level only for standard and custom types, so logbook and CN notes
            // created with it are never hidden by the level flags.
            var importance  = Globals.NIV_SYSTEM;

            T_Note tNote;

            // The CN branches are also guarded by HasMachineDoc, matching the constructor, which
            // hides those items in that mode.
            if( !Globals.PluginParams.HasMachineDoc && sender == this.miAjoutNoteTransmFromCN)
            {
                type = DBAcces.GetType(T_Type.NoteTypes.TransmissionFromCN);
                titre = Globals.Lang.GetMsg("MainInterface_TitleTransmissionFromCN", fMainSelectedObjData.Name);
            }
            else if( !Globals.PluginParams.HasMachineDoc && sender == this.miAjoutNoteTransmToCN)
            {
                type = DBAcces.GetType(T_Type.NoteTypes.TransmissionToCN);
                titre = Globals.Lang.GetMsg("MainInterface_TitleTransmissionToCN", fMainSelectedObjData.Name);
            }
            else if( !Globals.PluginParams.HasMachineDoc && sender == this.miAjoutNoteParametersCN)
            {
                type = DBAcces.GetType(T_Type.NoteTypes.ParametersOfCN);
                titre = Globals.Lang.GetMsg("MainInterface_TitleParametersCN", fMainSelectedObjData.Name);
            }
            else if( sender == this.miAjoutNoteLogbook)
            {
                type = DBAcces.GetType(T_Type.NoteTypes.Logbook);
                titre = Globals.Lang.GetMsg("MainInterface_TitleLogbook", fMainSelectedObjData.Name);
            }
            else if( sender == this.miAjoutNoteStandard)
            {
                type = DBAcces.GetType(T_Type.NoteTypes.Standard);
                titre = Globals.Lang.GetMsg("MainInterface_TitleStandard", fMainSelectedObjData.Name);
                // Standard and custom notes start at level 1 so that they match the Faible filter.
                importance = Globals.NIV_FAIBLE;
            }
            else
            {
                // A sender that is not a menu item gets a null type and an empty title.
                var menu = sender as System.Windows.Forms.ToolStripMenuItem;
                if (menu == null)
                {
                    type = null;
                    titre = "";
                }
                else
                {
                    // The Tag was set to the T_Type entity by UpdateCustomMenus.
                    type = (T_Type)menu.Tag;
                    titre = menu.Text;
                    // Custom notes start addressed to specific recipients, not to everyone.
                    all = false;
                    importance = Globals.NIV_FAIBLE;
                }
            }
            inInternalModification++;
            tNote = new T_Note();
            tNote.Titre = titre;
            tNote.T_Type = type;
            tNote.IsAll = all;
            tNote.NivImportance = importance;
            // A new note starts with no alarm and no sending. The dialog may change both through
            // the model before CopyTo writes them back.
            tNote.TypeAlarme = Globals.AL_AUCUNE;
            tNote.TypeEnvoi = Globals.EN_AUCUN;
            //initiation de la date
            tNote.DateCreation = DateTime.Now;

            // The creator is the current user, and RefreshDisplayNote later compares against it to
            // grant the full document menu.
            tNote.T_User_Createur = fUtilisateur;

            if (fMainSelectedObjData != null)
            {
                // The note is linked to the entity row that matches the selected object, found by
                // ID in the shared context. An ID with no row leaves that link null, because
                // FirstOrDefault returns null.
                switch (fMainSelectedObjData.ObjectType)
                {
                    case DBAcces.DBType.entreprise:
                        {
                            int entrepriseId = (fMainSelectedObjData.ObjSelected as MainEntreprise).EntrepriseID;
                            T_Entreprise entreprise = Globals.DbConnector.DbEntities.T_Entreprise.Where(item => item.ID == entrepriseId).FirstOrDefault();
                            tNote.T_Entreprise = entreprise;
                            break;
                        }

                    case DBAcces.DBType.serveur:
                        {
                            int serveurId = (fMainSelectedObjData.ObjSelected as MainServeur).ServeurID;
                            T_Serveur serveur = Globals.DbConnector.DbEntities.T_Serveur.Where(item => item.ID == serveurId).FirstOrDefault();
                            tNote.T_Serveur = serveur;
                            break;
                        }

                    case DBAcces.DBType.atelier:
                        {
                            int atelierId = (fMainSelectedObjData.ObjSelected as MainAtelier).AtelierID;
                            brideRia.T_Atelier atelier = Globals.DbConnector.DbEntities.T_Atelier.Where(item => item.ID == atelierId).FirstOrDefault();
                            tNote.T_Atelier = atelier;
                            break;
                        }
                    case DBAcces.DBType.groupePerso:
                        {
                            int groupePersoId = (fMainSelectedObjData.ObjSelected as MainGroupePerso).GroupePersoID;
                            T_GroupePerso groupePerso = Globals.DbConnector.DbEntities.T_GroupePerso.Where(item => item.ID == groupePersoId).FirstOrDefault();
                            tNote.T_GroupePerso = groupePerso;
                            break;
                        }
                    case DBAcces.DBType.machine:
                        {
                            int machineId = (fMainSelectedObjData.ObjSelected as MainMachine).MachineID;
                            T_Machine machine = Globals.DbConnector.DbEntities.T_Machine.Where(item => item.ID == machineId).FirstOrDefault();
                            tNote.T_Machine = machine;
                            break;
                        }
                    default:
                        break;
                }
            }

            // The model is created in the nouv state, and the entity receives the dialog's values
            // through CopyTo only when the dialog returns OK.
            NoteModel noteModel = this.CreateNoteModel(tNote, AlraLio.Etat.nouv);
            FormNoteEdit f = new FormNoteEdit(noteModel, Globals.PluginParams.HasMachineDoc);
            if (f.ShowDialog(this) == DialogResult.OK)
            {
                noteModel.CopyTo(tNote);
                if (tNote.T_Type.NoteType == T_Type.NoteTypes.Logbook)
                {
                    // A new logbook note is stored without text. Entries are added later through
                    // ProcessLogbookEntry, which writes the XML into Note.
                    tNote.Note = string.Empty;
                }
                if (this.SaveNote(tNote))
                {
                    // Recipients are attached only after the note is saved and reloaded, because
                    // AddRecipientToNote copies note.ID into IDNote.
                    tNote = DBAcces.Refresh(tNote);
                    // Recipients are kept only for types with alarms and a non-zero alarm type.
                    // Otherwise the dialog's choice is ignored.
                    if (tNote.T_Type.IsNoteWithAlarm && tNote.TypeAlarme != Globals.AL_AUCUNE)
                    {
                        EntityCollection<Note_Destinataire> entityDestinataires = tNote.Note_Destinataire;
                        foreach (DestinataireModel dest in noteModel.Destinataires)
                        {
                            this.AddRecipientToNote(tNote, dest);
                        }
                    }


                    // The list is rebuilt before the row search, so the new note is in the grid
                    // whenever the filter keeps it.
                    MajListeFiltrees();

                    dgNotes.ClearSelection();
                    // init dataSelection
                    DataGridViewRow row = null;
                    // The new note is located by ID to select it and scroll it into view. When the
                    // current filter hides it, the detail pane is cleared instead.
                    foreach (DataGridViewRow r in this.dgNotes.Rows)
                    {
                        if ((r.DataBoundItem as brideRia.T_Note).ID == tNote.ID)
                        {
                            row = r;
                            break;
                        }
                    }

                    if (row == null)
                    {
                        RefreshDisplayNote(null);
                    }
                    else
                    {
                        row.Selected = true;
                        this.dgNotes.FirstDisplayedScrollingRowIndex = row.Index;
                    }
                }
            }
            f.Dispose(); // Mono: a modal form left to the finalizer crashes the process at exit
        }

        /// <summary>
        /// Enablement is worked out again on every opening, from the current object's type and from
        /// the note types already attached to that object.
        /// </summary>
        private void miAjoutNote_DropDownOpened(object sender, EventArgs eventArgs)
        {
            if (fMainSelectedObjData == null)
            {
                miAjoutNote.Enabled = false;
                foreach (ToolStripItem item in miAjoutNote.DropDownItems)
                {
                    item.Enabled = false;
                }
            }
            else
            {
                DBAcces.DBType objectType = fMainSelectedObjData.ObjectType;
                // CN notes can only be attached to a machine.
                miAjoutNoteTransmFromCN.Enabled = (objectType == DBAcces.DBType.machine);
                miAjoutNoteTransmToCN.Enabled = (objectType == DBAcces.DBType.machine);
                miAjoutNoteParametersCN.Enabled = (objectType == DBAcces.DBType.machine);

                if( Globals.PluginParams.IsRestrictedVersion)
                {
                    int mask = Globals.PluginParams.RestrictedVersionMask;
                    // In the restricted version bit 4 of the mask enables logbook notes and bit 2
                    // standard notes. Hidden items are not re-shown here.
                    if( (mask & 4) == 0)
                    {
                        this.miAjoutNoteLogbook.Visible = false;
                        this.miAjoutNoteLogbook.Enabled = false;
                    }
                    if( (mask & 2) == 0)
                    {
                        this.miAjoutNoteStandard.Visible = false;
                        this.miAjoutNoteStandard.Enabled = false;
                    }
                }
                else
                {
                    // Re-enabled on each opening, because the check below may have disabled it for
                    // a previously selected object.
                    this.miAjoutNoteLogbook.Enabled = true;
                }

                //disable types of notes already created
                IList<brideRia.T_Type> listType = DBAcces.GetDistinctNoteTypeByMainObject(fMainSelectedObjData.ObjSelected);
                // Each CN type and the logbook are offered only while the object has no note of
                // that type, whereas standard and custom types stay available. Example: a machine
                // that already has a logbook and a transmission-to-CN note leaves the standard,
                // transmission-from-CN, CN parameters and custom items enabled.
                foreach (T_Type typ in listType)
                {

                    switch( typ.NoteType)
                    {
                        case T_Type.NoteTypes.TransmissionFromCN:
                            miAjoutNoteTransmFromCN.Enabled = false;
                            break;
                        case T_Type.NoteTypes.TransmissionToCN:
                            miAjoutNoteTransmToCN.Enabled = false;
                            break;
                        case T_Type.NoteTypes.ParametersOfCN:
                            miAjoutNoteParametersCN.Enabled = false;
                            break;
                        case T_Type.NoteTypes.Logbook:
                            miAjoutNoteLogbook.Enabled = false;
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Both purge handlers open FormPurge modally with the current user and a flag that differs
        /// between the two handlers. Alarms and notes are reloaded afterwards, since rows may have
        /// been deleted.
        /// </summary>
        private void MiPurgeSesNotes_Click(object sender, EventArgs e)
        {
            FormPurge f = new FormPurge(false, fUtilisateur);
            f.ShowDialog();
            f.Dispose();
            MajListeAlarmes();
            MajListeFiltrees();

            //initialise les infos liées l'objet selectionné
            this.UnselectCurrentRow(this.dgNotes);
            this.UnselectCurrentRow(this.dgAlarmes);
        }

        private void MiPurgeGlobale_Click(object sender, EventArgs e)
        {
            FormPurge f = new FormPurge(true, fUtilisateur);
            f.ShowDialog();
            f.Dispose();
            MajListeAlarmes();
            MajListeFiltrees();
            this.UnselectCurrentRow(this.dgNotes);
            this.UnselectCurrentRow(this.dgAlarmes);
        }

        private void MiAffFiltre_Click(object sender, EventArgs e)
        {

            // The filter window is single-instance. It is recreated only after the previous one
            // was closed and disposed.
            if (frmFiltre == null || frmFiltre.IsDisposed)
            {
                frmFiltre = new FormFiltre(this, filtre);
                // TopMost keeps the non-modal filter window above its owner while the grids are
                // still being used.
                frmFiltre.TopMost = true;
                frmFiltre.Show(this);
            }
            else
            {
                frmFiltre.Focus();
            }
        }

        /// <summary>
        /// After the types have been edited, the custom menus, the detail control's type list and
        /// the notes are rebuilt, because types may have been added, renamed or removed.
        /// </summary>
        private void MiTypeNote_Click(object sender, EventArgs eventArgs)
        {
            FormNoteTypeList f = new FormNoteTypeList();
            f.ShowDialog();
            this.UpdateCustomMenus();
            this.ctlNote.UpdateTypeList();
            this.MajListeFiltrees();
            this.UnselectCurrentRow(this.dgNotes);
            this.UnselectCurrentRow(this.dgAlarmes);
            this.ResetDisplayNote();
        }

        /// <summary>
        /// Same refresh as after note type editing, except that the custom menus are left alone
        /// because they depend only on note types.
        /// </summary>
        private void MiTypeDocument_Click(object sender, EventArgs e)
        {
            FormDocumentTypeList f = new FormDocumentTypeList(this.fUtilisateur);
            f.ShowDialog();
            this.ctlNote.UpdateTypeList();
            this.MajListeFiltrees();
            this.UnselectCurrentRow(this.dgNotes);
            this.UnselectCurrentRow(this.dgAlarmes);
            this.ResetDisplayNote();
        }

        #endregion

        #region DataGrid Notes

        /// <summary>
        /// Errors while building the model are logged, using the inner exception's message when
        /// there is one, and the detail pane keeps what it showed before.
        /// </summary>
        private void dgNotes_SelectionChanged(object sender, EventArgs eventArgs)
        {
            try
            {
                if (this.dgNotes.SelectedRows.Count > 0)
                {
                    T_Note note = (T_Note) this.dgNotes.SelectedRows[0].DataBoundItem;
                    this.RefreshDisplayNote(note);
                }
                else
                {
                    this.RefreshDisplayNote(null);
                }
            }
            catch (Exception exc)
            {
                var msg = "Sélection d'une note pour affichage :: " + (exc.InnerException == null ? exc.Message : exc.InnerException.Message);
                Globals.LogSystem.WriteLog(msg, true);
            }
        }

        /// <summary>
        /// The single place that aligns the detail control and the document list with one note, or
        /// clears both when given null. It is called after selection, saving, deleting and logbook
        /// edits.
        /// </summary>
        private void RefreshDisplayNote(T_Note note)
        {
            NoteModel noteModel;
            if (note == null)
            {
                noteModel = null;
            }
            else
            {
                noteModel = this.CreateNoteModel(note, AlraLio.Etat.aff);
            }

            this.ctlNote.IsIcamDoc = Globals.PluginParams.HasMachineDoc;

            this.ctlNote.SetDataSource(noteModel);

            // -1 marks "no note" for the document list, as set in the constructor.
            int tableLinkId = note == null ? -1 : note.ID;
            ctlDocumentList.TableLinkID = tableLinkId;
            if (note == null)
            {
                this.ctlDocumentList.IsIcamDoc = false;
            }
            else
            {
                // The document list switches to machine documentation only for transmission-to-CN
                // notes when machine documentation is enabled.
                this.ctlDocumentList.IsIcamDoc = Globals.PluginParams.HasMachineDoc && (note.T_Type.NoteType == T_Type.NoteTypes.TransmissionToCN);
            }
            
            // LoadData runs only after TableLinkID and IsIcamDoc are set, so it reads this note's
            // documents in the right mode.
            ctlDocumentList.LoadData();
            ctlDocumentList.Enabled = (note == null) ? false : true;
            var accessRightMenu = CtlDocumentList.AccessRightMenu.ONLY_PREVIEW;
            if (note != null)
            {
                // The creator check uses the note read back through DBAcces.GetNote rather than
                // the grid's instance.
                var noteRef = DBAcces.GetNote(note.ID);
                // Only the note's creator gets the full document menu. Everyone else may only
                // preview.
                if( noteRef.T_User_Createur == this.fUtilisateur)
                {
                    accessRightMenu = CtlDocumentList.AccessRightMenu.ALL;
                }
            }
            ctlDocumentList.MenuAccessRight = accessRightMenu;
        }

        
        /// <summary>
        /// A double-click on the trash column deletes the note, and a double-click anywhere else on
        /// a row opens it. Header double-clicks have row index -1 and do nothing.
        /// </summary>
        private void DgNotes_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex >= 0 && e.ColumnIndex == dgNotes.Columns[dgNotesColDel.Name].Index)
            {
                T_Note note = (T_Note)dgNotes.Rows[e.RowIndex].DataBoundItem;
                // Only rights 2 and 3 may delete or edit notes. Other levels get an information
                // message.
                if (fUtilisateur.Droit == Globals.DR_USER || fUtilisateur.Droit == Globals.DR_ADMIN)
                {
                    string message = Globals.Lang.GetMsg("msg_25", "\r\n" + dgNotes.Rows[e.RowIndex].Cells[dgNotesColTitre.Name].Value?.ToString());
                    string caption = Globals.Lang.GetMsg("msg_26");
                    
                    DialogResult answer = MessageBox.Show(message, caption, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation);

                    if (DialogResult.OK == answer)
                    {
                        //supprimer ds dgridview ou Refresh aprés suppr ds BDD
                        dgNotes.CurrentCell = null; // Mono: removing the current row of a bound grid moves the current cell out of range
                        dgNotes.Rows.Remove(dgNotes.Rows[e.RowIndex]);

                        //suppression
                        this.DeleteNote(note);
                    }
                }
                else
                {
                    MessageBox.Show(Globals.Lang.GetMsg("msg_27"), Globals.Lang.GetMsg("msg_28"));
                }
            }
            else if (e.RowIndex >= 0)
            {

                T_Note note = (T_Note)dgNotes.Rows[e.RowIndex].DataBoundItem;
                // Ctrl+double-click opens the note itself instead of its documentation.
                bool forcedShowNote = (Control.ModifierKeys == Keys.Control);
                if (Globals.PluginParams.HasMachineDoc && note.T_Type.NoteType == T_Type.NoteTypes.TransmissionToCN && !forcedShowNote)
                {
                    this.ShowDocumentation(note);
                }
                else if (fUtilisateur.Droit == Globals.DR_USER || fUtilisateur.Droit == Globals.DR_ADMIN)
                {
                    this.EditNote(note);
                    // The edited cell is redrawn so that its formatting reflects the saved values.
                    this.dgNotes.InvalidateCell(e.ColumnIndex, e.RowIndex);
                }
                else
                {
                    MessageBox.Show(Globals.Lang.GetMsg("msg_50"), Globals.Lang.GetMsg("msg_51"));
                }
            }
        }

        /// <summary>
        /// Shows the machine documentation of a transmission-to-CN note in a preview window, in
        /// place of the note editor.
        /// </summary>
        private void ShowDocumentation(T_Note note)
        {
            if(Globals.PluginParams.HasMachineDoc == false || note == null)
            {
                return;
            }

            // Documentation is the first document of type "MachineDoc" linked to this note through
            // Document_TableLink with table name "T_Note". A missing type and a missing document
            // each get their own message.
            DocumentType docType = Globals.DbConnector.DbEntities.DocumentType.Where( dt => dt.DocumentTypeName == "MachineDoc").FirstOrDefault();
            if( docType == null)
            {
                MessageBox.Show( Globals.Lang.GetMsg("msg_62", "MachineDoc"));
                return;
            }

            int id = note.ID;

            // The join and the filter run as one query. When several documents match,
            // FirstOrDefault takes a single one.
            Document document = Globals.DbConnector.DbEntities.Document
                .Join(Globals.DbConnector.DbEntities.Document_TableLink, d => d.DocumentID, dtl => dtl.DocumentID, (d, dtl) => new { d, dtl })
                .Where(h => h.dtl.TableLinkID == id && h.dtl.TableName == "T_Note" && h.d.DocumentType.DocumentTypeID == docType.DocumentTypeID)
                .Select(h => h.d).FirstOrDefault();
            if( document == null)
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("msg_64"), Globals.Lang.GetMsg("msg_54"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            // The preview window is 400 by 600 pixels and takes the document name as its title.
            Preview preview = new PreviewSchema(new FormDisplaySchema() { Height = 600, Width = 400, Text = document.DocumentName }, "pnlPreview");

            string fullpath = document.PathFileName;
            try
            {
                // -1 means the file at PathFileName could not be accessed.
                if (Globals.ViewDocumentWithFullPath(fullpath, preview, document.DocumentType.Filter) == -1)
                {
                    string str = "[CtlDocumentList.Objectpreview] Error during Preview, Cannot access file :: " + fullpath;
                    Globals.LogSystem.WriteLog(str, true);
                    str = Globals.Lang.GetMsg("msg_55a", document.DocumentName) + "\n\n" + Globals.Lang.GetMsg("msg_55b", fullpath);
                    MessageBox.Show(str, Globals.Lang.GetMsg("msg_54"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
            catch (Exception exc)
            {
                string strErr = exc.InnerException == null ? exc.Message : exc.InnerException.Message;
                string str = "[CtlDocumentList.Objectpreview] Error during Preview " + strErr;
                Globals.LogSystem.WriteLog(str, true);
                str = Globals.Lang.GetMsg("msg_57a", document.DocumentName) + "\n\n" + Globals.Lang.GetMsg("msg_57b", strErr);
                MessageBox.Show(str, Globals.Lang.GetMsg("msg_56"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        private void DeleteNote( T_Note note)
        {
            int noteId = note.ID;

            // Attached documents are removed first, while the document list is still bound to this
            // note. Only then is the link reset to -1.
            this.ctlDocumentList.TableLinkID = noteId; // the grid row removal above has already moved the selection
            this.ctlDocumentList.RemoveAll();

            //supression en BDD
            DBAcces.SupprNote(noteId);

            this.ctlDocumentList.TableLinkID = -1;
            this.RefreshDisplayNote(null);
            // Alarms and notes are both reloaded, because the deleted note may have been listed in
            // both grids.
            this.MajListeAlarmes();
            this.MajListeFiltrees();

            //environnement graphique
            this.UnselectCurrentRow(this.dgNotes);
        }

        /// <summary>
        /// Logbook notes go to ProcessLogbookEntry. Every other type is edited in FormNoteEdit and
        /// saved, then its recipients are brought into line with the dialog's choice.
        /// </summary>
        private void EditNote( T_Note note)
        {
            if (note.T_Type.NoteType == T_Type.NoteTypes.Logbook)
            {
                this.ProcessLogbookEntry(note);
            }
            else
            {
                NoteModel noteModel = this.CreateNoteModel(note, AlraLio.Etat.modif);
                FormNoteEdit f = new FormNoteEdit(noteModel, Globals.PluginParams.HasMachineDoc);
                if(f.ShowDialog(this) == DialogResult.OK)
                {
                    noteModel.CopyTo(note);
                    // Recipients are reconciled only when the note save reports success, and a
                    // failed save leaves them untouched.
                    if (this.SaveNote(note))
                    {
                        EntityCollection<Note_Destinataire> noteDestinataires = note.Note_Destinataire;
                        // Taken before any removal so the backward loops keep fixed bounds.
                        int oldDestinatairesCount = noteDestinataires.Count;
                        if(note.T_Type.IsNoteWithAlarm && note.TypeAlarme != Globals.AL_AUCUNE)
                        {
                            // Key is the user/team key of each recipient chosen in the dialog. Two
                            // entries with the same key make Dictionary.Add throw
                            // ArgumentException.
                            Dictionary<string, DestinataireModel> stillSelectedNoteDestinataire = new Dictionary<string, DestinataireModel>();
                            // Example: the note had recipients A and B, and the dialog keeps A and
                            // adds C. The loop below removes and saves B, drops A from the
                            // dictionary, and leaves only C to be added after it.
                            foreach (var item in noteModel.Destinataires)
                            {
                                stillSelectedNoteDestinataire.Add(item.Key, item);
                            }
                            // Walk backwards so that removing an item does not shift the positions
                            // still to be visited. The upper bound was captured before the loop
                            // starts. Recipients that are still selected are dropped from the
                            // dictionary, so afterwards it holds only the new ones. Recipients no
                            // longer selected are removed and saved.
                            for (int i = oldDestinatairesCount - 1; i >= 0; i--)
                            {
                                Note_Destinataire noteDest = noteDestinataires.ElementAt(i);
                                string key = DestinataireModel.CreateKeyUserTeam(noteDest.IDDestinataire, noteDest.Team);
                                
                                if (stillSelectedNoteDestinataire.ContainsKey(key))
                                {
                                    stillSelectedNoteDestinataire.Remove(key);
                                }
                                else
                                {
                                    stillSelectedNoteDestinataire.Remove(key);
                                    if (noteDestinataires.Remove(noteDest))
                                    {
                                        this.SaveNoteDestinataire(noteDest);
                                    }
                                }
                            }

                            // Only recipients absent from the note before the edit remain here.
                            List<Note_Destinataire> newNoteDestinataires = new List<Note_Destinataire>(stillSelectedNoteDestinataire.Values.Count);
                            foreach (var aa in stillSelectedNoteDestinataire.Values)
                            {
                                // AddRecipientToNote saves the row itself. It returns null when
                                // the user no longer exists or the save fails, and such entries
                                // are not added to the collection.
                                Note_Destinataire noteDestToAdd = AddRecipientToNote(note, aa);
                                if (noteDestToAdd != null)
                                {
                                    note.Note_Destinataire.Add(noteDestToAdd);
                                }
                            }
                        }
                        else
                        {
                            // The note has no alarm type, or is of a type without alarms, so every
                            // existing recipient is removed.
                            for (int i = oldDestinatairesCount - 1; i >= 0; i--)
                            {
                                Note_Destinataire noteDest = noteDestinataires.ElementAt(i);
                                if (noteDestinataires.Remove(noteDest))
                                {
                                    this.SaveNoteDestinataire(noteDest);
                                }
                            }
                        }

                        // The detail pane is refreshed to show the saved values and the new
                        // recipient set.
                        this.RefreshDisplayNote(note);
                    }
                }
                f.Dispose();
            }
        }

        private DialogResult EditTemplateNote(brideRia.T_Note note)
        {
            FormNotes f = new FormNotes();
            f.NoteMode = NoteMode.Edit;
            string fileTemplate = CtlNoteTypeList.GetTemplateFilePath(Globals.DocumentsPath, note.T_Type.KeyCode);
            f.TemplateFilePath = fileTemplate;

            char[] eol = Environment.NewLine.ToCharArray();
            // Empty or null text gives an empty array rather than one empty line.
            if (note.Note == null || note.Note.Length == 0)
            {
                f.NoteText = new String[] { };
            }
            else
            {
                f.NoteText = note.Note.Split(eol);
            }

            DialogResult dr = f.ShowDialog(this);
            if (dr == System.Windows.Forms.DialogResult.OK)
            {
                note.Note = String.Join(Environment.NewLine, f.NoteText);
                this.SaveNote(note);

                //rafraichit
                this.RefreshDisplayNote(note);
            }

            return dr;
        }

        private brideRia.Note_Destinataire AddRecipientToNote(brideRia.T_Note note, DestinataireModel dstModel)
        {
            brideRia.Note_Destinataire noteDest = null;
            // Returns null without saving when the user no longer exists, or when the save fails.
            brideRia.T_User user = DBAcces.GetUser(dstModel.IDDestinataire);
            if (user != null)
            {
                Note_Destinataire _dest = new Note_Destinataire();
                _dest.IDNote = note.ID;
                _dest.IDDestinataire = dstModel.IDDestinataire; ;
                _dest.T_User = user;
                _dest.T_Note = note;
                _dest.Team = dstModel.Team;
                bool saveOk = SaveNoteDestinataire(_dest);
                if (saveOk)
                    noteDest = _dest;
            }
            return noteDest;
        }

        /// <summary>
        /// Field-by-field comparison. ID, Titre and the alarm fields are not compared.
        /// </summary>
        private static bool IsSameEntityValue(T_Note expect, T_Note actual)
        {
            return expect.DateCreation == actual.DateCreation &&
                expect.DateModification == actual.DateModification &&
                expect.Destination == actual.Destination &&
                expect.HeureAlarme == actual.HeureAlarme &&
                expect.IsAll == actual.IsAll &&
                expect.IsSend == actual.IsSend &&
                expect.NivImportance == actual.NivImportance &&
                expect.Note == actual.Note &&
                expect.DescriptionCode == actual.DescriptionCode &&
                expect.Createur == actual.Createur &&
                expect.Destinataire == actual.Destinataire &&
                expect.ObjectName == actual.ObjectName &&
                expect.ObjectType == actual.ObjectType;
        }

        #endregion DataGrid Notes

        #region DataGrid Alarmes

        private void DgAlarmes_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // A header click has row index -1 and only sorts.
            if (e.RowIndex == -1)
            {
                this.TriDgAlarmes(e);
            }

            if (e.RowIndex >= 0)
            {
                DBAcces.GetNote(int.Parse(dgAlarmes.Rows[e.RowIndex].Cells[dgAlarmesColID.Name].Value.ToString()));
                this.AffDetailNote();

                // ChangeEtat runs after the detail has been loaded, so the document list ends with
                // the preview-only menu even when the user created the note.
                etat = Etat.aff;
                this.ChangeEtat();
            }
        }

        /// <summary>
        /// Builds a predicate from the current filter and user, asks DBAcces for the notes of the
        /// selected object with the filter's SousObjet setting, and hands the result to the binding
        /// list behind dgNotes.
        /// </summary>
        private void MajListeFiltrees()
        {
            FiltreNote filtreNote = new FiltreNote(this.filtre, fUtilisateur);

            List<T_Note> list = DBAcces.GetListeFiltrees(filtre.SousObjet, new Predicate<brideRia.T_Note>(filtreNote.PredicateNote), ObjSelected);
            this.noteBindingList.AddRange(list);
        }

        /// <summary>
        /// Binds the notes grid directly to a sorted list, without going through noteSource.
        /// </summary>
        private void MajDgNotes( List<TriItem> listItems)
        {
            dgNotes.DataSource = listItems;
        }

        private void MajListeAlarmes()
        {
            // Guards against re-entry while a refresh is running. The timer is stopped during the
            // query so no tick lands in the middle of it.
            if (!inMajListAlarmes)
            {
                inMajListAlarmes = true;
                try
                {
                    this.actuListeAlarmes.Stop();

                    var objSelected = fMainSelectedObjData == null ? null : fMainSelectedObjData.ObjSelected;
                    // The result replaces triAlarme's list, and the grid shows it in the active
                    // sort order.
                    triAlarme.Liste = DBAcces.GetListeNotesEnAlarme(objSelected, fUtilisateur);
                    MajDgAlarmes(triAlarme.SortedListe);
                }
                finally
                {
                    // Restarted even when the query throws. The Tick handler is attached only in
                    // the restricted version, so elsewhere the running timer does nothing.
                    actuListeAlarmes.Start();

                    inMajListAlarmes = false;
                }
            }
        }

        /// <summary>
        /// Binds the grid directly to the sorted list, and the designer columns pick their fields
        /// through DataPropertyName.
        /// </summary>
        private void MajDgAlarmes( List<TriItem> listItems)
        {
            dgAlarmes.DataSource = listItems;
        }

        #endregion DataGrid Alarmes

        [Obsolete]
        private AdvancedList<T> MakeAdvancedList<T>( IEnumerable<T> items)
        {
            return new AdvancedList<T>(items);
        }

        [Obsolete]
        private void TriDgNotes( DataGridViewCellEventArgs e)
        {
            if (e.ColumnIndex == dgNotes.Columns[dgNotesColTitre.Name].Index)
            {
                triFiltre.TriCle(TriListe.Tri.titre);
            }

            if (e.ColumnIndex == dgNotes.Columns[dgNotesColCreateur.Name].Index)
            {
                triFiltre.TriCle(TriListe.Tri.createur);
            }

            if (e.ColumnIndex == dgNotes.Columns[dgNotesColDestinataires.Name].Index)
            {
                triFiltre.TriCle(TriListe.Tri.destinataire);
            }

            if (e.ColumnIndex == dgNotes.Columns[dgNotesColImgNiv.Name].Index)
            {
                triFiltre.TriCle(TriListe.Tri.importance);
            }

            if (e.ColumnIndex == dgNotes.Columns[dgNotesColAll.Name].Index)
            {
                triFiltre.TriCle(TriListe.Tri.all);
            }

            MajDgNotes(triFiltre.SortedListe);

            if (triFiltre.CleTrie.HasValue)
            {
                switch (triFiltre.CleTrie.Value)
                {
                    case TriListe.Tri.titre:
                        dgNotes.Columns[dgNotesColTitre.Name].HeaderCell.SortGlyphDirection = triFiltre.Sens;
                        break;

                    case TriListe.Tri.createur:
                        dgNotes.Columns[dgNotesColCreateur.Name].HeaderCell.SortGlyphDirection = triFiltre.Sens;
                        break;

                    case TriListe.Tri.destinataire:
                        dgNotes.Columns[dgNotesColDestinataires.Name].HeaderCell.SortGlyphDirection = triFiltre.Sens;
                        break;

                    case TriListe.Tri.importance:
                        dgNotes.Columns[dgNotesColImgNiv.Name].HeaderCell.SortGlyphDirection = triFiltre.Sens;
                        break;

                    case TriListe.Tri.all:
                        dgNotes.Columns[dgNotesColAll.Name].HeaderCell.SortGlyphDirection = triFiltre.Sens;
                        break;
                }
            }
        }

        private void TriDgAlarmes( DataGridViewCellEventArgs e)
        {
            // Only header clicks on columns with a sort key change triAlarme. Any other header
            // just re-applies the current sort.
            if (e.ColumnIndex == dgAlarmes.Columns[dgAlarmesColTitre.Name].Index)
            {
                triAlarme.TriCle(TriListe.Tri.titre);
            }

            if (e.ColumnIndex == dgAlarmes.Columns[dgAlarmesColCreateur.Name].Index)
            {
                triAlarme.TriCle(TriListe.Tri.createur);
            }

            if (e.ColumnIndex == dgAlarmes.Columns[dgAlarmesColDestinataire.Name].Index)
            {
                triAlarme.TriCle(TriListe.Tri.destinataire);
            }

            if (e.ColumnIndex == dgAlarmes.Columns[dgAlarmesColImgNiv.Name].Index)
            {
                triAlarme.TriCle(TriListe.Tri.importance);
            }

            if (e.ColumnIndex == dgAlarmes.Columns[dgAlarmesColAll.Name].Index)
            {
                triAlarme.TriCle(TriListe.Tri.all);
            }

            MajDgAlarmes(triAlarme.SortedListe);
            // After rebinding, the glyph is set on the column that matches the active key.
            if (triAlarme.CleTrie.HasValue)
            {
                switch (triAlarme.CleTrie.Value)
                {
                    case TriListe.Tri.titre:
                        dgAlarmes.Columns[dgAlarmesColTitre.Name].HeaderCell.SortGlyphDirection = triAlarme.Sens;
                        break;

                    case TriListe.Tri.createur:
                        dgAlarmes.Columns[dgAlarmesColCreateur.Name].HeaderCell.SortGlyphDirection = triAlarme.Sens;
                        break;

                    case TriListe.Tri.destinataire:
                        dgAlarmes.Columns[dgAlarmesColDestinataire.Name].HeaderCell.SortGlyphDirection = triAlarme.Sens;
                        break;

                    case TriListe.Tri.importance:
                        dgAlarmes.Columns[dgAlarmesColImgNiv.Name].HeaderCell.SortGlyphDirection = triAlarme.Sens;
                        break;

                    case TriListe.Tri.all:
                        dgAlarmes.Columns[dgAlarmesColAll.Name].HeaderCell.SortGlyphDirection = triAlarme.Sens;
                        break;
                }
            }
        }

        /// <summary>
        /// Timer tick. It goes through the same refresh as every other caller, so the re-entry
        /// guard applies to it as well.
        /// </summary>
        private void MajDgAlarmes_Timer(object sender, EventArgs e)
        {
            MajListeAlarmes();
        }

        private void MainInterface_Load( object sender, EventArgs e)
        {
            // The counter is raised while labels are translated. The finally restores it even if
            // translation throws.
            this.inInternalModification++;
            try
            {
                Globals.SetContainerLanguage(this, new string[]
                {
                    "menu"
                });
            }
            finally
            {
                this.inInternalModification--;
            }

            // Globals.UserLogin is dereferenced at once, so it has to be set before the control
            // loads.
            this.userLogin = Globals.UserLogin;
            // The plugin reloads rights, filter and lists whenever the logged-in user changes.
            this.userLogin.LoggedUserChanged += new UserLogin.LoggedUserChangedHandler(this.userLogin_LoggedUserChanged);
            // The host raises no change for the user it already holds (ICAMUSERS=FALSE: never), so it is read now.
            this.userLogin_LoggedUserChanged();
            // Splitters are restored last, once the menus and lists have been filled.
            InitPluginDesign();
        }

        private bool setfUtilisateurFromLoggedUserName()
        {
            bool isLoggedUser = false;

            // A fresh blank user replaces the old one first, so a failed lookup never keeps the
            // previous user's rights.
            fUtilisateur = new T_User();

            // For BSI or None logins the user and its ComRight level come from the database. Any
            // other login type gets a blank user with level 2.
            if (Globals.UserLogin.ICAMUsers == UserType.TRUE || Globals.UserLogin.ICAMUsers == UserType.AD)
            {
                if (Globals.UserLogin.IsUserConnected)
                {
                    try
                    {
                        fUtilisateur = DBAcces.GetUser(Globals.UserLogin.LoggedUserName);
                        if (fUtilisateur != null)
                        {
                            // The right level comes from the ComRight feature of the login
                            // service, not from the database row.
                            fUtilisateur.Droit = Globals.UserLogin.GetRightForFeature("ComRight");
                            isLoggedUser = true;
                        }
                        else
                            fUtilisateur = new T_User();
                    }
                    catch (InvalidOperationException)
                    {
                        // si plus d'une ligne le GetUser va planter, user non defini dans sequenceur
                        fUtilisateur = new T_User();
                    }                    
                }
            }
            else
            {
                // In other login modes the database is not consulted and the method returns false,
                // so the check at the end of userLogin_LoggedUserChanged does not start the timer.
                fUtilisateur.Droit = Globals.DR_USER;
            }
            // True only when a database user matched the login name.
            return isLoggedUser;
        }

        private void userLogin_LoggedUserChanged()
        {
            // Rights are resolved first, because the filter, the alarm query and the note
            // predicate all read fUtilisateur.
            var isLoggedUser = this.setfUtilisateurFromLoggedUserName();
            this.SetDisplayByRights();
            // State aucun disables the document list and removes its menu until a note is selected
            // again.
            this.etat = Etat.aucun;
            this.ChangeEtat();
            this.filtre.Load();
            this.RefreshFilterMenu();
            this.MajListeUsers();
            this.MajListeAlarmes();
            this.MajListeFiltrees();
            this.UnselectCurrentRow(this.dgNotes);
            this.UnselectCurrentRow(this.dgAlarmes);
            this.setLabelLogin();
            // The alarm timer runs only once a database user is known.
            if( isLoggedUser)
            {
                this.actuListeAlarmes.Start();
            }
        }

        /// <summary>
        /// The label shows the numeric right level, and the tooltip carries the login service's
        /// description of that level.
        /// </summary>
        public void setLabelLogin()
        {
            this.lLogin.Text = "Login : EvdeRex " + this.Utilisateur.Droit.ToString();
            this.toolLogin.SetToolTip(this.lLogin, Globals.UserLogin.GetRightDescriptionForFeature("ComRight", this.Utilisateur.Droit));
        }

        public int verifLogin(string message)
        {
            // 0 when nobody is logged in. Otherwise the ComRight level confirmed by password
            // entry.
            int right = 0;
            if (Globals.UserLogin.IsUserConnected)
            {
                right = Globals.UserLogin.GetRightForFeatureWithPasswordConfirm("ComRight", Globals.Lang.GetMsg("lbPasswordConfirm"), message + "\r\n" + Globals.Lang.GetMsg("lbPasswordConfirm"));
            }

            return right;
        }

        private void ChangeEtat()
        {
            switch (this.etat)
            {
                // A note being created has no ID yet for the document link, so its list is
                // disabled. A note being edited gets the full menu.
                case Etat.modif:
                case Etat.nouv:
                    if (this.etat == Etat.nouv)
                    {
                        ctlDocumentList.Enabled = false;
                        ctlDocumentList.MenuAccessRight = CtlDocumentList.AccessRightMenu.NONE;
                    }
                    else
                    {
                        ctlDocumentList.Enabled = true;
                        ctlDocumentList.MenuAccessRight = CtlDocumentList.AccessRightMenu.ALL;
                    }
                    
                    return;
                case Etat.aff:
                    ctlDocumentList.Enabled = true;
                    ctlDocumentList.MenuAccessRight = CtlDocumentList.AccessRightMenu.ONLY_PREVIEW;
                    return;
                case Etat.aucun:
                    ctlDocumentList.Enabled = false;
                    ctlDocumentList.MenuAccessRight = CtlDocumentList.AccessRightMenu.NONE;
                    return;
                default:
                    return;
            }
        }

        /// <summary>
        /// Unlike FiltreNote.IsSystemNoteType, logbook counts as a system type here.
        /// </summary>
        private bool IsSystemNoteType( T_Type typeNote)
        {
            if (typeNote == null)
                return false;

            var typeNoteEnum = typeNote.NoteType;
            if (  typeNoteEnum == T_Type.NoteTypes.TransmissionFromCN
                || typeNoteEnum == T_Type.NoteTypes.TransmissionToCN
                || typeNoteEnum == T_Type.NoteTypes.ParametersOfCN
                || typeNoteEnum == T_Type.NoteTypes.Logbook)
                return true;
            return false;
        }

        #region Méthodes

        private void ComboAlarme_SelectedIndexChanged(object sender, EventArgs e)
        {
        }

        private void ComboEnvoi_SelectedIndexChanged(object sender, EventArgs e)
        {
        }

        private void comboEnvoi_VisibleChanged(object sender, EventArgs eventArgs)
        {
        }

        private void SetVisibilityDestination(bool visible)
        {
        }

        /// <summary>
        /// Rights are applied to visibility and enablement only, and the handlers repeat their own
        /// checks on Droit where it matters, as in DgNotes_CellDoubleClick.
        /// </summary>
        private void SetDisplayByRights()
        {
            // The restricted version never shows purge, and the level branches below leave it
            // hidden.
            if (Globals.PluginParams.IsRestrictedVersion)
            {
                this.miPurge.Visible = false;
                this.miPurge.Enabled = false;
            }

            // Level 3 gets global purge, parameters and, with machine documentation,
            // administration. Level 2 can add notes and purge its own. Level 1 can only view. Any
            // other level disables both panels.
            switch (this.fUtilisateur.Droit)
            {
                case Globals.DR_ADMIN:
                    this.miAjoutNote.Visible = true;
                    if (!Globals.PluginParams.IsRestrictedVersion)
                    {
                        this.miPurge.Visible = true;
                        // Only this level enables the global purge, and all other levels leave it
                        // disabled.
                        this.miPurgeGlobale.Enabled = true;
                        this.miPurgeSesNotes.Enabled = true;
                    }
                    this.panListe.Enabled = true;
                    this.panNotification.Enabled = true;
                    this.miFiltre.Visible = true;
                    this.miParameters.Visible = true;
                    if (Globals.PluginParams.HasMachineDoc)
                    {
                        this.miAdministration.Visible = true;
                        this.miGenerateDoc.Visible = true;
                    }
                    else
                    {
                        this.miAdministration.Visible = false;
                        this.miGenerateDoc.Visible = false;
                    }
                    break;
                case Globals.DR_USER:
                    this.miAjoutNote.Visible = true;
                    if (!Globals.PluginParams.IsRestrictedVersion)
                    {
                        this.miPurge.Visible = true;
                        this.miPurgeGlobale.Enabled = false;
                        this.miPurgeSesNotes.Enabled = true;
                    }
                    this.panListe.Enabled = true;
                    this.panNotification.Enabled = true;
                    this.miFiltre.Visible = true;
                    this.miParameters.Visible = false;
                    this.miAdministration.Visible = false;
                    this.miGenerateDoc.Visible = false;
                    break;
                case Globals.DR_ALL:
                    this.miAjoutNote.Visible = false;
                    if (!Globals.PluginParams.IsRestrictedVersion)
                    {
                        this.miPurge.Visible = false;
                        this.miPurgeGlobale.Enabled = false;
                        this.miPurgeSesNotes.Enabled = false;
                    }
                    this.panListe.Enabled = true;
                    this.panNotification.Enabled = true;
                    this.miFiltre.Visible = true;
                    this.miParameters.Visible = false;
                    this.miAdministration.Visible = false;
                    this.miGenerateDoc.Visible = false;
                    break;
                default:
                    this.miAjoutNote.Visible = false;
                    if (!Globals.PluginParams.IsRestrictedVersion)
                    {
                        this.miPurge.Visible = false;
                        this.miPurgeGlobale.Enabled = false;
                        this.miPurgeSesNotes.Enabled = false;
                    }
                    // With both panels disabled, neither grid can be used, and the filter menu is
                    // hidden as well.
                    this.panListe.Enabled = false;
                    this.panNotification.Enabled = false;
                    this.miFiltre.Visible = false;
                    this.miParameters.Visible = false;
                    this.miAdministration.Visible = false;
                    this.miGenerateDoc.Visible = false;
                    break;
            }
        }

        private void MajListeUsers()
        {
            this.ctlNote.UpdateUserList();
        }

        private void OrderColumns()
        {
            //dgNotes
            try
            {
                // Only DisplayIndex changes, while the Columns collection keeps the designer
                // order, so the ColumnIndex comparisons in the click handlers still match the
                // designer indexes.
                var columns = new DataGridViewColumn[]
                {
                    this.dgNotesColImgNiv,
                    this.dgNotesColAll,
                    this.dgNotesColType,
                    this.dgNoteColLinkedObj,
                    this.dgNotesColTitre,
                    this.dgNotesColCreateur,
                    this.dgNotesColDateModification,
                    this.dgNotesColDestinataires,
                    this.dgNotesColDel
                };
                this.OrderColumns( this.dgNotes, columns);
            }
            catch { }
            // dgAlarmes
            try
            {
                // The hidden ID, level and type columns of the alarm grid are not listed, since
                // their positions have no visible effect.
                var columns = new DataGridViewColumn[]
                {
                    this.dgAlarmesColImgNiv,
                    this.dgAlarmesColAll,
                    this.dgAlarmesColTitre,
                    this.dgAlarmesColCreateur,
                    this.dgAlarmesColDestinataire,
                    this.dgAlarmesColAfficher,
                    this.dgAlarmesColQuittance
                };
                this.OrderColumns( this.dgAlarmes, columns);
            }
            catch { }
        }

        private void OrderColumns( DataGridView dataGridView, DataGridViewColumn[] columns)
        {
            int displayIndex = 0;
            foreach( DataGridViewColumn col in columns)
            {
                // Columns are looked up by name, and the displayed positions follow the array
                // order from 0.
                dataGridView.Columns[col.Name].DisplayIndex = displayIndex++;
            }
        }

        /// <summary>
        /// Replaces stored values with what the cell shows: an icon for the level, a colour and
        /// label for the type, a formatted date, and a summary of the recipients. The bound values
        /// of other columns pass through unchanged.
        /// </summary>
        private void DgNotes_CellFormatting(object sender, DataGridViewCellFormattingEventArgs eventArgs)
        {
            if( sender == this.dgNotes)
            {
                DataGridViewColumn col = this.dgNotes.Columns[eventArgs.ColumnIndex];
                // Rows beyond the current row count, and rows whose bound item is not a T_Note,
                // are skipped without formatting.
                if (col != null && eventArgs.RowIndex < this.dgNotes.Rows.Count)
                {
                    T_Note note;
                    try
                    {
                        note = (T_Note) this.dgNotes.Rows[eventArgs.RowIndex].DataBoundItem;
                    }
                    catch
                    {
                        note = null;
                    }
                    if (note == null)
                        return;

                    // Example: a standard note at NIV_MOYEN gets icoMoyen, while a logbook note
                    // gets icoSystem whatever its level. A standard note whose level matches none
                    // of the three cases shows no image.
                    if (col.Equals(this.dgNotesColImgNiv))
                    {
                        // Only standard notes show a level icon. Every other type gets the system
                        // icon whatever its level.
                        if( T_Type.NoteTypes.Standard == note.T_Type.NoteType)
                        {
                            Image value = null;
                            switch (note.NivImportance)
                            {
                                case Globals.NIV_ELEVE:
                                    value = icoEleve;
                                    break;
                                case Globals.NIV_MOYEN:
                                    value = icoMoyen;
                                    break;
                                case Globals.NIV_FAIBLE:
                                    value = icoFaible;
                                    break;
                                default:
                                    break;
                            }
                            eventArgs.Value = value;
                        }
                        else
                        {
                            eventArgs.Value = icoSystem;
                        }
                    }
                    else if( col.Equals(this.dgNotesColType))
                    {
                        // With machine documentation, transmission-to-CN notes are relabelled and
                        // coloured as documentation. Without it, the two CN directions only get
                        // their colours.
                        if( Globals.PluginParams.HasMachineDoc)
                        {
                            if (T_Type.NoteTypes.TransmissionToCN == note.T_Type.NoteType)
                            {
                                eventArgs.CellStyle.BackColor = NoteModel.COLOR_DOCUMENTATION;
                                // The label is fixed French text, not a localized message.
                                eventArgs.Value = "Documentation installation";
                            }
                        }
                        else
                        {
                            if (T_Type.NoteTypes.TransmissionFromCN == note.T_Type.NoteType)
                            {
                                eventArgs.CellStyle.BackColor = NoteModel.COLOR_TRANSMISSION_FROM_CN;
                            }
                            else if (T_Type.NoteTypes.TransmissionToCN == note.T_Type.NoteType)
                            {
                                eventArgs.CellStyle.BackColor = NoteModel.COLOR_TRANSMISSION_TO_CN;
                            }
                        }
                    
                    }
                    else if (col.Equals(this.dgNotesColDateModification))
                    {
                        var modifDate = note.DateModification;
                        // Never-modified notes show their creation date in this column.
                        if (modifDate == null)
                        {
                            eventArgs.Value = this.Format(note.DateCreation);
                        }
                        else
                        {
                            eventArgs.Value = this.Format(modifDate.Value);    
                        }
                    }
                    else if( col.Equals(this.dgNotesColDestinataires))
                    {
                        // Recipients are loaded lazily, on the first formatting of this cell.
                        if( note.Note_Destinataire.IsLoaded == false)
                        {
                            // The first display loads the recipients through the entity's context,
                            // and later formatting reuses the loaded collection.
                            note.Note_Destinataire.Load();
                        }
                        // With no recipient, the cell is left empty.
                        if( note.Note_Destinataire.Count == 0)
                        {
                            eventArgs.Value = "";
                        }
                        else if( note.Note_Destinataire.Count == 1)
                        {
                            // Shows "name (acknowledged/total)". Example: 3 recipients of whom 1
                            // acknowledged gives "Plusieurs (1/3)". The format puts argument 2
                            // before argument 1 so the acknowledged count comes first.
                            eventArgs.Value = string.Format("{0} ({2}/{1})", 
                                note.Note_Destinataire.First().T_User.Utilisateur, 
                                note.Note_Destinataire.Count,
                                note.Note_Destinataire.Count(e => e.Quittance.HasValue) 
                                );
                        }
                        else
                        {
                            eventArgs.Value = string.Format("{0} ({2}/{1})",
                                "Plusieurs",
                                note.Note_Destinataire.Count,
                                note.Note_Destinataire.Count(e => e.Quittance.HasValue)
                                );
                        }
                    }
                }
            }
        }

        private string Format( DateTime value)
        {
            // Fixed pattern in the invariant culture, independent of the user's regional settings:
            // day.month.year, then 24-hour time with seconds.
            return value.ToString("dd.MM.yyyy HH:mm:ss", CultureInfo.InvariantCulture);
        }

        private void dgAlarmes_CellFormatting(object sender, DataGridViewCellFormattingEventArgs eventArgs)
        {
            if (sender == this.dgAlarmes)
            {
                // The icon column is not bound to any field, so its image is chosen here from the
                // level held in the same row.
                if (this.dgAlarmes.Columns[eventArgs.ColumnIndex].Name.Equals(this.dgAlarmesColImgNiv.Name))
                {
                    Image value = null;
                    // The level comes from the hidden NivImportance column. Null, or any value
                    // outside 1..3, leaves the cell without an icon.
                    int? level = (int?) this.dgAlarmes.Rows[eventArgs.RowIndex].Cells[this.dgAlarmesColNiv.Name].Value;
                    if ( level != null)
                    {
                        switch( level.Value)
                        {
                            case Globals.NIV_ELEVE:
                                value = icoEleve;
                                break;
                            case Globals.NIV_MOYEN:
                                value = icoMoyen;
                                break;
                            case Globals.NIV_FAIBLE:
                                value = icoFaible;
                                break;
                            default:
                                break;
                        }
                    }
                    eventArgs.Value = value;
                }
            }
        }

        /// <summary>
        /// Deselects the current row in both of the ways a grid reports it.
        /// </summary>
        private void UnselectCurrentRow(DataGridView dataGridView)
        {
            int curIndex = -1;
            if (dataGridView.CurrentRow != null)
            {
                curIndex = dataGridView.CurrentRow.Index;
                dataGridView.CurrentRow.Selected = false;
            }
            if (dataGridView.Rows.Count > 0 && curIndex != -1)
            {
                dataGridView.Rows[curIndex].Selected = false;
            }
        }

        /// <summary>
        /// réinitialise l'affichage au vide
        /// </summary>
        private void ResetDisplayNote()
        {
            // Clears both the note detail and the document list.
            this.RefreshDisplayNote(null);
        }

        /// <summary>
        /// Adds or updates the current team's entry in a logbook note. It parses the stored XML,
        /// finds the team on shift now for the selected object, lets the user edit the entry in
        /// FormInputDialog, and writes the whole logbook back.
        /// </summary>
        private void ProcessLogbookEntry(T_Note note)
        {
            ObjectSelectedData dbObjSelData = this.fMainSelectedObjData;
            if (dbObjSelData == null)
            {
                return;
            }
            Logbook logbook = new Logbook();
            logbook.XmlRead(note.Note);

            // A single timestamp is used both for the team lookup and as the entry's time, so the
            // two always agree.
            DateTime dateTimeStamp = DateTime.Now;
            CalendarTeam team;
            try
            {
                team = this.GetTeam(dbObjSelData, dateTimeStamp);
            }
            catch (Exception)
            {
                MessageBox.Show("Problème lors de la récupération du calendriers des équipes");
                return;
            }
            Logbook.LogbookEntry entry = null;
            bool addTeamEntry = false;
            // A logbook holds at most one entry per consecutive team. When the last entry belongs
            // to the current team, a copy of it is edited and written back through
            // UpdateLogbookEntry. Otherwise a fresh entry is started and appended.
            if (logbook.Entries.Count() == 0)
            {
                addTeamEntry = true;
                entry = new Logbook.LogbookEntry();
                entry.TeamData = team;
            }
            else
            {
                addTeamEntry = false;
                // Only team equality with the current team decides whether the last entry is
                // reused. Example: if the last entry is team 2 and team 2 is still on shift, that
                // entry is edited; if team 3 has started, a new entry is appended.
                entry = new Logbook.LogbookEntry(logbook.Entries[logbook.Entries.Count() - 1]);
                if (team.Equals(entry.TeamData) == false)
                {
                    addTeamEntry = true;
                    entry = new Logbook.LogbookEntry();
                    entry.TeamData = team;
                }
            }

            // Timestamp and user are overwritten on every edit, so an updated entry shows the last
            // writer, not the first.
            entry.Timestamp = dateTimeStamp;
            entry.User = this.fUtilisateur.Utilisateur;
            String title = this.GetTeamText(entry.TeamData);


            // The logbook is changed and the note saved only when the dialog returns OK, and a
            // cancel leaves the note as it was.
            using (FormInputDialog form = new FormInputDialog(entry, title))
            {
                form.Text = note.Titre;
                if (form.ShowDialog(this) == System.Windows.Forms.DialogResult.OK)
                {
                    if (addTeamEntry)
                    {
                        logbook.AddLogbookEntry(entry);
                    }
                    else
                    {
                        logbook.UpdateLogbookEntry(entry);
                    }

                    // The whole logbook is serialized back into Note. A logbook note keeps its
                    // content only as this XML text.
                    note.Note = this.SerializeLogbook(logbook);
                    // The detail pane is refreshed after saving so that it renders the new XML
                    // through the logbook converter.
                    this.SaveNote(note);

                    //rafraichit
                    this.RefreshDisplayNote(note);
                }
            }

        }

        /// <summary>
        /// Asks the database connector for the team on shift at dateTime, using the selected
        /// object's server ID, workshop code and machine code, and builds a CalendarTeam from the
        /// first result row.
        /// </summary>
        private CalendarTeam GetTeam(ObjectSelectedData objSelectData, DateTime dateTime)
        {
            int serverId;
            string atelierCode;
            string machineCode;
            switch (objSelectData.ObjectType)
            {
                case DBAcces.DBType.machine:
                    MainMachine machine = (MainMachine)objSelectData.ObjSelected;
                    serverId = machine.Serveur.ServeurID;
                    // For a machine, the workshop code is the name of its group.
                    atelierCode = machine.Groupe.Name;
                    machineCode = machine.Name;
                    break;
                case DBAcces.DBType.atelier:
                    MainAtelier atelier = (MainAtelier)objSelectData.ObjSelected;
                    serverId = atelier.Serveur.ServeurID;
                    atelierCode = atelier.Name;
                    machineCode = string.Empty;
                    break;
                case DBAcces.DBType.serveur:
                    MainServeur serveur = (MainServeur)objSelectData.ObjSelected;
                    serverId = serveur.ServeurID;
                    atelierCode = "ALL";
                    machineCode = string.Empty;
                    break;
                default:
                    serverId = 0;
                    atelierCode = string.Empty;
                    machineCode = string.Empty;
                    break;
            }
            CalendarTeam calendarTeam;
            // Server 0 with empty codes is used for company and custom-group selections, "ALL" as
            // workshop code for a server.
            if (Globals.DbConnector.GetTeam(dateTime, serverId, atelierCode, machineCode, out string[] results))
            {
                if (results.Length > 0)
                {
                    // Splitting on the characters of Environment.NewLine ("\r\n" on Windows) cuts
                    // at every '\r' and at every '\n'. In CRLF text this puts an empty entry
                    // between two lines, so text line n lands at index 2n, which is why only even
                    // indices are read. Fewer than 11 entries, a non-numeric team number or a date
                    // not in the "s" pattern (yyyy-MM-ddTHH:mm:ss) throws here.
                    // ProcessLogbookEntry catches that as a calendar error.
                    string[] tempTableau = results[0].Split("\r\n".ToCharArray()); // CR and LF, as on Windows (Mono: NewLine is "\n")

                    string teamPlace = tempTableau[4];
                    int teamNr = Convert.ToInt32(tempTableau[6]);
                    DateTime fromDateTime = DateTime.ParseExact(tempTableau[8], "s", CultureInfo.InvariantCulture);
                    DateTime toDateTime = DateTime.ParseExact(tempTableau[10], "s", CultureInfo.InvariantCulture);
                    calendarTeam = new CalendarTeam(teamNr, teamPlace);
                    calendarTeam.FromDate = fromDateTime;
                    calendarTeam.ToDate = toDateTime;
                }
                else
                {
                    // No calendar row for this moment gives a team built by the parameterless
                    // constructor.
                    calendarTeam = new CalendarTeam();
                }
            }
            else
            {
                // A failed lookup surfaces as an exception. ProcessLogbookEntry turns it into a
                // message box and edits nothing.
                throw new Exception();
            }
            return calendarTeam;
        }

        private string GetTeamText(CalendarTeam team)
        {
            string teamText;
            // -1 means no team and 0 the night shift. Example: team 2 from 06:00 to 14:00 gives
            // "Équipe N° 2 du <short date> de 06:00 à 14:00".
            if (team.TeamNr == -1)
            {
                teamText = "Pas d'équipe";
            }
            else if (team.TeamNr == 0)
            {
                // The night shift shows only its start date, in the current culture's short date
                // pattern.
                teamText = string.Format("Équipe de nuit du {0:d} de {0:HH:mm} à {1:HH:mm}", team.FromDate, team.ToDate);
            }
            else
            {
                teamText = string.Format("Équipe N° {0} du {1:d} de {1:HH:mm} à {2:HH:mm}", team.TeamNr, team.FromDate, team.ToDate);
            }
            return teamText;
        }

        private void miFiltreNote_Click( object sender, EventArgs eventArgs)
        {
            // Each branch flips one filter flag and redraws that item's icon. Any other sender
            // only triggers the refresh and the save below.
            if (sender == this.miFiltreSystemNote)
            {
                this.filtre.System = !this.filtre.System;
                // CheckOnClick has already toggled Checked before Click fires. Assigning it from
                // the filter keeps the menu and the filter in agreement.
                this.miFiltreSystemNote.Checked = this.filtre.System;
                this.RefreshFilterMenu(this.miFiltreSystemNote);
            }
            else if( sender == this.miFiltreStandardNote)
            {
                this.filtre.Standard = !this.filtre.Standard;
                this.miFiltreStandardNote.Checked = this.filtre.Standard;
                this.RefreshFilterMenu(this.miFiltreStandardNote);
            }
            else if (sender == this.miFiltreLogbookNote)
            {
                this.filtre.Logbook = !this.filtre.Logbook;
                this.miFiltreLogbookNote.Checked = this.filtre.Logbook;
                this.RefreshFilterMenu(this.miFiltreLogbookNote);
            }
            else if (sender == this.miFiltreAlarmNote)
            {
                this.filtre.Alarm = !this.filtre.Alarm;
                this.miFiltreAlarmNote.Checked = this.filtre.Alarm;
                this.RefreshFilterMenu(this.miFiltreAlarmNote);
            }
            // The list is refreshed first, then the flags are persisted.
            this.FilterChanged(this.filtre);
            this.filtre.Save();
        }

        /// <summary>
        /// Aligns the four toolbar toggles with the loaded filter. In the restricted version the
        /// mask bits set visibility. Example: mask 4 shows the logbook and system items and hides
        /// the standard and alarm items.
        /// </summary>
        private void RefreshFilterMenu()
        {
            if( Globals.PluginParams.IsRestrictedVersion)
            {
                int mask = Globals.PluginParams.RestrictedVersionMask;

                this.miFiltreStandardNote.Visible = (mask & 2) != 0;
                if (this.miFiltreStandardNote.Visible)
                {
                    this.RefreshFilterMenu(this.miFiltreStandardNote);
                }
                this.miFiltreLogbookNote.Visible = (mask & 4) != 0;
                if (this.miFiltreLogbookNote.Visible)
                {
                    this.miFiltreLogbookNote.Checked = this.filtre.Logbook;
                }
                // In the restricted version the system filter is offered only when standard or
                // logbook notes are available, and the alarm filter never is.
                this.miFiltreSystemNote.Visible = this.miFiltreStandardNote.Visible || this.miFiltreLogbookNote.Visible;
                if (this.miFiltreSystemNote.Visible)
                {
                    this.RefreshFilterMenu(this.miFiltreSystemNote);
                }
                this.miFiltreAlarmNote.Visible = false;
            }
            else
            {
                this.miFiltreSystemNote.Checked = this.filtre.System;
                this.RefreshFilterMenu(this.miFiltreSystemNote);
                this.miFiltreStandardNote.Checked = this.filtre.Standard;
                this.RefreshFilterMenu(this.miFiltreStandardNote);
                this.miFiltreLogbookNote.Checked = this.filtre.Logbook;
                this.RefreshFilterMenu(this.miFiltreLogbookNote);
                this.miFiltreAlarmNote.Checked = this.filtre.Alarm;
                this.RefreshFilterMenu(this.miFiltreAlarmNote);
            }
        }
        private void RefreshFilterMenu( ToolStripMenuItem menuItem)
        {
            // Resource key is the item's Tag, with "_on" appended when checked. Example:
            // "filter_note_system" checked gives "filter_note_system_on". The tag and the resource
            // names must stay in step.
            string key = menuItem.Tag.ToString() + (menuItem.Checked? "_on" : "");
            // ResourceManager.GetObject returns null for an unknown name, which leaves the item
            // without an image.
            Image image = (Image)AlraLio.Properties.Resources.ResourceManager.GetObject(key, CultureInfo.InvariantCulture);
            menuItem.Image = image;
        }

        private void filtre_PropertyChanged(object sender, PropertyChangedEventArgs eventArgs)
        {
            // Only System is mirrored back to the menu when the filter changes elsewhere, for
            // example from the filter window.
            if( eventArgs.PropertyName.Equals("System"))
            {
                this.miFiltreSystemNote.Checked = this.filtre.System;
                this.RefreshFilterMenu(this.miFiltreSystemNote);
            }
        }

        private bool SaveNote( T_Note note)
        {
            bool ok;
            // Modified notes get a modification stamp, new notes have it cleared. Unchanged or
            // detached notes are not written and count as success. An insert is always reported as
            // success.
            if (note.EntityState == EntityState.Modified)
            {
                note.DateModification = DateTime.Now;
                ok = DBAcces.ModifNote(note);
            }
            else if (note.EntityState == EntityState.Added)
            {
                note.DateModification = null;
                DBAcces.AjoutNote(note);
                ok = true;
            }
            else
            {
                ok = true;
            }
            return ok;
        }

        private bool SaveNoteDestinataires( EntityCollection<Note_Destinataire> noteDestinataires)
        {
            bool ok = true;
            Note_Destinataire[] destinataires = noteDestinataires.ToArray();
            for (int i = destinataires.Length - 1; i >= 0; i--)
            {
                if (!this.SaveNoteDestinataire(destinataires[i]))
                {
                    ok = false;
                }
            }
            return ok;
        }

        /// <summary>
        /// Dispatches on the entity state. Unchanged or detached rows are not written and count as
        /// success.
        /// </summary>
        private bool SaveNoteDestinataire( Note_Destinataire noteDestinataire)
        {
            bool ok;
            if (noteDestinataire.EntityState == EntityState.Modified)
            {
                ok = DBAcces.ModifNoteDestinataire(noteDestinataire);
            }
            else if (noteDestinataire.EntityState == EntityState.Added)
            {
                ok = DBAcces.AjoutNoteDestinataire(noteDestinataire);
            }
            else if (noteDestinataire.EntityState == EntityState.Deleted)
            {
                ok = DBAcces.SupprNoteDestinataire(noteDestinataire);
            }
            else
            {
                ok = true;
            }
            // Stored by the plant server: the context then holds the row as the database does (else a
            // recipient added stays Added beside the row read back, and one removed blocks adding it again).
            ObjectStateEntry entry;
            if (ok && Globals.DbConnector.DbEntities.ObjectStateManager.TryGetObjectStateEntry(noteDestinataire, out entry)) entry.AcceptChanges();
            return ok;
        }

        private string SerializeLogbook(Logbook logbook)
        {
            return logbook.XmlWrite();
        }

        private Logbook DeSerializeLogbook(string xmlText)
        {
            Logbook logbook = new Logbook();
            logbook.XmlRead(xmlText);
            return logbook;
        }

        /// <summary>
        /// Raised by the detail control when the user asks to see the recipients of the displayed
        /// note.
        /// </summary>
        private void ctlNote_ShowingDestinataire( object sender, NoteEventArgs eventArgs)
        {
            if( sender == this.ctlNote)
            {
                this.ShowDestinataires( eventArgs.Note);
            }
        }

        /// <summary>
        /// Opens the recipients read-only, whatever the note's state.
        /// </summary>
        private void ShowDestinataires( NoteModel noteModel)
        {
            FormDestinataire formDest = new FormDestinataire();
            formDest.EtatEdition = AlraLio.Etat.aff;
            Destinataires destinataires = new Destinataires(noteModel, true);
            List<DestinataireModel> dataSource = destinataires.GetList();
            formDest.DataSource = dataSource;
            formDest.ShowDialog(this);
        }

        /// <summary>
        /// Every model gets the logbook and template converters, so it can render both kinds of
        /// note text.
        /// </summary>
        private NoteModel CreateNoteModel( T_Note note, AlraLio.Etat etat)
        {
            return new NoteModel(note, etat)
                {
                    ConvertLogbook = this.converterForLogbook.Convert,
                    ConvertTemplate = this.converterForTemplate.Convert
                };
        }

        #endregion Méthodes

        private void splitContFiltre_SplitterMoved(object sender, SplitterEventArgs e)
        {

        }

        /// <summary>
        /// Picks the documentation folder from the server configuration, runs FormGenerateDoc in
        /// it, and then reloads everything for the current object.
        /// </summary>
        private void miGenerateDoc_Click(object sender, EventArgs e)
        {
            if (Globals.UserLogin.HasRightForFeatureWithPasswordConfirm("", 0, "title", "message"))
            {
                // Servers are read with their company included and ordered by ID, and each Count
                // and First call runs its own query.
                var srvQuery = Globals.DbConnector.DbEntities.T_Serveur.Include("T_Entreprise").OrderBy(s => s.ID);
                if (srvQuery == null || srvQuery.Count() == 0)
                {
                    MessageBox.Show(this, "No server defined", "Error", MessageBoxButtons.OK);
                    return;
                }

                string path;
                // One server takes its folder under that server's BinDir. Several servers use the
                // configured multi-server path, which must not be blank.
                if (srvQuery.Count() == 1)
                {
                    var entreprise = new MainEntreprise(srvQuery.First().T_Entreprise);
                    var mainSrv = new MainServeur(srvQuery.First(), entreprise);
                    var desc = mainSrv.GlobalParam;
                    string lang = "F";
                    // The language comes from the second GlobalParam entry, "F" when there is
                    // none. "D" selects the "Dokumentation" folder, anything else "Documentation".
                    if( desc.Length > 1)
                    {
                        lang = desc[1].Trim();
                    }
                    string docLang;
                    if( lang.Equals("D", StringComparison.OrdinalIgnoreCase))
                    {
                        docLang = "SOFTWARE\\Dokumentation\\EvdeRex";
                    }
                    else
                    {
                        docLang = "SOFTWARE\\Documentation\\EvdeRex";
                    }
                    // Example: language D gives <BinDir>\SOFTWARE\Dokumentation\EvdeRex, and any
                    // other language gives the Documentation variant. The folder must already
                    // exist.
                    path = Path.Combine(mainSrv.BinDir, docLang);
                    if( Directory.Exists(path) == false)
                    {
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_61", path));
                        return;
                    }
                }
                else
                {
                    path = Globals.PluginParams.DocPathMultiServer;
                    if( string.IsNullOrWhiteSpace(path))
                    {
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_65a"), Globals.Lang.GetMsg("msg_65b"));
                        return;
                    }
                }

                using (FormGenerateDoc f = new FormGenerateDoc(path, this.Utilisateur))
                {
                    f.ShowDialog();
                    // Reassigning the current object reloads notes, alarms and the detail pane
                    // after generation.
                    this.ObjSelected = this.ObjSelected;
                }
            }
        }

        /// <summary>
        /// Disposes the designer components container, then lets the base control dispose itself
        /// and its child controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        /// Layout: a menu strip on top, then nested horizontal splitters holding the notes grid,
        /// the note detail above the document list, and the alarm panel at the bottom. The filter
        /// toggles carry the resource name prefix in their Tag, and the column Name values are what
        /// the handlers look up.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainInterface));
            this.lbNomObj = new System.Windows.Forms.Label();
            this.lLogin = new System.Windows.Forms.Label();
            this.menu = new System.Windows.Forms.MenuStrip();
            this.miFiltre = new System.Windows.Forms.ToolStripMenuItem();
            this.miAfFiltre = new System.Windows.Forms.ToolStripMenuItem();
            this.miFiltreSystemNote = new System.Windows.Forms.ToolStripMenuItem();
            this.miFiltreStandardNote = new System.Windows.Forms.ToolStripMenuItem();
            this.miFiltreLogbookNote = new System.Windows.Forms.ToolStripMenuItem();
            this.miFiltreAlarmNote = new System.Windows.Forms.ToolStripMenuItem();
            this.miAjoutNote = new System.Windows.Forms.ToolStripMenuItem();
            this.miAjoutNoteStandard = new System.Windows.Forms.ToolStripMenuItem();
            this.miAjoutNoteLogbook = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.miAjoutNoteTransmToCN = new System.Windows.Forms.ToolStripMenuItem();
            this.miAjoutNoteTransmFromCN = new System.Windows.Forms.ToolStripMenuItem();
            this.miAjoutNoteParametersCN = new System.Windows.Forms.ToolStripMenuItem();
            this.miPurge = new System.Windows.Forms.ToolStripMenuItem();
            this.miPurgeSesNotes = new System.Windows.Forms.ToolStripMenuItem();
            this.miPurgeGlobale = new System.Windows.Forms.ToolStripMenuItem();
            this.miPurgeLogbook = new System.Windows.Forms.ToolStripMenuItem();
            this.miParameters = new System.Windows.Forms.ToolStripMenuItem();
            this.miTypeNote = new System.Windows.Forms.ToolStripMenuItem();
            this.miTypeDocument = new System.Windows.Forms.ToolStripMenuItem();
            this.miAdministration = new System.Windows.Forms.ToolStripMenuItem();
            this.miGenerateDoc = new System.Windows.Forms.ToolStripMenuItem();
            this.splitContFiltre = new System.Windows.Forms.SplitContainer();
            this.panListe = new System.Windows.Forms.Panel();
            this.dgNotes = new System.Windows.Forms.DataGridView();
            this.dgNotesColImgNiv = new System.Windows.Forms.DataGridViewImageColumn();
            this.dgNotesColAll = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.dgNotesColType = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgNotesColTitre = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgNoteColLinkedObj = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgNotesColCreateur = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgNotesColDestinataires = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgNotesColDateModification = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgNotesColAfficher = new System.Windows.Forms.DataGridViewButtonColumn();
            this.dgNotesColDel = new System.Windows.Forms.DataGridViewImageColumn();
            this.splitContAlarme = new System.Windows.Forms.SplitContainer();
            this.splitContContent = new System.Windows.Forms.SplitContainer();
            this.ctlNote = new CtlNote();
            this.ctlDocumentList = new CtlDocumentList();
            this.panNotification = new System.Windows.Forms.Panel();
            this.btnValidQuit = new System.Windows.Forms.Button();
            this.lbNotification = new System.Windows.Forms.Label();
            this.dgAlarmes = new System.Windows.Forms.DataGridView();
            this.dgAlarmesColID = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgAlarmesColNiv = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgAlarmesColImgNiv = new System.Windows.Forms.DataGridViewImageColumn();
            this.dgAlarmesColAll = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.dgAlarmesColTitre = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgAlarmesColCreateur = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgAlarmesColDestinataire = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgAlarmesColAfficher = new System.Windows.Forms.DataGridViewButtonColumn();
            this.dgAlarmesColQuittance = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.dgAlarmesColType = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.toolLogin = new System.Windows.Forms.ToolTip(this.components);
            this.dataGridViewImageColumn1 = new System.Windows.Forms.DataGridViewImageColumn();
            this.pInfoTopPanel = new System.Windows.Forms.Panel();
            this.menu.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContFiltre)).BeginInit();
            this.splitContFiltre.Panel1.SuspendLayout();
            this.splitContFiltre.Panel2.SuspendLayout();
            this.splitContFiltre.SuspendLayout();
            this.panListe.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgNotes)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.splitContAlarme)).BeginInit();
            this.splitContAlarme.Panel1.SuspendLayout();
            this.splitContAlarme.Panel2.SuspendLayout();
            this.splitContAlarme.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContContent)).BeginInit();
            this.splitContContent.Panel1.SuspendLayout();
            this.splitContContent.Panel2.SuspendLayout();
            this.splitContContent.SuspendLayout();
            this.panNotification.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgAlarmes)).BeginInit();
            this.pInfoTopPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // lbNomObj
            // 
            this.lbNomObj.AutoEllipsis = true;
            this.lbNomObj.BackColor = System.Drawing.SystemColors.Control;
            this.lbNomObj.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lbNomObj.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbNomObj.ForeColor = System.Drawing.SystemColors.Desktop;
            this.lbNomObj.Location = new System.Drawing.Point(121, 0);
            this.lbNomObj.Name = "lbNomObj";
            this.lbNomObj.Size = new System.Drawing.Size(109, 24);
            this.lbNomObj.TabIndex = 34;
            this.lbNomObj.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.lbNomObj.UseMnemonic = false;
            // 
            // lLogin
            // 
            this.lLogin.BackColor = System.Drawing.SystemColors.Control;
            this.lLogin.Dock = System.Windows.Forms.DockStyle.Left;
            this.lLogin.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lLogin.ForeColor = System.Drawing.SystemColors.Desktop;
            this.lLogin.Location = new System.Drawing.Point(0, 0);
            this.lLogin.Name = "lLogin";
            this.lLogin.Size = new System.Drawing.Size(121, 24);
            this.lLogin.TabIndex = 34;
            this.lLogin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lLogin.UseMnemonic = false;
            // 
            // menu
            // 
            this.menu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.miFiltre,
            this.miFiltreSystemNote,
            this.miFiltreStandardNote,
            this.miFiltreLogbookNote,
            this.miFiltreAlarmNote,
            this.miAjoutNote,
            this.miPurge,
            this.miParameters,
            this.miAdministration});
            this.menu.Location = new System.Drawing.Point(0, 0);
            this.menu.Name = "menu";
            this.menu.ShowItemToolTips = true;
            this.menu.Size = new System.Drawing.Size(806, 24);
            this.menu.TabIndex = 35;
            this.menu.Text = "menuStrip1";
            // 
            // miFiltre
            // 
            this.miFiltre.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.miAfFiltre});
            this.miFiltre.Name = "miFiltre";
            this.miFiltre.Size = new System.Drawing.Size(45, 20);
            this.miFiltre.Text = "Filtre";
            this.miFiltre.Visible = false;
            // 
            // miAfFiltre
            // 
            this.miAfFiltre.Name = "miAfFiltre";
            this.miAfFiltre.Size = new System.Drawing.Size(165, 22);
            this.miAfFiltre.Text = "Afficher les filtres";
            this.miAfFiltre.Click += new System.EventHandler(this.MiAffFiltre_Click);
            // 
            // miFiltreSystemNote
            // 
            this.miFiltreSystemNote.Checked = true;
            this.miFiltreSystemNote.CheckOnClick = true;
            this.miFiltreSystemNote.CheckState = System.Windows.Forms.CheckState.Checked;
            this.miFiltreSystemNote.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.miFiltreSystemNote.Image = global::AlraLio.Properties.Resources.filter_note_system_on;
            this.miFiltreSystemNote.Name = "miFiltreSystemNote";
            this.miFiltreSystemNote.Size = new System.Drawing.Size(28, 20);
            this.miFiltreSystemNote.Tag = "filter_note_system";
            this.miFiltreSystemNote.Text = "filtreNoteSystem";
            this.miFiltreSystemNote.ToolTipText = "Filtre les notes système";
            this.miFiltreSystemNote.Click += new System.EventHandler(this.miFiltreNote_Click);
            // 
            // miFiltreStandardNote
            // 
            this.miFiltreStandardNote.Checked = true;
            this.miFiltreStandardNote.CheckOnClick = true;
            this.miFiltreStandardNote.CheckState = System.Windows.Forms.CheckState.Checked;
            this.miFiltreStandardNote.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.miFiltreStandardNote.Image = global::AlraLio.Properties.Resources.filter_note_station_on;
            this.miFiltreStandardNote.Name = "miFiltreStandardNote";
            this.miFiltreStandardNote.Size = new System.Drawing.Size(28, 20);
            this.miFiltreStandardNote.Tag = "filter_note_station";
            this.miFiltreStandardNote.Text = "filtreNoteStation";
            this.miFiltreStandardNote.ToolTipText = "Filtre les notes poste";
            this.miFiltreStandardNote.Click += new System.EventHandler(this.miFiltreNote_Click);
            // 
            // miFiltreLogbookNote
            // 
            this.miFiltreLogbookNote.Checked = true;
            this.miFiltreLogbookNote.CheckOnClick = true;
            this.miFiltreLogbookNote.CheckState = System.Windows.Forms.CheckState.Checked;
            this.miFiltreLogbookNote.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.miFiltreLogbookNote.Image = global::AlraLio.Properties.Resources.filter_note_logbook_on;
            this.miFiltreLogbookNote.Name = "miFiltreLogbookNote";
            this.miFiltreLogbookNote.Size = new System.Drawing.Size(28, 20);
            this.miFiltreLogbookNote.Tag = "filter_note_logbook";
            this.miFiltreLogbookNote.Text = "filtreNoteLogbook";
            this.miFiltreLogbookNote.ToolTipText = "Filtre Journal de bord";
            this.miFiltreLogbookNote.Click += new System.EventHandler(this.miFiltreNote_Click);
            // 
            // miFiltreAlarmNote
            // 
            this.miFiltreAlarmNote.Checked = true;
            this.miFiltreAlarmNote.CheckOnClick = true;
            this.miFiltreAlarmNote.CheckState = System.Windows.Forms.CheckState.Checked;
            this.miFiltreAlarmNote.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.miFiltreAlarmNote.Image = global::AlraLio.Properties.Resources.filter_note_alarm_on;
            this.miFiltreAlarmNote.Name = "miFiltreAlarmNote";
            this.miFiltreAlarmNote.Size = new System.Drawing.Size(28, 20);
            this.miFiltreAlarmNote.Tag = "filter_note_alarm";
            this.miFiltreAlarmNote.Text = "filtreNoteAlarm";
            this.miFiltreAlarmNote.ToolTipText = "Filtre les alarmes";
            this.miFiltreAlarmNote.Click += new System.EventHandler(this.miFiltreNote_Click);
            // 
            // miAjoutNote
            // 
            this.miAjoutNote.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.miAjoutNoteStandard,
            this.miAjoutNoteLogbook,
            this.toolStripSeparator1,
            this.miAjoutNoteTransmToCN,
            this.miAjoutNoteTransmFromCN,
            this.miAjoutNoteParametersCN});
            this.miAjoutNote.Name = "miAjoutNote";
            this.miAjoutNote.Size = new System.Drawing.Size(93, 20);
            this.miAjoutNote.Text = "Nouvelle note";
            this.miAjoutNote.Visible = false;
            this.miAjoutNote.DropDownOpened += new System.EventHandler(this.miAjoutNote_DropDownOpened);
            // 
            // miAjoutNoteStandard
            // 
            this.miAjoutNoteStandard.Name = "miAjoutNoteStandard";
            this.miAjoutNoteStandard.Size = new System.Drawing.Size(161, 22);
            this.miAjoutNoteStandard.Text = "Standard";
            this.miAjoutNoteStandard.Click += new System.EventHandler(this.MiAjoutNote_Click);
            // 
            // miAjoutNoteLogbook
            // 
            this.miAjoutNoteLogbook.Name = "miAjoutNoteLogbook";
            this.miAjoutNoteLogbook.Size = new System.Drawing.Size(161, 22);
            this.miAjoutNoteLogbook.Text = "Journal de bord";
            this.miAjoutNoteLogbook.Click += new System.EventHandler(this.MiAjoutNote_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(158, 6);
            // 
            // miAjoutNoteTransmToCN
            // 
            this.miAjoutNoteTransmToCN.Name = "miAjoutNoteTransmToCN";
            this.miAjoutNoteTransmToCN.Size = new System.Drawing.Size(161, 22);
            this.miAjoutNoteTransmToCN.Text = "Transm. vers CN";
            this.miAjoutNoteTransmToCN.Click += new System.EventHandler(this.MiAjoutNote_Click);
            // 
            // miAjoutNoteTransmFromCN
            // 
            this.miAjoutNoteTransmFromCN.Name = "miAjoutNoteTransmFromCN";
            this.miAjoutNoteTransmFromCN.Size = new System.Drawing.Size(161, 22);
            this.miAjoutNoteTransmFromCN.Text = "Transm. de CN";
            this.miAjoutNoteTransmFromCN.Click += new System.EventHandler(this.MiAjoutNote_Click);
            // 
            // miAjoutNoteParametersCN
            // 
            this.miAjoutNoteParametersCN.Name = "miAjoutNoteParametersCN";
            this.miAjoutNoteParametersCN.Size = new System.Drawing.Size(161, 22);
            this.miAjoutNoteParametersCN.Text = "Paramètres CN";
            this.miAjoutNoteParametersCN.Click += new System.EventHandler(this.MiAjoutNote_Click);
            // 
            // miPurge
            // 
            this.miPurge.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.miPurgeSesNotes,
            this.miPurgeGlobale,
            this.miPurgeLogbook});
            this.miPurge.Name = "miPurge";
            this.miPurge.Size = new System.Drawing.Size(50, 20);
            this.miPurge.Text = "Purge";
            this.miPurge.Visible = false;
            // 
            // miPurgeSesNotes
            // 
            this.miPurgeSesNotes.Name = "miPurgeSesNotes";
            this.miPurgeSesNotes.Size = new System.Drawing.Size(219, 22);
            this.miPurgeSesNotes.Text = "Purger ses propres notes";
            this.miPurgeSesNotes.Click += new System.EventHandler(this.MiPurgeSesNotes_Click);
            // 
            // miPurgeGlobale
            // 
            this.miPurgeGlobale.Enabled = false;
            this.miPurgeGlobale.Name = "miPurgeGlobale";
            this.miPurgeGlobale.Size = new System.Drawing.Size(219, 22);
            this.miPurgeGlobale.Text = "Purge globale";
            this.miPurgeGlobale.Click += new System.EventHandler(this.MiPurgeGlobale_Click);
            // 
            // miPurgeLogbook
            // 
            this.miPurgeLogbook.Enabled = false;
            this.miPurgeLogbook.Name = "miPurgeLogbook";
            this.miPurgeLogbook.Size = new System.Drawing.Size(219, 22);
            this.miPurgeLogbook.Text = "Purger les journaux de bord";
            // 
            // miParameters
            // 
            this.miParameters.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.miTypeNote,
            this.miTypeDocument});
            this.miParameters.Name = "miParameters";
            this.miParameters.Size = new System.Drawing.Size(78, 20);
            this.miParameters.Text = "Paramètres";
            this.miParameters.Visible = false;
            // 
            // miTypeNote
            // 
            this.miTypeNote.Name = "miTypeNote";
            this.miTypeNote.Size = new System.Drawing.Size(211, 22);
            this.miTypeNote.Text = "Gérer type de note...";
            this.miTypeNote.Click += new System.EventHandler(this.MiTypeNote_Click);
            // 
            // miTypeDocument
            // 
            this.miTypeDocument.Name = "miTypeDocument";
            this.miTypeDocument.Size = new System.Drawing.Size(211, 22);
            this.miTypeDocument.Text = "Gérer type de document...";
            this.miTypeDocument.Click += new System.EventHandler(this.MiTypeDocument_Click);
            // 
            // miAdministration
            // 
            this.miAdministration.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.miGenerateDoc});
            this.miAdministration.Name = "miAdministration";
            this.miAdministration.Size = new System.Drawing.Size(98, 20);
            this.miAdministration.Text = "Administration";
            // 
            // miGenerateDoc
            // 
            this.miGenerateDoc.Name = "miGenerateDoc";
            this.miGenerateDoc.Size = new System.Drawing.Size(226, 22);
            this.miGenerateDoc.Text = "Génération documentation...";
            this.miGenerateDoc.Click += new System.EventHandler(this.miGenerateDoc_Click);
            // 
            // splitContFiltre
            // 
            this.splitContFiltre.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.splitContFiltre.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContFiltre.Location = new System.Drawing.Point(0, 24);
            this.splitContFiltre.Name = "splitContFiltre";
            this.splitContFiltre.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitContFiltre.Panel1
            // 
            this.splitContFiltre.Panel1.Controls.Add(this.panListe);
            this.splitContFiltre.Panel1MinSize = 40;
            // 
            // splitContFiltre.Panel2
            // 
            this.splitContFiltre.Panel2.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.splitContFiltre.Panel2.Controls.Add(this.splitContAlarme);
            this.splitContFiltre.Panel2MinSize = 50;
            this.splitContFiltre.Size = new System.Drawing.Size(806, 683);
            this.splitContFiltre.SplitterDistance = 60;
            this.splitContFiltre.SplitterWidth = 8;
            this.splitContFiltre.TabIndex = 36;
            this.splitContFiltre.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.splitContFiltre_SplitterMoved);
            // 
            // panListe
            // 
            this.panListe.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.panListe.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.panListe.Controls.Add(this.dgNotes);
            this.panListe.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panListe.Location = new System.Drawing.Point(0, 0);
            this.panListe.Name = "panListe";
            this.panListe.Size = new System.Drawing.Size(804, 58);
            this.panListe.TabIndex = 5;
            // 
            // dgNotes
            // 
            this.dgNotes.AllowUserToAddRows = false;
            this.dgNotes.AllowUserToDeleteRows = false;
            this.dgNotes.BackgroundColor = System.Drawing.SystemColors.ControlLightLight;
            this.dgNotes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgNotes.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dgNotesColImgNiv,
            this.dgNotesColAll,
            this.dgNotesColType,
            this.dgNotesColTitre,
            this.dgNoteColLinkedObj,
            this.dgNotesColCreateur,
            this.dgNotesColDestinataires,
            this.dgNotesColDateModification,
            this.dgNotesColAfficher,
            this.dgNotesColDel});
            this.dgNotes.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgNotes.Location = new System.Drawing.Point(0, 0);
            this.dgNotes.MultiSelect = false;
            this.dgNotes.Name = "dgNotes";
            this.dgNotes.ReadOnly = true;
            this.dgNotes.RowHeadersVisible = false;
            this.dgNotes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgNotes.Size = new System.Drawing.Size(804, 58);
            this.dgNotes.TabIndex = 0;
            this.dgNotes.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.DgNotes_CellDoubleClick);
            this.dgNotes.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.DgNotes_CellFormatting);
            this.dgNotes.SelectionChanged += new System.EventHandler(this.dgNotes_SelectionChanged);
            // 
            // dgNotesColImgNiv
            // 
            this.dgNotesColImgNiv.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells;
            this.dgNotesColImgNiv.DataPropertyName = "NivImportance";
            this.dgNotesColImgNiv.HeaderText = "Niv";
            this.dgNotesColImgNiv.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom;
            this.dgNotesColImgNiv.Name = "dgNotesColImgNiv";
            this.dgNotesColImgNiv.ReadOnly = true;
            this.dgNotesColImgNiv.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.dgNotesColImgNiv.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.dgNotesColImgNiv.Width = 48;
            // 
            // dgNotesColAll
            // 
            this.dgNotesColAll.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells;
            this.dgNotesColAll.DataPropertyName = "IsAll";
            this.dgNotesColAll.HeaderText = "All";
            this.dgNotesColAll.Name = "dgNotesColAll";
            this.dgNotesColAll.ReadOnly = true;
            this.dgNotesColAll.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.dgNotesColAll.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.dgNotesColAll.Width = 43;
            // 
            // dgNotesColType
            // 
            this.dgNotesColType.DataPropertyName = "DescriptionCode";
            this.dgNotesColType.HeaderText = "Type";
            this.dgNotesColType.Name = "dgNotesColType";
            this.dgNotesColType.ReadOnly = true;
            // 
            // dgNotesColTitre
            // 
            this.dgNotesColTitre.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.dgNotesColTitre.DataPropertyName = "Titre";
            this.dgNotesColTitre.HeaderText = "Titre";
            this.dgNotesColTitre.Name = "dgNotesColTitre";
            this.dgNotesColTitre.ReadOnly = true;
            // 
            // dgNoteColLinkedObj
            // 
            this.dgNoteColLinkedObj.DataPropertyName = "ObjectName";
            this.dgNoteColLinkedObj.HeaderText = "Objet lié";
            this.dgNoteColLinkedObj.Name = "dgNoteColLinkedObj";
            this.dgNoteColLinkedObj.ReadOnly = true;
            // 
            // dgNotesColCreateur
            // 
            this.dgNotesColCreateur.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells;
            this.dgNotesColCreateur.DataPropertyName = "Createur";
            this.dgNotesColCreateur.HeaderText = "Créateur";
            this.dgNotesColCreateur.Name = "dgNotesColCreateur";
            this.dgNotesColCreateur.ReadOnly = true;
            this.dgNotesColCreateur.Width = 72;
            // 
            // dgNotesColDestinataires
            // 
            this.dgNotesColDestinataires.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells;
            this.dgNotesColDestinataires.DataPropertyName = "T_Note_Destinataire";
            this.dgNotesColDestinataires.HeaderText = "Destinataires";
            this.dgNotesColDestinataires.Name = "dgNotesColDestinataires";
            this.dgNotesColDestinataires.ReadOnly = true;
            this.dgNotesColDestinataires.Width = 93;
            // 
            // dgNotesColDateModification
            // 
            this.dgNotesColDateModification.DataPropertyName = "DateModification";
            this.dgNotesColDateModification.HeaderText = "Date Modification";
            this.dgNotesColDateModification.Name = "dgNotesColDateModification";
            this.dgNotesColDateModification.ReadOnly = true;
            this.dgNotesColDateModification.Width = 122;
            // 
            // dgNotesColAfficher
            // 
            this.dgNotesColAfficher.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.dgNotesColAfficher.FillWeight = 15F;
            this.dgNotesColAfficher.HeaderText = "Afficher";
            this.dgNotesColAfficher.Name = "dgNotesColAfficher";
            this.dgNotesColAfficher.ReadOnly = true;
            this.dgNotesColAfficher.UseColumnTextForButtonValue = true;
            this.dgNotesColAfficher.Visible = false;
            // 
            // dgNotesColDel
            // 
            this.dgNotesColDel.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.dgNotesColDel.HeaderText = "";
            this.dgNotesColDel.Image = global::AlraLio.Properties.Resources.trash;
            this.dgNotesColDel.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom;
            this.dgNotesColDel.Name = "dgNotesColDel";
            this.dgNotesColDel.ReadOnly = true;
            this.dgNotesColDel.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.dgNotesColDel.Width = 25;
            // 
            // splitContAlarme
            // 
            this.splitContAlarme.BackColor = System.Drawing.SystemColors.Control;
            this.splitContAlarme.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.splitContAlarme.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContAlarme.Location = new System.Drawing.Point(0, 0);
            this.splitContAlarme.Name = "splitContAlarme";
            this.splitContAlarme.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitContAlarme.Panel1
            // 
            this.splitContAlarme.Panel1.Controls.Add(this.splitContContent);
            this.splitContAlarme.Panel1MinSize = 265;
            // 
            // splitContAlarme.Panel2
            // 
            this.splitContAlarme.Panel2.Controls.Add(this.panNotification);
            this.splitContAlarme.Panel2MinSize = 60;
            this.splitContAlarme.Size = new System.Drawing.Size(806, 615);
            this.splitContAlarme.SplitterDistance = 496;
            this.splitContAlarme.SplitterWidth = 8;
            this.splitContAlarme.TabIndex = 0;
            // 
            // splitContContent
            // 
            this.splitContContent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.splitContContent.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContContent.Location = new System.Drawing.Point(0, 0);
            this.splitContContent.Name = "splitContContent";
            this.splitContContent.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitContContent.Panel1
            // 
            this.splitContContent.Panel1.Controls.Add(this.ctlNote);
            this.splitContContent.Panel1MinSize = 350;
            // 
            // splitContContent.Panel2
            // 
            this.splitContContent.Panel2.Controls.Add(this.ctlDocumentList);
            this.splitContContent.Panel2MinSize = 100;
            this.splitContContent.Size = new System.Drawing.Size(806, 496);
            this.splitContContent.SplitterDistance = 350;
            this.splitContContent.SplitterWidth = 8;
            this.splitContContent.TabIndex = 1;
            // 
            // ctlNote
            // 
            this.ctlNote.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.ctlNote.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ctlNote.Edition = AlraLio.Etat.aff;
            this.ctlNote.Location = new System.Drawing.Point(0, 0);
            this.ctlNote.Name = "ctlNote";
            this.ctlNote.Size = new System.Drawing.Size(804, 348);
            this.ctlNote.TabIndex = 0;
            this.ctlNote.ShowingDestinataire += new CtlNote.ShowDestinataire(this.ctlNote_ShowingDestinataire);
            // 
            // ctlDocumentList
            // 
            this.ctlDocumentList.DataFromTable = false;
            this.ctlDocumentList.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ctlDocumentList.ExcludedDocumentIDs = ((System.Collections.Generic.List<int>)(resources.GetObject("ctlDocumentList.ExcludedDocumentIDs")));
            this.ctlDocumentList.Location = new System.Drawing.Point(0, 0);
            this.ctlDocumentList.MenuAccessRight = CtlDocumentList.AccessRightMenu.DEFAULT;
            this.ctlDocumentList.Name = "ctlDocumentList";
            this.ctlDocumentList.ShowCmsEditMenu = true;
            this.ctlDocumentList.ShowOwnedColumn = true;
            this.ctlDocumentList.Size = new System.Drawing.Size(804, 136);
            this.ctlDocumentList.TabIndex = 1000;
            this.ctlDocumentList.TableLinkID = 0;
            this.ctlDocumentList.TableName = null;
            // 
            // panNotification
            // 
            this.panNotification.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.panNotification.Controls.Add(this.btnValidQuit);
            this.panNotification.Controls.Add(this.lbNotification);
            this.panNotification.Controls.Add(this.dgAlarmes);
            this.panNotification.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panNotification.Location = new System.Drawing.Point(0, 0);
            this.panNotification.Name = "panNotification";
            this.panNotification.Size = new System.Drawing.Size(804, 109);
            this.panNotification.TabIndex = 0;
            // 
            // btnValidQuit
            // 
            this.btnValidQuit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnValidQuit.Location = new System.Drawing.Point(679, 3);
            this.btnValidQuit.Name = "btnValidQuit";
            this.btnValidQuit.Size = new System.Drawing.Size(118, 23);
            this.btnValidQuit.TabIndex = 1;
            this.btnValidQuit.Text = "Valider quittance(s)";
            this.btnValidQuit.UseVisualStyleBackColor = true;
            this.btnValidQuit.Click += new System.EventHandler(this.BtnValidQuit_Click);
            // 
            // lbNotification
            // 
            this.lbNotification.AutoSize = true;
            this.lbNotification.Location = new System.Drawing.Point(10, 8);
            this.lbNotification.Name = "lbNotification";
            this.lbNotification.Size = new System.Drawing.Size(119, 13);
            this.lbNotification.TabIndex = 3;
            this.lbNotification.Text = "Notification des alarmes";
            // 
            // dgAlarmes
            // 
            this.dgAlarmes.AllowUserToAddRows = false;
            this.dgAlarmes.AllowUserToDeleteRows = false;
            this.dgAlarmes.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgAlarmes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgAlarmes.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dgAlarmesColID,
            this.dgAlarmesColNiv,
            this.dgAlarmesColImgNiv,
            this.dgAlarmesColAll,
            this.dgAlarmesColTitre,
            this.dgAlarmesColCreateur,
            this.dgAlarmesColDestinataire,
            this.dgAlarmesColAfficher,
            this.dgAlarmesColQuittance,
            this.dgAlarmesColType});
            this.dgAlarmes.Location = new System.Drawing.Point(0, 29);
            this.dgAlarmes.Name = "dgAlarmes";
            this.dgAlarmes.RowHeadersVisible = false;
            this.dgAlarmes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgAlarmes.Size = new System.Drawing.Size(804, 80);
            this.dgAlarmes.TabIndex = 0;
            this.dgAlarmes.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.DgAlarmes_CellClick);
            this.dgAlarmes.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.dgAlarmes_CellFormatting);
            // 
            // dgAlarmesColID
            // 
            this.dgAlarmesColID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.dgAlarmesColID.DataPropertyName = "ID";
            this.dgAlarmesColID.HeaderText = "ID";
            this.dgAlarmesColID.Name = "dgAlarmesColID";
            this.dgAlarmesColID.ReadOnly = true;
            this.dgAlarmesColID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dgAlarmesColID.Visible = false;
            // 
            // dgAlarmesColNiv
            // 
            this.dgAlarmesColNiv.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells;
            this.dgAlarmesColNiv.DataPropertyName = "NivImportance";
            this.dgAlarmesColNiv.HeaderText = "Niv";
            this.dgAlarmesColNiv.Name = "dgAlarmesColNiv";
            this.dgAlarmesColNiv.ReadOnly = true;
            this.dgAlarmesColNiv.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dgAlarmesColNiv.Visible = false;
            // 
            // dgAlarmesColImgNiv
            // 
            this.dgAlarmesColImgNiv.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells;
            this.dgAlarmesColImgNiv.HeaderText = "Niv";
            this.dgAlarmesColImgNiv.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom;
            this.dgAlarmesColImgNiv.Name = "dgAlarmesColImgNiv";
            this.dgAlarmesColImgNiv.ReadOnly = true;
            this.dgAlarmesColImgNiv.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.dgAlarmesColImgNiv.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic;
            this.dgAlarmesColImgNiv.Width = 48;
            // 
            // dgAlarmesColAll
            // 
            this.dgAlarmesColAll.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells;
            this.dgAlarmesColAll.DataPropertyName = "IsAll";
            this.dgAlarmesColAll.HeaderText = "All";
            this.dgAlarmesColAll.Name = "dgAlarmesColAll";
            this.dgAlarmesColAll.ReadOnly = true;
            this.dgAlarmesColAll.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.dgAlarmesColAll.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic;
            this.dgAlarmesColAll.Width = 43;
            // 
            // dgAlarmesColTitre
            // 
            this.dgAlarmesColTitre.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.dgAlarmesColTitre.DataPropertyName = "Titre";
            this.dgAlarmesColTitre.HeaderText = "Titre";
            this.dgAlarmesColTitre.Name = "dgAlarmesColTitre";
            this.dgAlarmesColTitre.ReadOnly = true;
            this.dgAlarmesColTitre.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic;
            // 
            // dgAlarmesColCreateur
            // 
            this.dgAlarmesColCreateur.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells;
            this.dgAlarmesColCreateur.DataPropertyName = "Createur";
            this.dgAlarmesColCreateur.HeaderText = "Créateur";
            this.dgAlarmesColCreateur.Name = "dgAlarmesColCreateur";
            this.dgAlarmesColCreateur.ReadOnly = true;
            this.dgAlarmesColCreateur.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic;
            this.dgAlarmesColCreateur.Width = 72;
            // 
            // dgAlarmesColDestinataire
            // 
            this.dgAlarmesColDestinataire.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells;
            this.dgAlarmesColDestinataire.DataPropertyName = "Destinataire";
            this.dgAlarmesColDestinataire.HeaderText = "Destinataire";
            this.dgAlarmesColDestinataire.Name = "dgAlarmesColDestinataire";
            this.dgAlarmesColDestinataire.ReadOnly = true;
            this.dgAlarmesColDestinataire.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic;
            this.dgAlarmesColDestinataire.Width = 88;
            // 
            // dgAlarmesColAfficher
            // 
            this.dgAlarmesColAfficher.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.dgAlarmesColAfficher.FillWeight = 15F;
            this.dgAlarmesColAfficher.HeaderText = "Afficher";
            this.dgAlarmesColAfficher.MinimumWidth = 10;
            this.dgAlarmesColAfficher.Name = "dgAlarmesColAfficher";
            this.dgAlarmesColAfficher.ReadOnly = true;
            this.dgAlarmesColAfficher.UseColumnTextForButtonValue = true;
            this.dgAlarmesColAfficher.Visible = false;
            // 
            // dgAlarmesColQuittance
            // 
            this.dgAlarmesColQuittance.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.dgAlarmesColQuittance.FalseValue = "false";
            this.dgAlarmesColQuittance.HeaderText = "Quittance";
            this.dgAlarmesColQuittance.Name = "dgAlarmesColQuittance";
            this.dgAlarmesColQuittance.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic;
            this.dgAlarmesColQuittance.TrueValue = "true";
            this.dgAlarmesColQuittance.Width = 65;
            // 
            // dgAlarmesColType
            // 
            this.dgAlarmesColType.DataPropertyName = "Type";
            this.dgAlarmesColType.HeaderText = "Type";
            this.dgAlarmesColType.Name = "dgAlarmesColType";
            this.dgAlarmesColType.ReadOnly = true;
            this.dgAlarmesColType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dgAlarmesColType.Visible = false;
            // 
            // dataGridViewImageColumn1
            // 
            this.dataGridViewImageColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.dataGridViewImageColumn1.HeaderText = "";
            this.dataGridViewImageColumn1.Image = global::AlraLio.Properties.Resources.trash;
            this.dataGridViewImageColumn1.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom;
            this.dataGridViewImageColumn1.Name = "dataGridViewImageColumn1";
            this.dataGridViewImageColumn1.ReadOnly = true;
            this.dataGridViewImageColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.dataGridViewImageColumn1.Width = 25;
            // 
            // pInfoTopPanel
            // 
            this.pInfoTopPanel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pInfoTopPanel.BackColor = System.Drawing.SystemColors.Control;
            this.pInfoTopPanel.Controls.Add(this.lbNomObj);
            this.pInfoTopPanel.Controls.Add(this.lLogin);
            this.pInfoTopPanel.Location = new System.Drawing.Point(576, 0);
            this.pInfoTopPanel.Name = "pInfoTopPanel";
            this.pInfoTopPanel.Size = new System.Drawing.Size(230, 24);
            this.pInfoTopPanel.TabIndex = 37;
            // 
            // MainInterface
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSize = true;
            this.Controls.Add(this.pInfoTopPanel);
            this.Controls.Add(this.splitContFiltre);
            this.Controls.Add(this.menu);
            this.Name = "MainInterface";
            this.Size = new System.Drawing.Size(806, 707);
            this.Load += new System.EventHandler(this.MainInterface_Load);
            this.menu.ResumeLayout(false);
            this.menu.PerformLayout();
            this.splitContFiltre.Panel1.ResumeLayout(false);
            this.splitContFiltre.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContFiltre)).EndInit();
            this.splitContFiltre.ResumeLayout(false);
            this.panListe.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgNotes)).EndInit();
            this.splitContAlarme.Panel1.ResumeLayout(false);
            this.splitContAlarme.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContAlarme)).EndInit();
            this.splitContAlarme.ResumeLayout(false);
            this.splitContContent.Panel1.ResumeLayout(false);
            this.splitContContent.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContContent)).EndInit();
            this.splitContContent.ResumeLayout(false);
            this.panNotification.ResumeLayout(false);
            this.panNotification.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgAlarmes)).EndInit();
            this.pInfoTopPanel.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Label lbNomObj;
        private System.Windows.Forms.Label lLogin;
        private System.Windows.Forms.MenuStrip menu;
        private System.Windows.Forms.ToolStripMenuItem miFiltre;
        private System.Windows.Forms.ToolStripMenuItem miAfFiltre;
        private System.Windows.Forms.ToolStripMenuItem miAjoutNote;
        private System.Windows.Forms.ToolStripMenuItem miPurge;
        private System.Windows.Forms.ToolStripMenuItem miPurgeSesNotes;
        private System.Windows.Forms.ToolStripMenuItem miPurgeGlobale;
        private System.Windows.Forms.ToolStripMenuItem miParameters;
        private System.Windows.Forms.ToolStripMenuItem miTypeNote;
        private System.Windows.Forms.ToolStripMenuItem miTypeDocument;
        private System.Windows.Forms.SplitContainer splitContFiltre;
        private System.Windows.Forms.Panel panListe;
        private System.Windows.Forms.DataGridView dgNotes;
        private System.Windows.Forms.SplitContainer splitContAlarme;
        private System.Windows.Forms.Panel panNotification;
        private System.Windows.Forms.Button btnValidQuit;
        private System.Windows.Forms.Label lbNotification;
        private System.Windows.Forms.DataGridView dgAlarmes;
        private System.Windows.Forms.ToolTip toolLogin;
        private CtlDocumentList ctlDocumentList;
        private System.Windows.Forms.DataGridViewImageColumn dataGridViewImageColumn1;
        /// <summary>
        /// Hidden column holding the note ID, used to fetch a note and to acknowledge it.
        /// </summary>
        private System.Windows.Forms.DataGridViewTextBoxColumn dgAlarmesColID;
        /// <summary>
        /// Hidden column bound to NivImportance, which dgAlarmes_CellFormatting reads to pick the
        /// icon.
        /// </summary>
        private System.Windows.Forms.DataGridViewTextBoxColumn dgAlarmesColNiv;
        private System.Windows.Forms.DataGridViewImageColumn dgAlarmesColImgNiv;
        private System.Windows.Forms.DataGridViewCheckBoxColumn dgAlarmesColAll;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgAlarmesColTitre;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgAlarmesColCreateur;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgAlarmesColDestinataire;
        private System.Windows.Forms.DataGridViewButtonColumn dgAlarmesColAfficher;
        /// <summary>
        /// The only column of the alarm grid that the user can edit. It is unbound and uses the
        /// strings "true" and "false" as its values.
        /// </summary>
        private System.Windows.Forms.DataGridViewCheckBoxColumn dgAlarmesColQuittance;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgAlarmesColType;
        private System.Windows.Forms.ToolStripMenuItem miPurgeLogbook;
        /// <summary>
        /// Toolbar toggles with CheckOnClick set, so Checked has already flipped when
        /// miFiltreNote_Click runs.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem miFiltreSystemNote;
        private System.Windows.Forms.ToolStripMenuItem miFiltreStandardNote;
        private System.Windows.Forms.ToolStripMenuItem miFiltreLogbookNote;
        private System.Windows.Forms.ToolStripMenuItem miFiltreAlarmNote;
        private System.Windows.Forms.ToolStripMenuItem miAjoutNoteTransmToCN;
        private System.Windows.Forms.ToolStripMenuItem miAjoutNoteTransmFromCN;
        private System.Windows.Forms.ToolStripMenuItem miAjoutNoteParametersCN;
        private System.Windows.Forms.ToolStripMenuItem miAjoutNoteLogbook;
        private System.Windows.Forms.ToolStripMenuItem miAjoutNoteStandard;
        private System.Windows.Forms.SplitContainer splitContContent;
        private CtlNote ctlNote;
        private System.Windows.Forms.Panel pInfoTopPanel;
        private System.Windows.Forms.DataGridViewImageColumn dgNotesColImgNiv;
        private System.Windows.Forms.DataGridViewCheckBoxColumn dgNotesColAll;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgNotesColType;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgNotesColTitre;
        /// <summary>
        /// Bound to ObjectName, and placed before the title by OrderColumns.
        /// </summary>
        private System.Windows.Forms.DataGridViewTextBoxColumn dgNoteColLinkedObj;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgNotesColCreateur;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgNotesColDestinataires;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgNotesColDateModification;
        private System.Windows.Forms.DataGridViewButtonColumn dgNotesColAfficher;
        /// <summary>
        /// Trash column: a double-click on it deletes the row's note for users allowed to do so.
        /// </summary>
        private System.Windows.Forms.DataGridViewImageColumn dgNotesColDel;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem miAdministration;
        private System.Windows.Forms.ToolStripMenuItem miGenerateDoc;

        /// <summary>
        /// Immutable snapshot of the selected tree object. Its type and display name are computed
        /// once at construction.
        /// </summary>
        private class ObjectSelectedData
        {
            private readonly String name;
            private readonly object objSelected;
            private readonly DBAcces.DBType dbType;

            public ObjectSelectedData( object objSelected)
            {
                this.objSelected = objSelected;
                // The type is computed before the name, because GetName switches on it.
                this.dbType = DBAcces.GetTypeOfDBObj( objSelected);
                this.name = this.GetName();
            }

            public string Name
            {
                get { return name; }
            }

            public Object ObjSelected
            {
                get
                {
                    return this.objSelected;
                }
            }

            public DBAcces.DBType ObjectType
            {
                get
                {
                    return this.dbType;
                }
            }

            private String GetName()
            {
                string result;
                switch (dbType)
                {
                    case DBAcces.DBType.entreprise:
                        result = (objSelected as MainEntreprise).Name;
                        break;

                    case DBAcces.DBType.serveur:
                        result = (objSelected as MainServeur).Name;
                        break;

                    case DBAcces.DBType.atelier:
                        result = (objSelected as MainAtelier).Name;
                        break;

                    case DBAcces.DBType.groupePerso:
                        result = (objSelected as MainGroupePerso).Name;
                        break;

                    case DBAcces.DBType.machine:
                        result = (objSelected as MainMachine).Name;
                        break;

                    // Any unrecognised object, including null, is shown under the localized
                    // "lib_3" label.
                    default:
                        result = Globals.Lang.GetMsg("lib_3");
                        break;
                }
                return result;
            }

            public override string ToString()
            {
                return String.Format("ObjectSelectedData Name :: " + this.Name + " of type :: " + this.ObjectType.ToString());
            }
        }

        /// <summary>
        /// Predicate applied to every note fetched by MajListeFiltrees. It keeps references to the
        /// live filter and user, so it must be rebuilt after either is replaced.
        /// </summary>
        private sealed class FiltreNote
        {
            private readonly Filtre filtre;

            private readonly T_User user;

            public FiltreNote(Filtre filtre, T_User user)
            {
                this.filtre = filtre;
                this.user = user;
            }

            /// <summary>
            /// Example: with ToutesNotes off, System on and Standard off, a transmission-from-CN
            /// note passes the type test and skips the level test. A standard note addressed to
            /// everyone at NIV_ELEVE then passes only if PourTous is on, and after that only if
            /// Eleve is on.
            /// </summary>
            public bool PredicateNote( T_Note note)
            {
                bool result;

                T_Type.NoteTypes typeNoteEnum;
                if (note.T_Type == null)
                {
                    // A note without a type is filtered as a standard note.
                    typeNoteEnum = T_Type.NoteTypes.Standard;
                }
                else
                {
                    typeNoteEnum = note.T_Type.NoteType;
                }

                bool showNote = true;
                // ToutesNotes bypasses the type flags. When the type is hidden, the note can still
                // show if addressed to everyone with PourTous set, or through the User branch for
                // personal notes.
                if( !this.filtre.ToutesNotes)
                {
                    // The && operator binds more tightly than ||, so each flag is paired with its
                    // own type test.
                    showNote = this.filtre.System && this.IsSystemNoteType(typeNoteEnum) ||
                               this.filtre.Logbook && typeNoteEnum == T_Type.NoteTypes.Logbook ||
                               this.filtre.Standard && typeNoteEnum == T_Type.NoteTypes.Standard ||
                               this.filtre.Custom && typeNoteEnum == T_Type.NoteTypes.Custom;
                }

                if (showNote)
                {
                    result = true;
                }
                else if (note.IsAll && this.filtre.PourTous)
                {
                    result = true;
                }
                else if (note.IsAll == false && this.filtre.User && (note.Note_Destinataire.Any(nd => nd.IDDestinataire == this.user.ID) ||
                                                                     note.T_User_Createur != null && this.user.ID == note.T_User_Createur.ID))
                {
                    result = true;
                }
                else
                {
                    result = false;
                }
                // The level flags gate only standard and custom notes. Example: a standard note at
                // level 2 with Moyen off is hidden even though Standard is on.
                if (result == true)
                {
                    if( typeNoteEnum == T_Type.NoteTypes.Custom || typeNoteEnum == T_Type.NoteTypes.Standard)
                    {
                        result = note.NivImportance == Globals.NIV_ELEVE && this.filtre.Eleve ||
                                 note.NivImportance == Globals.NIV_MOYEN && this.filtre.Moyen ||
                                 note.NivImportance == Globals.NIV_FAIBLE && this.filtre.Faible;
                    }
                    else
                    {
                        result = true;
                    }
                }
                return result;
            }

            /// <summary>
            /// Unlike MainInterface.IsSystemNoteType, logbook is not counted here, because it has
            /// its own Logbook flag.
            /// </summary>
            private bool IsSystemNoteType( T_Type.NoteTypes noteType)
            {
                return noteType == T_Type.NoteTypes.TransmissionFromCN ||
                    noteType == T_Type.NoteTypes.TransmissionToCN ||
                    noteType == T_Type.NoteTypes.ParametersOfCN;
            }
        }
    }
}
