using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Windows.Forms;
using Xunit;

namespace brideRia.Tests
{
    [Collection("plant")]
    public class PlantTests
    {
        readonly PlantFixture plant;

        public PlantTests(PlantFixture plant)
        {
            this.plant = plant;
        }

        TreeNode Node(string tree, string name)
        {
            return plant.Find<TreeView>(tree).Nodes.Find(name, true).FirstOrDefault();
        }

        /// <summary>
        /// The main window builds its trees from the rows and Server1's dncnet.ini: a server whose
        /// BinDir is missing is left out, dncnet.ini groups and common pots get their trees.
        /// </summary>
        [Fact]
        public void TreesShowThePlantFromTheRows()
        {
            TreeNode m01 = Node("tvStandard", "M01");
            Assert.Equal("Fraiseuse 5 axes", m01.Text);
            Assert.Equal(new[] { "Usine", "Server1", "Fraisage" }, new[] { m01.Parent.Parent.Parent.Text, m01.Parent.Parent.Text, m01.Parent.Text });
            Assert.Null(Node("tvStandard", "Absent"));
            Assert.NotNull(Node("tvGroupes", "M01"));
            TreeNode pot = plant.Find<TreeView>("tvPotsCommuns").Nodes.Find("POT1", true).FirstOrDefault() ?? FindText(plant.Find<TreeView>("tvPotsCommuns").Nodes, "POT1");
            Assert.Equal(new[] { "M01", "M02" }, pot.Nodes.Cast<TreeNode>().Select(n => n.Name));
            Assert.Equal("Mes machines", Node("tvPerso", "M02").Parent.Text);
        }

        /// <summary>Answers the dialogs to come in turn; each next one is awaited before the action that may open it.</summary>
        internal static void Answer(params Action<Form>[] steps)
        {
            if (steps.Length > 0)
                PlantFixture.OnDialog(f => { Answer(steps.Skip(1).ToArray()); steps[0](f); });
        }

        /// <summary>Fills the named text boxes of a dialog and presses OK.</summary>
        internal static Action<Form> Ok(params string[] boxValues)
        {
            return f =>
            {
                for (int i = 0; i < boxValues.Length; i += 2)
                    f.Controls[boxValues[i]].Text = boxValues[i + 1];
                ((Button)f.Controls["btnOk"]).PerformClick();
            };
        }

        internal static Action<Form> Reply(DialogResult result) { return f => f.DialogResult = result; }

        /// <summary>The code's fixed admin password that tree edits ask for in ICAMUSERS=FALSE mode.</summary>
        internal static readonly Action<Form> Admin = Ok("tblPwd", "ADMIN_PASSWORD_PLACEHOLDER");

        /// <summary>A right-click on a node of a tree, then a click on an entry (language key) of the menu it opens.</summary>
        void Menu(TreeNode node, string key)
        {
            Menu(plant.Main, node, key);
        }

        internal static void Menu(MainForm main, TreeNode node, string key)
        {
            node.EnsureVisible();
            var click = new MouseEventArgs(MouseButtons.Right, 1, node.Bounds.X + 2, node.Bounds.Y + 2, 0);
            foreach (string raise in new[] { "OnMouseDown", "OnMouseUp" })
                typeof(Control).GetMethod(raise, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(node.TreeView, new object[] { click });
            var menu = (TreeViewContextMenu)typeof(MainForm).GetField("tvContextMenu", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(main);
            menu.Items.Cast<ToolStripItem>().First(i => i.Text == Globals.Lang.GetMsg(key)).PerformClick();
            menu.Close();
        }

        /// <summary>
        /// The first start's path: Company > add a server, then in the same session a workshop added to it
        /// (stored under its ID); Server > delete takes it out of the tree and the company's list.
        /// </summary>
        [Fact]
        public void ServerAddedThenUsedAndDeleted()
        {
            string bin = Path.Combine(plant.Root, "Server2");
            Directory.CreateDirectory(Path.Combine(bin, "Ateliers"));
            File.WriteAllText(Path.Combine(bin, "dncnet.ini"), System.Text.RegularExpressions.Regex.Replace(File.ReadAllText(Path.Combine(plant.Plant, "dncnet.ini")), @"(?m)^PARAM=Server1,0,\d+", "PARAM=Server2,0,4900"));
            var showAll = plant.Field<ToolStripMenuItem>("mAfficherTousLesGroupes");
            showAll.PerformClick();
            try
            {
                Answer(Admin, Ok("tblNom", "Server2", "tblBinDir", bin));
                Menu(plant.Find<TreeView>("tvStandard").Nodes[0], "lib_0");
                Assert.True(PlantFixture.WaitFor(() => Node("tvStandard", "Server2") != null));

                Answer(Admin, Ok("tblNom", "Montage"));
                Menu(Node("tvStandard", "Server2"), "lib_2");
                Assert.Equal(plant.Scalar("SELECT ID FROM T_Serveur WHERE Name = 'Server2'"), plant.Scalar("SELECT IDServeur FROM T_Atelier WHERE Name = 'Montage'"));

                Answer(Admin, Reply(DialogResult.OK));
                Menu(Node("tvStandard", "Server2"), "lib_4");
                Assert.Null(plant.Scalar("SELECT ID FROM T_Serveur WHERE Name = 'Server2'"));
                Assert.DoesNotContain(plant.Main.Entreprise.ServeurList, s => s.Name == "Server2");
            }
            finally
            {
                showAll.PerformClick();
            }
        }

        /// <summary>
        /// Company (personal tree) > add a group, then in the same session: add a machine to it, remove the
        /// machine from the group (its row leaves the group), delete the group.
        /// </summary>
        [Fact]
        public void PersonalGroupAddedThenUsed()
        {
            Answer(Admin, Ok("tblNom", "Equipe B"));
            Menu(plant.Find<TreeView>("tvPerso").Nodes[0], "lib_1");
            Assert.True(PlantFixture.WaitFor(() => Node("tvPerso", "Equipe B") != null));
            object id = plant.Scalar("SELECT ID FROM T_GroupePerso WHERE Name = 'Equipe B'");

            Answer(Admin, f =>
            {
                var list = (ComboBox)f.Controls["cboMachine"];
                list.SelectedItem = list.Items.Cast<MainMachine>().First(m => m.Name == "M01");
                ((Button)f.Controls["btnOk"]).PerformClick();
            });
            Menu(Node("tvPerso", "Equipe B"), "lib_3");
            Assert.Equal(id, plant.Scalar("SELECT IDGroupePerso FROM T_Machine WHERE Name = 'M01'"));

            Answer(Reply(DialogResult.OK));
            Menu(Node("tvPerso", "Equipe B").Nodes["M01"], "lib_4");
            Assert.Equal(DBNull.Value, plant.Scalar("SELECT IDGroupePerso FROM T_Machine WHERE Name = 'M01'"));

            Answer(Admin, Reply(DialogResult.OK));
            Menu(Node("tvPerso", "Equipe B"), "lib_4");
            Assert.Null(plant.Scalar("SELECT ID FROM T_GroupePerso WHERE Name = 'Equipe B'"));
        }

        /// <summary>
        /// Server > reorder, new configuration from dncnet.ini, confirmed: the layout is stored (machines moved,
        /// not added twice) and written to the server's ServerConfiguration.xml.
        /// </summary>
        [Fact]
        public void ServerReorderSavesItsLayout()
        {
            string xml = Path.Combine(plant.Plant, "ServerConfiguration.xml");
            File.Delete(xml);
            Answer(Admin, Reply(DialogResult.Yes), f => ((Button)f.Controls.Find("BtnOk", true)[0]).PerformClick(), Reply(DialogResult.Yes), Reply(DialogResult.OK));
            Menu(Node("tvStandard", "Server1"), "lib_7");
            Assert.Contains("T01", File.ReadAllText(xml));
            Assert.Equal("Tournage", plant.Scalar("SELECT a.Name FROM T_Machine m JOIN T_Atelier a ON a.ID = m.IDAtelier WHERE m.Name = 'T01'"));
            Assert.Equal(1, Convert.ToInt32(plant.Scalar("SELECT COUNT(*) FROM T_Machine WHERE Name = 'M01'")));
        }

        /// <summary>Admin > Configurer > Adresse locale: the chosen address is kept in the settings and the user's ini.</summary>
        [Fact]
        public void LocalAddressChosenIsKept()
        {
            Globals.AppParams.LocalIP = "192.0.2.1";
            string chosen = null;
            Answer(f =>
            {
                var list = (ListBox)f.Controls.Find("lbAddresses", true)[0];
                list.SelectedIndex = list.Items.Count - 1;
                chosen = (string)list.SelectedItem;
                ((Button)f.Controls.Find("btnOk", true)[0]).PerformClick();
            });
            plant.Field<ToolStripMenuItem>("tsmiLocalAdr").PerformClick();
            Assert.Equal(chosen, Globals.AppParams.LocalIP);
            Assert.Contains("LOCALIP=" + chosen, File.ReadAllText(Path.Combine(Globals.AppParams.UserDataPath, "brideRia.ini")));
        }

        /// <summary>Fichier > Fichiers log > send by mail: the mailto: URL with the selected log goes to the desktop's opener.</summary>
        [Fact]
        public void LogFileSentByMail()
        {
            File.WriteAllText(Path.Combine(plant.Plant, "Dncnet_Log", "mail.log"), "M01 envoi O1000\n");
            plant.Find<TreeView>("tvStandard").SelectedNode = Node("tvStandard", "M01");
            plant.Field<ToolStripMenuItem>("tsmiLogFiles").PerformClick();
            using (var form = Application.OpenForms.OfType<FormLogFiles>().Last())
            {
                var files = (ListBox)form.Controls.Find("lbFiles", true)[0];
                files.SelectedIndex = files.Items.Cast<object>().ToList().FindIndex(f => f.ToString().Contains("mail.log"));
                ((MenuStrip)form.Controls.Find("mainMenu", true)[0]).Items["mnuSendMail"].PerformClick();
            }
            Assert.True(PlantFixture.WaitFor(() => File.Exists(plant.Opened) && File.ReadAllText(plant.Opened).Contains("mailto:?subject=")));
            Assert.Contains("&attach=" + Path.Combine(plant.Plant, "Dncnet_Log", "mail.log"), File.ReadAllText(plant.Opened));
        }

        void Invoke(string handler, object sender, EventArgs e)
        {
            typeof(MainForm).GetMethod(handler, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(plant.Main, new[] { sender, e });
        }

        static TreeNode FindText(TreeNodeCollection nodes, string text)
        {
            foreach (TreeNode n in nodes)
            {
                if (n.Text.Contains(text)) return n;
                TreeNode f = FindText(n.Nodes, text);
                if (f != null) return f;
            }
            return null;
        }

        /// <summary>
        /// Manage standard view: the layout read from dncnet.ini, once confirmed, stores T01 in workshop Tournage;
        /// T01 removed again from the company's menu leaves the main tree at once.
        /// </summary>
        [Fact]
        public void StandardViewFromDncnetIniStoresTheMachines()
        {
            using (var form = new FormManageStandardView(plant.Find<TreeView>("tvStandard").Nodes[0], plant.Main.Entreprise) { Reorder = true, MustReadSavedConfiguration = true })
            {
                PlantFixture.OnDialog(f =>
                {
                    ((Button)f.Controls.Find("BtnDncnet", true)[0]).PerformClick();
                    PlantFixture.OnDialog(yes => { yes.DialogResult = DialogResult.Yes; PlantFixture.OnDialog(done => done.DialogResult = DialogResult.OK, form); }, form);
                    ((Button)f.Controls.Find("BtnOk", true)[0]).PerformClick();
                });
                Assert.Equal(DialogResult.OK, form.ShowDialog());
            }
            Assert.Equal("Tournage", plant.Scalar("SELECT a.Name FROM T_Machine m JOIN T_Atelier a ON a.ID = m.IDAtelier WHERE m.Name = 'T01'"));

            Answer(Admin, f =>
            {
                var tlv = (ListView)f.Controls.Find("TlvServerAtelierMachine", true)[0];
                tlv.Items.Cast<ListViewItem>().First(i => i.Text.Trim() == "T01").Selected = true;
                tlv.ContextMenuStrip.Items["removeToolStripMenuItem"].PerformClick();
                ((Button)f.Controls.Find("BtnOk", true)[0]).PerformClick();
            }, yes => yes.DialogResult = DialogResult.Yes, done => done.DialogResult = DialogResult.OK, msg53 => msg53.DialogResult = DialogResult.OK);
            var menu = plant.Field<TreeViewContextMenu>("tvContextMenu");
            menu.Show(plant.Find<TreeView>("tvStandard").Nodes[0], System.Drawing.Point.Empty, null);
            menu.Items.Cast<ToolStripItem>().First(i => i.Text == Globals.Lang.GetMsg("lib_9")).PerformClick();
            menu.Close();
            Assert.Null(plant.Scalar("SELECT ID FROM T_Machine WHERE Name = 'T01'"));
            Assert.Null(Node("tvStandard", "T01"));
        }

        /// <summary>
        /// The server's tree menu (shown when AteliersDir is writable) offers its jobs.
        /// </summary>
        [Fact]
        public void ServerMenuOffersItsJobs()
        {
            var menu = plant.Field<TreeViewContextMenu>("tvContextMenu");
            menu.Show(Node("tvStandard", "Server1"), System.Drawing.Point.Empty, plant.Main.Entreprise.ServeurList.First(s => s.Name == "Server1"));
            Assert.Equal(new[] { "lib_2", "lib_5", "lib_4", "lib_7" }.Select(k => Globals.Lang.GetMsg(k)), menu.Items.Cast<ToolStripItem>().Select(i => i.Text));
            menu.Close();
        }

        /// <summary>
        /// A workshop added from the server's node through the plant server shows in the tree once
        /// "show all groups" is on (it holds no machine yet).
        /// </summary>
        [Fact]
        public void WorkshopAddedFromTheServerNodeShows()
        {
            var form = new FormNewAtelierGroupe();
            PlantFixture.OnDialog(f => { f.Controls["tblNom"].Text = "Tournage"; ((Button)f.Controls["btnOk"]).PerformClick(); });
            Assert.Equal(DialogResult.OK, form.ShowDialog(Node("tvStandard", "Server1")));

            Assert.Equal(1, Convert.ToInt32(plant.Scalar("SELECT COUNT(*) FROM T_Atelier WHERE Name = 'Tournage' AND IDServeur = 1")));
            var showAll = plant.Field<ToolStripMenuItem>("mAfficherTousLesGroupes");
            showAll.PerformClick();
            Assert.True(PlantFixture.WaitFor(() => Node("tvStandard", "Tournage") != null));
            showAll.PerformClick();
        }

        /// <summary>
        /// A machine added to a personal group from its node is stored on the machine's row.
        /// </summary>
        [Fact]
        public void MachineAddedToAPersonalGroup()
        {
            var form = new FormNewMachine();
            PlantFixture.OnDialog(f =>
            {
                var list = (ComboBox)f.Controls["cboMachine"];
                list.SelectedItem = list.Items.Cast<MainMachine>().First(m => m.Name == "M01");
                ((Button)f.Controls["btnOk"]).PerformClick();
            });
            Assert.Equal(DialogResult.OK, form.ShowDialog(Node("tvPerso", "M02").Parent));
            Assert.Equal(1, Convert.ToInt32(plant.Scalar("SELECT IDGroupePerso FROM T_Machine WHERE Name = 'M01'")));
        }

        /// <summary>A personal group's node, read as a pool of machines as the plugins read it, holds its machines from the first read.</summary>
        [Fact]
        public void PersonalGroupPoolHoldsItsMachines()
        {
            Assert.Contains("M02", ((IPoolMachines)Node("tvPerso", "M02").Parent.Tag).Machines.Values.Select(m => m.Name));
        }

        /// <summary>
        /// A file dropped on the DNCNet label with a NET1 machine selected lands in its NET folder.
        /// </summary>
        [Fact]
        public void FileDroppedForANet1Machine()
        {
            string file = Path.Combine(plant.Root, "O4000.dnc");
            File.WriteAllText(file, "O4000\nM30\n");
            TreeNode m01 = Node("tvStandard", "M01");
            m01.EnsureVisible();
            Invoke("tv_MouseDown", m01.TreeView, new MouseEventArgs(MouseButtons.Left, 1, m01.Bounds.X + 2, m01.Bounds.Y + 2, 0));
            Invoke("Form_DragDrop", null, new DragEventArgs(new DataObject(DataFormats.FileDrop, new[] { file }), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy));
            Assert.True(File.Exists(Path.Combine(plant.Plant, "NET", "M01", "O4000.dnc")));
        }

        /// <summary>
        /// The manufacturing orders screen of a workshop reads each machine's 4715 file; its print preview leaves
        /// the document's print controller for Print (with no printer, Mono's preview tells of a printer error).
        /// </summary>
        [Fact]
        public void ManufacturingOrdersReadThe4715File()
        {
            File.WriteAllText(Path.Combine(plant.Plant, "M01", "M01-4715.dnc"), "(OF1234)\n(PIECE-7)\n(0010)\n(O1000)\n");
            using (var form = new FormShowManufacturingOrder(Node("tvStandard", "M01").Parent))
            {
                form.Show();
                var orders = ((BrightIdeasSoftware.ObjectListView)form.Controls.Find("OlvManufacturingOrder", true)[0]).Objects.Cast<FormShowManufacturingOrder.ModelManufacturingOrder>().ToList();
                Assert.Equal("OF1234/PIECE-7/M01", string.Join("|", orders.Select(o => o.ManufacturingOrder + "/" + o.Article + "/" + o.Machine)));

                var document = (System.Drawing.Printing.PrintDocument)typeof(FormShowManufacturingOrder).GetField("LvpManufacturingOrder", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(form);
                var controller = document.PrintController;
                PlantFixture.OnDialog(f => { foreach (Form d in Application.OpenForms.Cast<Form>().Where(d => d.Modal).Reverse().ToList()) d.Close(); });
                ((Button)form.Controls.Find("BtnPrintPreview", true)[0]).PerformClick();
                Assert.Same(controller, document.PrintController);
            }
        }

        /// <summary>
        /// The log files screen searches the DNC logs of the server by date and text.
        /// </summary>
        [Fact]
        public void LogFilesFindALineByDate()
        {
            string logDir = Path.Combine(plant.Plant, "Dncnet_Log");
            File.WriteAllText(Path.Combine(logDir, DateTime.Now.ToString("yyyyMM") + " DNC.log"),
                DateTime.Now.AddDays(-40).ToString("yyyy-MM-dd HH:mm:ss") + "\tM01 envoi O1000\n" + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "\tM01 envoi O2000\n");
            var server = plant.Main.Entreprise.ServeurList.First(s => s.Name == "Server1");
            using (var form = new FormLogFiles(server))
            {
                form.Show();
                ((DateTimePicker)form.Controls.Find("dtpFrom", true)[0]).Value = DateTime.Now.AddDays(-1);
                ((RadioButton)form.Controls.Find("rbDnc", true)[0]).Checked = true;
                form.Controls.Find("tbSearch", true)[0].Text = "m01";
                ((Button)form.Controls.Find("btnSearch", true)[0]).PerformClick();
                string found = form.Controls.Find("tbFile", true)[0].Text;
                Assert.Contains("O2000", found);
                Assert.DoesNotContain("O1000", found);
            }
        }

        /// <summary>
        /// A log in the DNC log folder whose name starts with no month is left out of the search by date.
        /// </summary>
        [Fact]
        public void LogSearchSkipsANameWithoutAMonth()
        {
            string logDir = Path.Combine(plant.Plant, "Dncnet_Log"), other = Path.Combine(logDir, "backup DNC.log");
            File.WriteAllText(Path.Combine(logDir, DateTime.Now.ToString("yyyyMM") + " DNC.log"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "\tM01 envoi O3000\n");
            File.WriteAllText(other, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "\tM01 envoi O4000\n");
            try
            {
                using (var form = new FormLogFiles(plant.Main.Entreprise.ServeurList.First(s => s.Name == "Server1")))
                {
                    form.Show();
                    ((RadioButton)form.Controls.Find("rbDnc", true)[0]).Checked = true;
                    form.Controls.Find("tbSearch", true)[0].Text = "m01";
                    ((Button)form.Controls.Find("btnSearch", true)[0]).PerformClick();
                    Assert.Contains("O3000", form.Controls.Find("tbFile", true)[0].Text);
                }
            }
            finally
            {
                File.Delete(other);
            }
        }

        /// <summary>
        /// Manage standard view: a right click on the layout with no row selected opens no menu.
        /// </summary>
        [Fact]
        public void StandardViewMenuNeedsASelectedRow()
        {
            using (var form = new FormManageStandardView(plant.Find<TreeView>("tvStandard").Nodes[0], plant.Main.Entreprise) { Reorder = true })
            {
                form.Show();
                var tlv = (ListView)form.Controls.Find("TlvServerAtelierMachine", true)[0];
                tlv.SelectedItems.Clear();
                tlv.ContextMenuStrip.Show(tlv, System.Drawing.Point.Empty);
                Assert.False(tlv.ContextMenuStrip.Visible);
            }
        }

        /// <summary>
        /// DncNet HW Ping sends ICMP to the machine's address (dncnet.ini [1], here this machine).
        /// </summary>
        [Fact]
        public void DncPingAnswers()
        {
            PlantFixture.OnDialog(f => f.Close());
            Assert.True(HwCommunicationTools.PingHwCommand(plant.Main, plant.Main.Entreprise.MachineList.First(m => m.Name == "M01"), false, false));
        }

        /// <summary>
        /// DncNet HW Reset connects to port 8888 of the machine's address (dncnet.ini [1]).
        /// </summary>
        [Fact]
        public void DncResetReachesTheDevice()
        {
            var device = new TcpListener(IPAddress.Loopback, 8888);
            device.Start();
            try
            {
                var accepted = device.AcceptTcpClientAsync();
                PlantFixture.OnDialog(f => f.Close());
                HwCommunicationTools.ResetHwCommand(plant.Main, plant.Main.Entreprise.MachineList.First(m => m.Name == "M01"), false);
                Assert.True(accepted.Wait(5000));
            }
            finally
            {
                device.Stop();
            }
        }

        /// <summary>
        /// A user created with a password, put in a new group given the Ica right 2, holds that right.
        /// </summary>
        [Fact]
        public void UserGetsTheRightOfItsGroup()
        {
            Assert.True(UserManager.AddUser("op1", "secret", Guid.NewGuid(), true));
            Assert.True(UserManager.AddUserGroup("Régleurs", ""));
            InternalUser user = UserManager.GetUser("op1");
            UserGroup group = UserManager.GetGroup("Régleurs");
            Assert.True(UserManager.AddUserToGroup(user, group, out bool added) && added);
            Assert.True(UserManager.VerifyPassword(user, "secret"));
            Assert.True(UserManager.GetFeatureIDs());
            Assert.True(UserManager.ChangeGroupRight(group.ID, UserManager.GetUserGroupFeature("IcaRight"), 2, ""));
            Globals.UserLogin.ICAMUsers = Enumerations.UserType.TRUE;
            try
            {
                Assert.Equal(2, UserManager.UserRightForFeature(user, "IcaRight", out string byGroup, ""));
                Assert.Equal("Régleurs", byGroup);
            }
            finally
            {
                Globals.UserLogin.ICAMUsers = Enumerations.UserType.FALSE;
            }
        }

        /// <summary>
        /// The language switch relabels the window (menus and tree tabs, no raw "@" key) and keeps
        /// the choice in the user's ini.
        /// </summary>
        [Fact]
        public void LanguageSwitchRelabels()
        {
            plant.Field<ToolStripMenuItem>("mnuEn").PerformClick();
            Assert.Equal("Add a server", Globals.Lang.GetMsg("lib_0"));
            Assert.Contains("LANGUAGE=E", File.ReadAllText(Path.Combine(Globals.AppParams.UserDataPath, "brideRia.ini")));
            var texts = Texts(plant.Find<MenuStrip>("mainMenuStrip").Items).Concat(plant.Find<TabControl>("tabCTrees").TabPages.Cast<TabPage>().Select(t => t.Text)).ToList();
            Assert.Subset(new HashSet<string>(texts), new HashSet<string> { "File", "Log files", "Quit", "View", "Language", "Show all groups", "Groups", "Custom" });
            Assert.DoesNotContain(texts, t => t.StartsWith("@"));
            plant.Field<ToolStripMenuItem>("mnuDe").PerformClick();
            Assert.Equal("Datei", plant.Field<ToolStripMenuItem>("tsmiFichier").Text);
            plant.Field<ToolStripMenuItem>("mnuFr").PerformClick();
        }

        static IEnumerable<string> Texts(ToolStripItemCollection items)
        {
            return items.Cast<ToolStripItem>().SelectMany(i => new[] { i.Text }.Concat(i is ToolStripMenuItem m ? Texts(m.DropDownItems) : new string[0]));
        }
    }
}
