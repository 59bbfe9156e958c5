using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using brideRia;
using syreTix;
using System.IO;
using System.Drawing;

namespace GarbeNex
{
    public partial class MdeTEMInterface : MdeInterface
    {
        #region Variables

        private MachineTEM currentMachine = null;
        private List<MachineTEM> listMachines = new List<MachineTEM>();
        private List<TEMButton> listButtons = new List<TEMButton>();
        private TreeNode currentNode = null;
        private Server currentServeur = null;
        private brideRia.MainServeur mainServeur;
        private bool initOk = false;
        private bool serverSelectedAlready = false;

        #endregion

        #region Constructeur

        public MdeTEMInterface()
        {
            InitializeComponent();

            // Déclaration de la méthode effectuant le dessin des rectangles des HeaderLabels
            mdeDesigner.Drawer.HeaderLabelsDraw += new Drawer.HeaderLabelsDrawHandler(Drawer_HeaderLabelsDraw);
        }

        #endregion

        #region Events

        #region Windows Events

        private void MdeTEMInterface_Load(object sender, EventArgs e)
        {
            Globals.SetContainerLanguage(this, "button1", "button2", "button3", "mainMenuStrip", "flpTemButtons", "T0", "T1", "T2", "T3", "T4", "T5", "T6", "T7", "T8", "T9", "T10", "T11", "lLogin");

            mdeDesigner.UserControlToRefresh = this;
            SetLabelLogin();
        }

        #endregion

        #region Internal Events

        public override void TreeViewSelected(IcamTreeView treeView)
        {
            // Rappel de la méthode parent en premier pour définir la valeur des paramètres Serveur, Line et Context
            base.TreeViewSelected(treeView);
        }

        /// <summary>
        /// DisplayCotrol
        /// </summary>
        protected override void SetDisplay()
        {
            base.SetDisplay();
            pParent.Visible = true;
        }

        public override void MainEventOccurs(object obj, bool ask_alive)
        {
            // The list of servers is cleared before the base method runs, so AddServeur below
            // starts from an empty list.
            if (obj is brideRia.MainServeur)
                // Efface la liste des serveurs déjà créés
                ClearServeurs();

            // Appel de la méthode générique MainEventOccurs de la classe MdeInterface
            base.MainEventOccurs(obj, ask_alive);

            // Si le paramètre reçu est un serveur...
            if (obj is brideRia.MainServeur)
            {
                mAffichage.Visible = false;
                mCalendrier.Visible = false;
                mMdeLogs.Visible = false;
                mainServeur = obj as brideRia.MainServeur;
                mdeDesigner.MainObject = mainServeur;

                // Création du nouveau serveur et ajout dans la liste
                currentServeur = AddServeur(mainServeur);

                // Recréation des boutons MDE
                CreateButtons();

                // Définition du serveur courant du MdeDesigner spécialisé TEM
                mdeDesigner.Serveur = currentServeur;

                // Suppression de l'événement sur les labels d'entête
                RemoveHeaderLabelMouseEventHandler(listMachines);

                // Vide la liste des machines
                listMachines.Clear();

                // Efface la liste des machines déjà affectées
                currentServeur.ClearMachines();

                // Parcours de la liste des ateliers du serveur envoyé en paramètre
                MachineTEM machine;
                // The order of ateliers and then of machines by Position sets the order of the
                // machine headers.
                foreach (brideRia.MainAtelier atelier in mainServeur.AtelierList.OrderBy(at=>at.Position))
                    // Parcours de la liste des machines de l'atelier en cours dans la boucle
                    foreach (KeyValuePair<int, brideRia.MainMachine> kvpMachine in atelier.Machines.OrderBy(kvpMa=>kvpMa.Value.Position))
                        // Si la machine fait l'objet de MDE
                        if (kvpMachine.Value.IsMde && kvpMachine.Value.VisibleForUserLogin())
                        {
                            // Création de la nouvelle machine
                            machine = new MachineTEM(kvpMachine.Value, null, mdeDesigner);

                            // Ajout à la liste globale des machines
                            listMachines.Add(machine);

                            // Ajout à la liste des machines du serveur courant
                            currentServeur.AddMachine(machine);

                            // Définition du serveur de la machine
                            machine.Server = currentServeur;
                        }

                Init();
            }
        }

        public int MachineListCount
        {
            get { return listMachines.Count; }
        }

        #endregion

        #region Work Methods

        private void CreateButtons()
        {
            flpTemButtons.Controls.Clear();
            listButtons.Clear();
            TEMButton tB;

            if (currentServeur.SrvParams.IcoButtonTem != null)
            {
                string tNameFile, tEtat, icoKey;
                int tCodeTOff;

                for (int i = 0; i < currentServeur.SrvParams.IcoButtonTem.Length; i++)
                {
                    icoKey = currentServeur.SrvParams.IcoButtonTem[i];

                    // An empty or "0" slot makes no button, but later slots still take their code
                    // from their array position. The codes therefore follow the configuration
                    // index, not the number of buttons shown.
                    if (!String.IsNullOrEmpty(icoKey) && !icoKey.Equals("0"))
                    {
                        tNameFile = Globals.GeneralConfigPath + @"\img\A" + icoKey + ".ico";

                        try
                        {
                            // A missing icon file skips the slot silently. Only an exception
                            // thrown while building the button is shown to the user.
                            if (File.Exists(tNameFile))
                            {
                                tEtat = "";
                                // Button codes are 1-based, so the slot at index i gets code i + 1
                                // and its caption from EtatsTxt[i + 1]. For example,
                                // IcoButtonTem[0] becomes button "T0" with CodeT 1 and the text
                                // EtatsTxt[1]. EtatsTxt[0] is never used as a caption, and the
                                // caption stays empty when the array is too short.
                                if ((i + 1) > 0 && currentServeur.SrvParams.EtatsTxt.Length > (i + 1))
                                    tEtat = currentServeur.SrvParams.EtatsTxt[i + 1];

                                tCodeTOff = 0;
                                // TryParse leaves tCodeTOff at 0 when the entry is not a number,
                                // and a short array also leaves it at 0.
                                if (currentServeur.SrvParams.CodeTOff.Length > i)
                                    Int32.TryParse(currentServeur.SrvParams.CodeTOff[i], out tCodeTOff);

                                tB = new TEMButton(i + 1, tCodeTOff, currentServeur.SrvParams.GetColorMde(i + 1));
                                tB.Name = "T" + i.ToString();
                                tB.Image = currentServeur.SrvParams.IcoImgButtonTem[i];
                                tB.Text = tEtat;
                                tB.Click += new EventHandler(temButton_Click);
                                flpTemButtons.Controls.Add(tB);
                                listButtons.Add(tB);
                            }
                        }
                        catch (Exception ex)
                        {
                            MessageBox.Show(this, (ex.InnerException != null ? ex.InnerException.Message : ex.Message), Globals.Lang.GetMsg("error"));
                        }
                    }
                }
            }
        }

        private void Drawer_HeaderLabelsDraw(Drawer sender, ListHeaderLabels listHeaderLabels)
        {
            foreach (MachineTEM machine in listMachines)
            {
                if (machine.HeaderLabel == null)
                {
                    machine.HeaderLabel = listHeaderLabels.GetMachineLabelFromName(machine.Name);
                    // Removing the handler before adding it keeps at most one subscription per
                    // label if this code runs again for the same label.
                    machine.HeaderLabel.MouseClick -= new HeaderLabel.MouseClickHandler(HeaderLabel_MouseClick);
                    machine.HeaderLabel.MouseClick += new HeaderLabel.MouseClickHandler(HeaderLabel_MouseClick);
                }
                // InitState runs only on the first draw after Init() resets initOk, not on every
                // later repaint.
                if (!initOk) machine.InitState(null);
            }
            // This is set after the whole loop, so every machine in the list has gone through
            // InitState once.
            initOk = true;
        }

        private void HeaderLabel_MouseClick(HeaderLabel sender, MouseEventArgs e)
        {
            // Si la fonction de datapopup est activée
            if (sender.DownMouseTime >= 2)
            {
                FormDataMachine f = new FormDataMachine(sender.Machine, Cursor.Position);
                f.ShowDialog();

                // Problème de redessin du header d'entrée d'où les deux lignes suivantes à exécuter
                mdeDesigner.SelRect = new Rectangle();
                // Clearing the selection rectangle and the selected header, then invalidating,
                // forces the headers to be redrawn without the selection.
                mdeDesigner.Drawer.SelectedHeader = null;
                mdeDesigner.Invalidate();
            }
            else
            {
                if (currentMachine != null)
                    currentMachine.StateChanged -= new Machine.StateChangedHandler(currentMachine_StateChanged);

                ResetTemButtons();
                // Find returns null when no machine has this name, and the next line dereferences
                // the result.
                currentMachine = listMachines.Find(m => m.Name == sender.Machine.Name);
                currentMachine.StateChanged += new Machine.StateChangedHandler(currentMachine_StateChanged);
                // The handler is called directly so the log and the checked button match the new
                // machine at once, without waiting for a state change.
                currentMachine_StateChanged(currentMachine, currentMachine.State, currentMachine.Cause);

                // Démarre le timer du désenclenchement des boutons
                timerShowButtons.Stop();
                timerShowButtons.Start();

                if(currentNode != null)
                {
                    // A selected machine node is given back to its parent, so selecting the same
                    // machine in the tree raises ObjectSelected again.
                    if (currentNode.Tag is MainMachine)
                        currentNode.TreeView.SelectedNode = currentNode.Parent;
                    currentNode = null;
                }

                // Activation des boutons TEM seulement si la machine est sélectionnée
                flpTemButtons.Enabled = currentMachine.MainMachine.MdeRightLevel > 0;

                // Selectionne le bouton de l'état courant
                SelectButton(currentMachine.State, currentMachine.Cause);
            }
        }

        internal void LookForServerCreationAndInit(MainServeur mainServeur)
        {
            // Si la liste de serveurs ne contient aucun élément, on doit effectuer l'initialisation
            if (listServeurs.Count == 0)
            {
                base.MainEventOccurs(mainServeur, true);

                mAffichage.Visible = false;
                mCalendrier.Visible = false;
                mMdeLogs.Visible = false;
                this.mainServeur = mainServeur;
                mdeDesigner.MainObject = mainServeur;

                // Création du nouveau serveur et ajout dans la liste
                currentServeur = AddServeur(mainServeur);

                // Recréation des boutons MDE
                CreateButtons();

                // Définition du serveur courant du MdeDesigner spécialisé TEM
                mdeDesigner.Serveur = currentServeur;

                // Suppression de l'événement sur les labels d'entête
                RemoveHeaderLabelMouseEventHandler(listMachines);

                // Vide la liste des machines
                listMachines.Clear();

                // Efface la liste des machines déjà affectées
                currentServeur.ClearMachines();

                // Parcours de la liste des ateliers du serveur envoyé en paramètre
                MachineTEM machine;
                foreach (brideRia.MainAtelier atelier in mainServeur.AtelierList.OrderBy(at => at.Position))
                    // Parcours de la liste des machines de l'atelier en cours dans la boucle
                    foreach (KeyValuePair<int, brideRia.MainMachine> kvpMachine in atelier.Machines.OrderBy(kvpMa => kvpMa.Value.Position))
                        // Si la machine fait l'objet de MDE
                        if (kvpMachine.Value.IsMde && kvpMachine.Value.VisibleForUserLogin())
                        {
                            // Création de la nouvelle machine
                            machine = new MachineTEM(kvpMachine.Value, null, mdeDesigner);

                            // Ajout à la liste globale des machines
                            listMachines.Add(machine);

                            // Ajout à la liste des machines du serveur courant
                            currentServeur.AddMachine(machine);

                            // Définition du serveur de la machine
                            machine.Server = currentServeur;
                        }
            }

            Init();
        }

        private void Init()
        {
            // Init OK à false pour permettre l'init des états à l'affichage du premier dessin (Service)
            initOk = false;

            // Dessin des états de service sur tous les jours
            mdeDesigner.DrawType = DrawType.GroupeOneDay;
            mdeDesigner.ScrollFirst();

            // On envoie les données à afficher
            DefineData();
        }

        public override void ObjectSelected(TreeNode node)
        {
            if (node.Tag is MainServeur)
            {
                // Selecting the same server again after the first selection does nothing, so the
                // machines and buttons are not rebuilt.
                if (!currentServeur.Name.Equals((node.Tag as MainServeur).Name) || serverSelectedAlready == false)
                {
                    // Set the current server in iCAMnet_ip
                    serverSelectedAlready = true;
                    string errMsg = String.Empty;
                    if (!Globals.ChangeCurrentServer(node.Tag as MainServeur, out errMsg))
                        MessageBox.Show(errMsg, Globals.Lang.GetMsg("msg_1"), MessageBoxButtons.OK, MessageBoxIcon.Warning);

                    // Boolean permettant de savoir s'il y a des machines MDE à afficher
                    bool machineTemPresente = false;
                    MachineTEM machine;

                    mAffichage.Visible = false;
                    mCalendrier.Visible = false;
                    mMdeLogs.Visible = false;
                    mainServeur = node.Tag as MainServeur;
                    mdeDesigner.MainObject = mainServeur;

                    // Création du nouveau serveur
                    currentServeur = AddServeur(mainServeur);
                    // Recréation les boutons MDE
                    CreateButtons();
                    // Définition du serveur courant du MdeDesigner spécialisé TEM
                    mdeDesigner.Serveur = currentServeur;

                    // Vide la liste des machines
                    listMachines.Clear();
                    // Efface la liste des machines déjà affectées
                    currentServeur.ClearMachines();

                    // Parcours de la liste des machines du serveur
                    foreach (KeyValuePair<int, MainMachine> kvpMachine in mainServeur.Machines)
                    {
                        // Si la machine fait l'objet de MDE
                        if (kvpMachine.Value.IsMde && kvpMachine.Value.VisibleForUserLogin())
                        {
                            // Mise à jour de la variable
                            machineTemPresente = true;
                            // Création de la nouvelle machine
                            machine = new MachineTEM(kvpMachine.Value, null, mdeDesigner);
                            // Ajout à la liste générale
                            listMachines.Add(machine);
                            // Ajout à la liste des machines du serveur courant
                            currentServeur.AddMachine(machine);
                            // Définition du serveur de la machine
                            machine.Server = currentServeur;
                        }
                    }
                    Init();
                    // The timeline is hidden when the server has no MDE machine visible to the
                    // current login.
                    mdeDesigner.Visible = machineTemPresente;
                }
            }
            // Si le noeud sélectionné est une machine...
            else if (node.Tag is MainMachine)
            {
                mdeDesigner.Visible = true;
                if (currentMachine != null)
                    currentMachine.StateChanged -= new Machine.StateChangedHandler(currentMachine_StateChanged);
                ResetTemButtons();
                currentMachine = listMachines.Find(m => m.Id == (node.Tag as MainMachine).MachineID);
                currentMachine.StateChanged += new Machine.StateChangedHandler(currentMachine_StateChanged);

                // Activation des boutons TEM seulement si la machine est sélectionnée
                flpTemButtons.Enabled = currentMachine.MainMachine.MdeRightLevel > 0;

                // Démarre le timer du désenclenchement des boutons
                timerShowButtons.Stop();
                timerShowButtons.Start();
                // The node is kept so that the timer or a header click can move the tree selection
                // back to its parent.
                currentNode = node;

                // Selectionne le bouton de l'état courant
                SelectButton(currentMachine.State, currentMachine.Cause);
            }
            else
            {
                // Any other kind of node clears the selection and stops the countdown.
                ResetTemButtons();
                flpTemButtons.Enabled = false;
                timerShowButtons.Stop();
            }
        }

        /// <summary>
        /// Efface les eventListeners du Drawer
        /// </summary>
        private void RemoveHeaderLabelMouseEventHandler(List<MachineTEM> listMachines)
        {
            // Suppression des EventHandler des labels en cliquant sur une machine
            foreach (MachineTEM machine in listMachines)
                if (machine.HeaderLabel != null)
                    machine.HeaderLabel.MouseClick -= new HeaderLabel.MouseClickHandler(HeaderLabel_MouseClick);

            // This reaches the designer through the nested controls. Any failure, such as a
            // missing child or a null result, is swallowed and the header list is left as it is.
            try { (this.Controls[0].Controls[0].Controls[0] as MdeDesigner).Drawer.ClearListHeaderLabels(); }
            catch { }
        }

        #endregion

        #region MachineTem Events

        private void currentMachine_StateChanged(Machine sender, int state, int cause)
        {
            // Invoke runs the body on the thread that owns this control, whichever thread raises
            // StateChanged. It waits for that body to finish.
            this.Invoke(new MethodInvoker ( () =>
            {
                // Refresh des logs quand changement état
                if (currentMachine != null)
                    currentMachine.GetStatusLog(false, false);

                // Désenclenchement des boutons si changement d'état via automate
                ResetTemButtons();
                SelectButton(state, cause);
            }));
        }

        #endregion

        #region Refresh

        private void DefineData()
        {
            try
            {
                Machine[] machines;
                machines = listMachines.ToArray();

                // With no machines, DBData is not replaced, so the previous data stays assigned.
                if (machines.Length > 0)
                {
                    // Init DbData avec les dates de début et fin à sélectionner
                    DateTime now = DateTime.Now.Date;

                    // Si le paramétrage BeginTime donne une heure supérieure à l'heure courante,
                    // on prendra une journée de moins
                    if (now.Add(currentServeur.SrvParams.BeginTime) > DateTime.Now)
                        now = now.AddDays(-1);

                    mdeDesigner.DBData = new DbData(machines,
                                                    now.Add(currentServeur.SrvParams.BeginTime),
                                                    DateTime.Now,
                                                    currentServeur);
                }
            }
            catch { }
        }

        /// <summary>
        /// This ticks every 180000 ms, that is 3 minutes.
        /// </summary>
        private void timerRefresh_Tick(object sender, EventArgs e)
        {
            Refresh();
        }

        public override void Refresh()
        {
            // Data is rebuilt only when the designer allows it and a server is set. The base
            // Refresh always runs.
            if (mdeDesigner.CanRefresh && currentServeur != null)
            {
                // Si on est un nouveau jour, remettre à jour les labels des entêtes des machines
                if (mdeDesigner.HeaderLabelDateMustChange(currentServeur.SrvParams.BeginTime))
                    mdeDesigner.SetDate(1);

                // Redéfinit les données à afficher
                DefineData();
            }
            base.Refresh();
        }
        public void StartRefreshTimer()
        {
            timerRefresh.Enabled = true;
        }

        public void StopTEMTimers()
        {
            timerRefresh.Enabled = false;
            timerShowButtons.Enabled = false;
        }

        #endregion

        #region TEM Visuals

        private void timerShowButtons_Tick(object sender, EventArgs e)
        {
            if (mdeDesigner != null)
            {
                // Problème de redessin du header d'entrée d'où les deux lignes suivantes à exécuter
                mdeDesigner.SelRect = new Rectangle();
                mdeDesigner.Drawer.SelectedHeader = null;
                mdeDesigner.Invalidate();
            }

            // When the countdown ends, the selection is dropped: buttons are unchecked and
            // disabled, and the tree goes back to the parent of the machine node.
            timerShowButtons.Enabled = false;
            ResetTemButtons();
            flpTemButtons.Enabled = false;
            if (currentNode != null)
            {
                currentNode.TreeView.SelectedNode = currentNode.Parent;
                currentNode = null;
            }
        }

        private void temButton_Click(object sender, EventArgs e)
        {
            // A button click is accepted when either the machine's MDE right level or the global
            // MDE level is above 0. For example, machine 0 and global 2 gives Math.Max = 2, so the
            // click goes through.
            if (Math.Max(currentMachine.MainMachine.MdeRightLevel, Globals.Mdp.MdeLevel) > 0)
            {
                timerShowButtons.Stop();
                timerShowButtons.Start();
                if (sender is TEMButton)
                {
                    TEMButton btn;
                    bool isOff = false;
                    string tCode = string.Empty;
                    string tCodeOffText = string.Empty;

                    btn = sender as TEMButton;
                    // The shared handler decides the new checked state of the button. isOff, tCode
                    // and tCodeOffText are received here but not used.
                    btn.Checked = Globals.temButton_Click(this, currentServeur, currentMachine, btn.Checked, btn.CodeT, btn.CodeTOff, btn, out isOff, out tCode, out tCodeOffText);
                }
            }
        }

        /// <summary>
        /// Enclenche le bouton correspondant à l'état
        /// </summary>
        /// <param name="code">état</param>
        /// <param name="cause">cause s'il y a</param>
        private void SelectButton(int code, int cause)
        {
            // Only the first button with this code is checked. A state with no button leaves every
            // button unchecked.
            TEMButton button = listButtons.Find(b => b.CodeT == code);

            if (button != null)
            {
                // A button inside a disabled panel is not checked or coloured. This is why
                // SelectButton runs after flpTemButtons.Enabled is set.
                if (button.Parent == null || (button.Parent != null && button.Parent.Enabled == true))
                {
                    button.Check();
                    // The colour depends on both the state and the cause, so the same button can
                    // show different colours for different stop causes.
                    button.BackColor = currentMachine.Server.SrvParams.GetColorMde(code, cause);
                }
            }
        }

        private void ResetTemButtons()
        {
            foreach(TEMButton b in flpTemButtons.Controls.OfType<TEMButton>())
            {
                b.UnCheck();
                if (b.Parent != null)
                    b.BackColor = b.Parent.BackColor;
                b.UseVisualStyleBackColor = true;
            }
        }

        #endregion

        #endregion

        #region Implementations

        protected override void DoRefresh()
        {
            Refresh();
        }

        #endregion

        #region Destructeur

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion
    }
}
