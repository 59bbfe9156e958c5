/*
 * Base user control that ties a tree of servers and machines to MDE rights, login state and a
 * server-status indicator. A server switch comes through MainEventOccurs or TreeViewSelected: each
 * moves the ServerKoReceived subscription to the new serverToAsk, polls it with AskServer,
 * recomputes mdeRightLevel and login state in SetMdeRightsAndManageLogin, then refreshes
 * visibility in SetDisplay. listServeurs caches one Server wrapper per server name, and the
 * calendar, log, graph and executable-launch handlers look the current server up there. Subclasses
 * fill in the empty virtual hooks and DoRefresh. The timer alternates a 3 s check after each poll
 * with a 3 min wait before the next poll.
 */
using syreTix;
using brideRia;
using GarbeNex.Properties;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace GarbeNex
{
    public partial class MdeInterface : UserControl
    {
        #region Variables

        /// <summary>
        /// Set only at run time in the Load handler; kept so LoggedUserChanged can be subscribed.
        /// </summary>
        UserLogin userLogin;
        /// <summary>
        /// AddServeur adds at most one Server per name, and ClearServeurs disposes every cached
        /// Server before emptying the dictionary.
        /// </summary>
        protected Dictionary<string, Server> listServeurs;
        /// <summary>
        /// Kept in step with mnuLogin: true goes with the text "Logout", false with "Login".
        /// </summary>
        bool logged;

        /// <summary>
        /// Read by the menu DropDownOpening handlers against thresholds 1, 2 and 3, and rewritten
        /// by SetDisplay, SetMdeRightsAndManageLogin and manageLogin.
        /// </summary>
        internal int mdeRightLevel; /// Attention, en sous classe, en cas d'onglets, la méthode DataGridViewTabPage_SelectedIndexChanged doit appeler SetDisplay() sinon cette variable reste à sa valeur antérieure.

        /// <summary>
        /// Server being polled; every swap first removes the handler from the old instance, so only
        /// the current one can set the KO icon.
        /// </summary>
        protected Server serverToAsk;

        #endregion Variables

        #region Constructeur

        public MdeInterface()
        {
            InitializeComponent();
            listServeurs = new Dictionary<string, Server>(); // key = serveur.name
        }

        /// <summary>
        /// Login state starts false on each load; any exception from language setup, SetDisplay or
        /// Translate is swallowed, so the login subscription below still runs.
        /// </summary>
        private void MdeInterface_Load(object sender, EventArgs e)
        {
            logged = false;
            try
            {
                Globals.SetContainerLanguage(this, new string[] {"button1", "button2", "button3","lstatDataMachine"
                , "statStrip","mnuLogin", "lLogin", "mainMenuStrip", "rbMoins", "rbPlus", "gbBtnSize"
                , "T0", "T1", "T2", "T3", "T4", "T5", "T6", "T7", "T8", "T9", "T10", "T11", "gridView"});
                SetDisplay();
                Translate();
            }
            catch { }
            // Globals are left alone in the designer, so the subscription exists only at run time.
            if (!DesignMode)
            {
                userLogin = Globals.UserLogin;
                userLogin.LoggedUserChanged += userLogin_LoggedUserChanged;
            }
        }
        #endregion Constructeur

        #region Callbacks

        /// <summary>
        /// Only portal (TRUE) or AD users react: the current server is replayed through
        /// MainEventOccurs with ask_alive false, which recomputes rights and login state without
        /// polling the server again.
        /// </summary>
        void userLogin_LoggedUserChanged()
        {
            if (Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE) ||
                Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD))
            {
                MainEventOccurs(Globals.CurrentServer, false);
            }
        }

        #endregion CallBacks

        #region Méthodes

        /// <summary>
        /// Get-or-create: a second call with the same name returns the cached instance, so its
        /// machines and event subscriptions are kept.
        /// </summary>
        protected Server AddServeur(MainServeur serveur)
        {
            Server objServeur;
            if (!listServeurs.ContainsKey(serveur.Name))
            {
                objServeur = new Server(serveur);
                listServeurs.Add(serveur.Name, objServeur);
            }
            else
                objServeur = listServeurs[serveur.Name];
            return objServeur;
        }

        /// <summary>
        /// Raised by the Server, possibly off the UI thread, hence the thread-safe setter; image 0
        /// is the "no.png" entry of the image list.
        /// </summary>
        void serverToAsk_ServerKoReceived(object sender)
        {
            ThreadSafeCall.SetControlProperty(pbServerState, "Image", imgLServerState.Images[0]);
        }

        /// <summary>
        /// Each machine is registered with the Server of its main machine's serveur, created on
        /// first use, and gets a back-reference to that Server.
        /// </summary>
        protected void AddMachines(Dictionary<int, Machine> machines)
        {
            Server srv;
            foreach (KeyValuePair<int, Machine> item in machines)
            {
                srv = AddServeur(item.Value.MainMachine.Serveur);
                srv.AddMachine(item.Value);
                item.Value.Server = srv;
            }
        }

        /// <summary>
        /// Disposes every cached Server before emptying the dictionary, so no instance stays
        /// reachable through listServeurs afterwards.
        /// </summary>
        protected void ClearServeurs()
        {
            foreach (KeyValuePair<string, Server> item in listServeurs)
            {
                item.Value.Dispose();
            }
            listServeurs.Clear();
        }

        /// <summary>
        /// Maps a tree node to the node holding its machines: pool, group, personal-group and
        /// workshop nodes map to themselves, a server node to its first child, a machine node to
        /// its parent, and any other tag, including null, gives null.
        /// </summary>
        internal TreeNode GetPoolMachinesNode(TreeNode node)
        {
            TreeNode poolMachinesNode = null;

            if (node.Tag is DncPotCommun || node.Tag is DncGroupe ||
                node.Tag is MainGroupePerso || node.Tag is MainAtelier)
            {
                poolMachinesNode = node;
            }
            else if (node.Tag is MainEntreprise)
            {
                // In the standard view the company's first child is returned; in other views its
                // first grandchild, guarded so a company with no children gives null instead of
                // throwing.
                if ((node.TreeView as IcamTreeView).ViewType == DisplayType.Standard)
                    poolMachinesNode = node.FirstNode;
                else
                    if (node.FirstNode != null)
                    poolMachinesNode = node.FirstNode.FirstNode;
            }
            else if (node.Tag is MainServeur)
            {
                poolMachinesNode = node.FirstNode;
            }
            else if (node.Tag is MainMachine)
            {
                poolMachinesNode = node.Parent;
            }
            return poolMachinesNode;
        }

        /// <summary>
        /// Empty hooks; subclasses override the ones they need.
        /// </summary>
        public virtual void ObjectSelected(TreeNode node) { }
        public virtual void ObjectModified(object oldObj, object newObj) { }
        public virtual void ObjectAdded(object obj) { }
        public virtual void ObjectDeleted(object obj) { }
        public virtual void PluginSelected(VIcamNetPlugin plugin) { }

        /// <summary>
        /// Acts only on MainServeur objects; any other object is ignored.
        /// </summary>
        public virtual void MainEventOccurs(object obj, bool ask_alive)
        {
            if (obj is MainServeur)
            {
                MainServeur srv = obj as MainServeur;
                bool tableExists = false;

                /// S'assurer que la table IcamNetLogHistory, qui est dédiée à l'onglet MdE "logs" existe bien dans la base MySQL du serveur
                if (!Globals.DbManager.EnsureLogHistoryTableExists(out tableExists))
                {
                    // The table and its procedure are created only when the check fails and also
                    // reports the table as missing.
                    if (!tableExists)
                        Globals.DbManager.CreateLogHistoryTableAndSP(srv.ServeurID);
                }

                // Unhooks the previous server first; without this a stale Server could still turn
                // the icon to KO.
                if (serverToAsk != null)
                {
                    serverToAsk.ServerKoReceived -= serverToAsk_ServerKoReceived;
                }

                // Login state is reset on every server change; manageLogin, reached through
                // SetMdeRightsAndManageLogin, may set it back to logged.
                mnuLogin.Text = "Login";
                logged = false;

                serverToAsk = AddServeur(srv);
                
                serverToAsk.ServerKoReceived += serverToAsk_ServerKoReceived;

                // The login-change callback passes false here, so re-checking rights there does
                // not poll the server.
                if (ask_alive)
                {
                    AskServer();
                }

                // Rights are computed before SetDisplay; for legacy users
                // SetServerObjectsMdeRights writes the level into CurrentServer, which SetDisplay
                // then reads back, keeping the two equal.
                SetMdeRightsAndManageLogin();
                SetDisplay();
            }
        }

        /// <summary>
        /// Affiche ou cache le panel Parent
        /// </summary>
        protected virtual void SetDisplay()
        {
            // With no current server the level falls back to the password-file level; this
            // overwrites any level computed earlier.
            mdeRightLevel = Globals.CurrentServer is null ? Globals.Mdp.MdeLevel : Globals.CurrentServer.MdeRightLevel;

            SetLabelLogin();

            // The Login menu is shown only to legacy (FALSE) users who have an MDE password
            // configured.
            mnuLogin.Visible = Globals.Mdp.MdeMdpExists && Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.FALSE);
            // With no server the panel shows for any level above 0; otherwise the server decides.
            pParent.Visible = Globals.CurrentServer is null ? Globals.Mdp.MdeLevel > 0 : Globals.CurrentServer.IsServerMdeVisible();
        }

        /// <summary>
        /// Met à jour les éléments qui montre l'état "Logged ou pas dans les mdp des ini" / icam rights, ainsi que le niveau du mde
        /// </summary>
        public void SetLabelLogin()
        {
            /// tant que c'est le login portail nul, on vérifie et on met à jour via ce qui vient du système de login mdp dans ini
            if (Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.FALSE))
            {
                // Only a mismatch between the legacy flag and logged changes anything, so repeated
                // calls leave the menu text alone.
                if (Globals.Mdp.IsMdeLegacyLogged && !logged)
                {
                    logged = true;
                    mnuLogin.Text = "Logout";
                }
                else if (!Globals.Mdp.IsMdeLegacyLogged && logged)
                {
                    logged = false;
                    mnuLogin.Text = "Login";
                }
            }
            // The label shows the numeric level, e.g. "Login : MDE 2", and the tooltip gives the
            // rights description for that level.
            lLogin.Text = "Login : MDE " + mdeRightLevel.ToString();
            toolLogin.SetToolTip(lLogin, Globals.UserLogin.GetRightDescriptionForFeature("MdeRight", mdeRightLevel));
        }

        /// <summary>
        /// An empty tree is ignored, including SetDisplay. A switch happens only when the selected
        /// node is a MainServeur whose name differs from serverToAsk, and only once serverToAsk is
        /// set, so the first server must come through MainEventOccurs.
        /// </summary>
        public virtual void TreeViewSelected(IcamTreeView treeView)
        {
            if (treeView.Nodes.Count > 0)
            {
                if (treeView.SelectedNode != null && treeView.SelectedNode.Tag != null && treeView.SelectedNode.Tag is MainServeur
                && serverToAsk != null && !serverToAsk.Name.Equals((treeView.SelectedNode.Tag as MainServeur).Name))
                {
                    string mdpMsg = "";
                    // A failed change shows the returned message as a warning, but the swap below
                    // still runs.
                    if (!Globals.ChangeCurrentServer(treeView.SelectedNode.Tag as MainServeur, out mdpMsg))
                    {
                        MessageBox.Show(this, mdpMsg, Globals.Lang.GetMsg("msg_1"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    serverToAsk.ServerKoReceived -= serverToAsk_ServerKoReceived;
                    mnuLogin.Text = "Login";
                    logged = false;

                    serverToAsk = AddServeur(treeView.SelectedNode.Tag as MainServeur);
                    serverToAsk.ServerKoReceived += serverToAsk_ServerKoReceived;

                    AskServer();
                    SetMdeRightsAndManageLogin();
                }
                SetDisplay();
            }
        }

        /// <summary>
        /// Toggles between login and logout depending on logged.
        /// </summary>
        private void mnuLogin_Click(object sender, EventArgs e)
        {
            manageLogin();
        }

        private void SetMdeRightsAndManageLogin()
        {
            // Priority chain: a view subclass with a current workshop takes max(workshop level,
            // password level); a list subclass with a selected group takes max(group level,
            // password level); otherwise the server's level is used. Example: workshop level 1 and
            // password level 2 give 2. The last branch needs serverToAsk set.
            mdeRightLevel = (this is MdeViewInterface && (this as MdeViewInterface).CurrentAtelier != null) ?
                            Math.Max((this as MdeViewInterface).CurrentAtelier.MainAtelier.MdeRightLevel, Globals.Mdp.MdeLevel) :
                            (this is MdeListInterface && (this as MdeListInterface).SelectedNode != null && (this as MdeListInterface).SelectedNode.Tag is DncGroupe) ?
                            Math.Max((((this as MdeListInterface).SelectedNode.Tag) as DncGroupe).MdeRightLevel, Globals.Mdp.MdeLevel) :
                            Math.Max(serverToAsk.MainServeur.MdeRightLevel, Globals.Mdp.MdeLevel);

            // Portal and AD users go through manageLogin, which pushes the level into Mdp; legacy
            // users get the level written into the server objects instead.
            if (Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE) ||
                Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD))
            {
                manageLogin();
            }
            else
            {
                SetServerObjectsMdeRights();
            }
        }

        private void manageLogin()
        {
            // Login
            if (!logged)
            {
                if (Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE) ||
                    Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD))
                {
                    // Portal users push the computed level into Mdp; legacy users instead take
                    // their level from Mdp.
                    Globals.Mdp.SetMdeRightLevel(mdeRightLevel);
                }
                else
                {
                    mdeRightLevel = Globals.Mdp.GetRight(brideRia.Enumerations.RightType.Mde, "");
                }

                // Logged is set when Mdp reports the level came from user login, or when a portal
                // or AD user is connected; otherwise the menu keeps "Login".
                if (Globals.Mdp.MdeLevelSetByUserLogin ||
                    (Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE) && Globals.UserLogin.IsUserConnected ||
                     Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD) && Globals.UserLogin.IsUserConnected))
                {
                    logged = true;
                    mnuLogin.Text = "Logout";
                }
                else
                {
                    mnuLogin.Text = "Login";
                }
            }
            // Logout
            else
            {
                logged = false;
                // Mdp's level is always reset, but the returned value replaces mdeRightLevel only
                // for legacy users; portal users keep their computed level.
                int resetMdeRight = Globals.Mdp.ResetMdeRight();
                if (Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.FALSE))
                {
                    mdeRightLevel = resetMdeRight;
                }
                mnuLogin.Text = "Login";
            }

            // After each toggle, legacy users propagate the level to the current server's
            // workshops and machines.
            if (Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.FALSE))
            {
                SetServerObjectsMdeRights();
            }

            // Run last: it recomputes mdeRightLevel from CurrentServer and refreshes the label and
            // panel.
            SetDisplay();
        }

        /// <summary>
        /// Writes the same level into CurrentServer and into every entry of AtelierList,
        /// MachineList and the Machines dictionary; CurrentServer must be non-null.
        /// </summary>
        private void SetServerObjectsMdeRights()
        {
            Globals.CurrentServer.MdeRightLevel = mdeRightLevel;

            foreach (MainAtelier atelier in Globals.CurrentServer.AtelierList)
            {
                atelier.MdeRightLevel = mdeRightLevel;
            }
            foreach (MainMachine mac in Globals.CurrentServer.MachineList)
            {
                mac.MdeRightLevel = mdeRightLevel;
            }
            foreach (KeyValuePair<int, MainMachine> item in Globals.CurrentServer.Machines)
            {
                item.Value.MdeRightLevel = mdeRightLevel;

            }
        }

        /// <summary>
        /// Moving machines and editing the plan need level 3, the mobile plan level 1; at level 2
        /// only the mobile plan is enabled.
        /// </summary>
        private void mAffichage_DropDownOpening(object sender, EventArgs e)
        {
            mMoveMach.Enabled = mdeRightLevel >= 3;
            mModifPlan.Enabled = mdeRightLevel >= 3;
            mPlanMobile.Enabled = mdeRightLevel >= 1;
        }

        /// <summary>
        /// Image 1 is the "ok" entry and 0 the "no" entry. AskServer sets 3000 ms; the next tick
        /// only shows the result and sets 180000 ms, and the tick after that polls again. The cycle
        /// is a poll, a display 3 s later, then a new poll 3 min after that.
        /// </summary>
        private void timerServerState_Tick(object sender, EventArgs e)
        {
            if (serverToAsk.Connected)
            {
                pbServerState.Image = imgLServerState.Images[1];
            }
            else
            {
                pbServerState.Image = imgLServerState.Images[0];
            }

            if (timerServerState.Interval == 3 * 60 * 1000)
            {
                AskServer();
            }
            else
            {
                timerServerState.Interval = 3 * 60 * 1000;
            }
        }

        /// <summary>
        /// Does nothing without a server; otherwise polls it and arms the timer for a result check
        /// 3 s later.
        /// </summary>
        private void AskServer()
        {
            if (serverToAsk != null)
            {
                serverToAsk.AskServer();
                timerServerState.Interval = 3000;
                timerServerState.Start();
            }
        }

        private void pbServerState_Click(object sender, EventArgs e)
        {
            AskServer();
        }

        /// <summary>
        /// Runs only in demo mode on a connected server, and only after two Yes answers.
        /// </summary>
        private void lServerState_DoubleClick(object sender, EventArgs e)
        {
            // génération des données de démonstration dans la db
            if (Globals.PluginParams.Demo && serverToAsk != null && serverToAsk.Connected)
            {
                if (MessageBox.Show(this, "Mise à jour de la db pour démo ??", "ATTENTION", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes)
                {
                    DateTime dtReference = Globals.PluginParams.ReferenceDateDbDemo;

                    // Moves the reference date to a Monday: DayOfWeek counts Sunday as 0, so
                    // Sunday gets +1, Monday +0, and Tuesday (2) gets 8 - 2 = 6 days.
                    int offSetDays = (((int)dtReference.DayOfWeek <= 1) ? 1 - (int)dtReference.DayOfWeek : 8 - (int)dtReference.DayOfWeek);
                    DateTime dtRefFrom = dtReference.AddDays(offSetDays);

                    DateTime dtNow = DateTime.Now;
                    // Days since this week's Monday: Monday 0, Wednesday 2, Sunday 6.
                    int dayOffSetNowLast = dtNow.DayOfWeek.Equals(DayOfWeek.Sunday) ? 6 : (int)dtNow.DayOfWeek - 1;
                    // The source range spans three weeks plus the days elapsed this week; on a
                    // Wednesday that is 21 + 2 = 23 days after the reference Monday, ending at the
                    // current time of day.
                    DateTime dtRefTo = dtRefFrom.AddDays(3 * 7 + dayOffSetNowLast);

                    dtRefTo = dtRefTo.Date + dtNow.TimeOfDay;

                    if (MessageBox.Show(this,
                        "Attention !!\r\nLes données vont être effacées puis régénérées du " + dtNow.AddDays(-3 * 7 - dayOffSetNowLast).Date.ToString() + " au " + dtNow.ToString() + ".\r\n Etes-vous sûr ????",
                        "ATTENTION", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes)
                    {
                        bool ok = false;
                        // When the 23-day window reaches back into the previous year, generation
                        // is split at 1 January of the current year into two calls, each shifted
                        // by the time elapsed since that date; the second runs only if the first
                        // succeeded.
                        if (dtNow.Year != dtNow.AddDays(-3 * 7 - dayOffSetNowLast).Year)
                        {
                            DateTime dtYear = new DateTime(dtNow.Year, 1, 1);
                            ok = Globals.DbManager.GenerateDemoDatas(dtRefFrom, dtRefTo - (dtNow - dtYear), dtYear, serverToAsk.ServeurID);
                            if (ok)
                                ok = Globals.DbManager.GenerateDemoDatas(dtRefFrom - (dtNow - dtYear), dtRefTo, dtNow, serverToAsk.ServeurID);
                        }
                        else
                            ok = Globals.DbManager.GenerateDemoDatas(dtRefFrom, dtRefTo, dtNow, serverToAsk.ServeurID);

                        if (ok)
                            MessageBox.Show(this, "Génération des données de démonstration effectuées avec succès!", "Génération des données", MessageBoxButtons.OK, MessageBoxIcon.Information);
                        else
                            MessageBox.Show(this, "Génération des données de démonstration non effectuées !", "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
            }
        }

        /// <summary>
        /// Viewing the calendar needs level 2 and editing its rules level 3.
        /// </summary>
        private void mCalendrier_DropDownOpening(object sender, EventArgs e)
        {
            // consulter calendrier : besoin niveau 2
            mCalView.Enabled = mdeRightLevel >= 2;
            // editer regles calendrier : besoin niveau 3
            mCalSetup.Enabled = mdeRightLevel >= 3;
        }

        /// <summary>
        /// Opens the calendar read-only.
        /// </summary>
        private void mCalView_Click(object sender, EventArgs e)
        {
            bool editable = false;
            showCalendar(editable);
        }

        /// <summary>
        /// Portal and AD users confirm right level 3 through a password dialog; legacy users must
        /// type text equal to the fixed string, and any other input shows msg_26 and opens nothing.
        /// </summary>
        private void mCalSetup_Click(object sender, EventArgs e)
        {
            bool ok = false;
            if (Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE) ||
                Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD))
            {
                string feature = "MdeRight";
                string msg = Globals.Lang.GetMsg("mCalendrier") + " - " + Globals.Lang.GetMsg("mCalSetup");
                ok = Globals.UserLogin.HasRightForFeatureWithPasswordConfirm(feature, 3, msg, msg);
            }
            else
            {
                string pwd = new FormPwd().GetPwd();
                string secondLevelPwd = "SECOND_LEVEL_PASSWORD";
                if (pwd == secondLevelPwd)
                {
                    ok = true;
                }
                else
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_26"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
            if (ok)
            {
                bool editable = true;
                showCalendar(editable);
            }
        }

        /// <summary>
        /// Preselects the machine whose node is current, or passes empty names. The current server
        /// must already be cached in listServeurs, since the indexer is used without a check.
        /// </summary>
        private void showCalendar(bool editable)
        {
            MainMachine currentMachine = null;
            if (Globals.currentNode != null && Globals.currentNode.Tag is MainMachine)
            {
                currentMachine = (MainMachine)Globals.currentNode.Tag;
            }

            string currentMachineName = (currentMachine != null) ? currentMachine.Name : string.Empty;
            string currentMachineGroup = (currentMachine != null) ? currentMachine.Groupe.Name : string.Empty;

            CalendarTeamForm calendarForm = new CalendarTeamForm();
            calendarForm.setBeginValues(currentMachineName, currentMachineGroup, Globals.CurrentServer.Name, Globals.CurrentServer.Machines, listServeurs[Globals.CurrentServer.Name].SrvParams, editable);

            calendarForm.ShowDialog(this);
        }

        /// <summary>
        /// Recomputed each time the menu opens, so rights and folder checks follow the current
        /// server.
        /// </summary>
        private void mMdeLogs_DropDownOpening(object sender, EventArgs e)
        {
            bool mdeLogsEnabled = false;

            // The search entry is shown only when the server's BinDir holds an MDENET_INI folder.
            mMdeLogsSearch.Visible = (Globals.CurrentServer != null) && Directory.Exists(string.Format(@"{0}\MDENET_INI", Globals.CurrentServer.BinDir));

            if (Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE) ||
                Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD))
            {
                string feature = "MdeRight";
                // Portal and AD users need MdeRight 1 from the login system; legacy users need a
                // password level of at least 1.
                mdeLogsEnabled = Globals.UserLogin.HasRightForFeature(feature, 1);
            }
            else
            {
                mdeLogsEnabled = Globals.Mdp.MdeLevel >= 1;
            }

            mMdeLogsSearch.Enabled = (Globals.CurrentServer != null && mdeLogsEnabled);

            // fichiers Excel
            for (int i = 0; i < 5; i++)
            {
                // Template entries 0 to 4 map to the five menu items: an entry is shown only when
                // its file name (Item1) is non-empty, and Item2 gives its caption.
                // MdeLogsExcelArray must hold at least five entries.
                switch (i)
                {   // [0]
                    case 0:
                        mMdeLogsExcel01.Visible = (!string.IsNullOrEmpty(Globals.PluginParams.MdeLogsExcelArray[i].Item1));
                        mMdeLogsExcel01.Enabled = (Globals.CurrentServer != null && mdeLogsEnabled);
                        mMdeLogsExcel01.Text = Globals.PluginParams.MdeLogsExcelArray[i].Item2;
                        break;
                    // [1]
                    case 1:
                        mMdeLogsExcel02.Visible = (!string.IsNullOrEmpty(Globals.PluginParams.MdeLogsExcelArray[i].Item1));
                        mMdeLogsExcel02.Enabled = (Globals.CurrentServer != null && mdeLogsEnabled);
                        mMdeLogsExcel02.Text = Globals.PluginParams.MdeLogsExcelArray[i].Item2;
                        break;
                    // [2]
                    case 2:
                        mMdeLogsExcel03.Visible = (!string.IsNullOrEmpty(Globals.PluginParams.MdeLogsExcelArray[i].Item1));
                        mMdeLogsExcel03.Enabled = (Globals.CurrentServer != null && mdeLogsEnabled);
                        mMdeLogsExcel03.Text = Globals.PluginParams.MdeLogsExcelArray[i].Item2;
                        break;
                    // [3]
                    case 3:
                        mMdeLogsExcel04.Visible = (!string.IsNullOrEmpty(Globals.PluginParams.MdeLogsExcelArray[i].Item1));
                        mMdeLogsExcel04.Enabled = (Globals.CurrentServer != null && mdeLogsEnabled);
                        mMdeLogsExcel04.Text = Globals.PluginParams.MdeLogsExcelArray[i].Item2;
                        break;
                    // [4]
                    case 4:
                        mMdeLogsExcel05.Visible = (!string.IsNullOrEmpty(Globals.PluginParams.MdeLogsExcelArray[i].Item1));
                        mMdeLogsExcel05.Enabled = (Globals.CurrentServer != null && mdeLogsEnabled);
                        mMdeLogsExcel05.Text = Globals.PluginParams.MdeLogsExcelArray[i].Item2;
                        break;
                }
            }
        }

        /// <summary>
        /// Appel de la fenêtre des graphiques des webservices MDE
        /// </summary>
        private void mMdeGraphMde_Click(object sender, EventArgs e)
        {
            // Finds the cached Server of the current server by name; if none is cached nothing
            // happens.
            Server objSrv = null;
            string mdeLogIni = string.Empty;

            foreach (KeyValuePair<string, Server> kp in listServeurs)
            {
                if (kp.Key == Globals.CurrentServer.Name)
                {
                    objSrv = kp.Value;
                    break;
                }
            }

            if (objSrv != null)
            {
                /// Contrôler que le fichier ini existe bien sur le serveur de lancement
                if (!string.IsNullOrEmpty(Globals.SearchFileInDirectory(objSrv.SrvParams.BinDir, "IcamnetLogExport*.ini", out mdeLogIni)))
                {
                    FormGraphsMde formGraphV2 = new FormGraphsMde();
                    formGraphV2.ActServer = objSrv;
                    formGraphV2.ShowDialog();
                }
                else
                {
                    // Affichage message d'avertissement comme quoi le plugin ne sera pas opérationnel
                    MessageBox.Show(Globals.Lang.GetMsg("msg_43"), Globals.Lang.GetMsg("Warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        private void mMdeLogsExcelXX_Click(object sender, EventArgs e)
        {
            int i = -1;

            // Converts the clicked item's name to its template index, 0 to 4, matching the order
            // filled in mMdeLogs_DropDownOpening.
            switch ((sender as ToolStripMenuItem).Name)
            {
                case "mMdeLogsExcel01":
                    i = 0;
                    break;
                case "mMdeLogsExcel02":
                    i = 1;
                    break;
                case "mMdeLogsExcel03":
                    i = 2;
                    break;
                case "mMdeLogsExcel04":
                    i = 3;
                    break;
                case "mMdeLogsExcel05":
                    i = 4;
                    break;
            }

            // The template path is BinDir\TEMPLATES\ plus the entry's file name.
            string excelFile = string.Format(@"{0}\TEMPLATES\{1}", Globals.CurrentServer.BinDir, Globals.PluginParams.MdeLogsExcelArray[i].Item1);

            // The file is opened only when the name matched and the file exists.
            if (i > -1 && File.Exists(excelFile))
            {
                syreTix.Utils.Shell(excelFile, string.Empty);
            }
        }

        /// <summary>
        /// Opens the search form modally for the cached Server of the current server; nothing
        /// happens if it is not cached.
        /// </summary>
        private void mMdeLogsSearch_Click(object sender, EventArgs e)
        {
            Server objSrv = null;

            foreach (KeyValuePair<string, Server> kp in listServeurs)
            {
                if (kp.Key == Globals.CurrentServer.Name)
                {
                    objSrv = kp.Value;
                    break;
                }
            }
            if (objSrv != null)
            {
                FormSearchLogsOnArticle frm = new FormSearchLogsOnArticle(objSrv);
                frm.ShowDialog();
            }
        }

        private void mSapV2_Click(object sender, EventArgs e)
        {
            SapCall(2);
        }

        private void mSapV3_Click(object sender, EventArgs e)
        {
            SapCall(3);
        }

        private void btnRefresh_Click(object sender, EventArgs e)
        {
            RefreshMainInterface();
        }

        /// <summary>
        /// The finally block clears the application wait cursor and pumps pending messages even
        /// when DoRefresh throws.
        /// </summary>
        internal void RefreshMainInterface()
        {
            using (new HourGlass())
            {
                try
                {
                    DoRefresh();
                }
                finally
                {
                    Application.UseWaitCursor = false;
                    Application.DoEvents();
                }
            }
        }

        /// <summary>
        /// A implémenter dans les sous classes
        /// </summary>
        protected virtual void DoRefresh()
        {
        }

        /// <summary>
        /// Lance l'exe SAP (V2 ou V3) s'il se trouve bien dans le répertoire du serveur
        /// </summary>
        private void SapCall(int version)
        {
            // Version 3 looks in the dncnet_app subfolder of BinDir, any other version at BinDir's
            // root; a missing file shows msg_45 with the version number, and an uncached server
            // does nothing.
            Server objSrv = null;

            foreach (KeyValuePair<string, Server> kp in listServeurs)
            {
                if (kp.Key == Globals.CurrentServer.Name)
                {
                    objSrv = kp.Value;
                    break;
                }
            }

            if (objSrv != null)
            {
                string currentPath = string.Empty;

                string _exePath = (version == 3) ? string.Format(@"{0}\dncnet_app\Dnc4715SapCe.exe", objSrv.SrvParams.BinDir) :
                                                        string.Format(@"{0}\Dnc4715SAPV2.exe", objSrv.SrvParams.BinDir);

                if (File.Exists(_exePath))
                {
                    currentPath = _exePath;
                }

                if (!string.IsNullOrEmpty(currentPath))
                {
                    Utils.Shell(currentPath);
                }
                else
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_45", version.ToString()), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// Only the refresh button's tooltip is translated here.
        /// </summary>
        internal void Translate()
        {
            toolLogin.SetToolTip(btnRefresh, Globals.Lang.GetMsg("ToolTipBtnRefresh"));
        }

        #endregion
    }
}
