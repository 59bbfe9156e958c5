using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using brideRia;
using Tests.Common;
using Xunit;

namespace GarbeNex.Tests
{
    [Collection("host")]
    public class JobTests
    {
        readonly HostFixture host;
        public JobTests(HostFixture host) { this.host = host; }

        /// <summary>
        /// FormMde's timeline: each MDE_LOG row is a state lasting until the next row of the machine; a scrap
        /// point (code 2) is a point and no period; code 51 (production out of team) keeps the state 1.
        /// </summary>
        [Fact]
        public void TimelinePeriodsComeFromLogRows()
        {
            DateTime day = new DateTime(2026, 3, 2);
            host.Log(new object[] { day.AddHours(6), "M01", 1, 0, 0 },
                     new object[] { day.AddHours(8), "M01", 3, 102, 0 },
                     new object[] { day.AddHours(8.25), "M01", 2, 1, 0 },
                     new object[] { day.AddHours(9), "M01", 51, 0, 0 },
                     new object[] { day.AddHours(10), "M01", 4, 0, 0 });
            DbData data = new DbData(new[] { new Machine(host.Entreprise.MachineList.First(m => m.Name == "M01")) }, day, day.AddHours(12), (Server)host.Server);

            Assert.Equal(new[] { 1, 3, 51, 4 }, data.ListPeriodLogs.Select(p => p.Code).ToArray());
            Assert.Equal(TimeSpan.FromHours(2), data.ListPeriodLogs[0].DateStop - data.ListPeriodLogs[0].DateStart);
            Assert.Equal(day.AddHours(12), data.ListPeriodLogs.Last().DateStop);
            Assert.Equal(1, data.ListPeriodLogs[2].AbsCode);
            Assert.Single(data.ListPointLogs);
        }

        /// <summary>
        /// The cause of a state reads from the server's menus: 0..99 an entry of Menu/Mainmenu&lt;code&gt;.txt,
        /// 100..999 entry*100+sub-entry of Submenu&lt;code&gt;_&lt;entry&gt;.txt.
        /// </summary>
        [Fact]
        public void CauseLabelsFollowTheMenus()
        {
            Assert.Equal("Changement de serie", MenuCode.GetLibelle((Server)host.Server, 4, 1));
            Assert.StartsWith("Panne mecanique / Axe", MenuCode.GetLibelle((Server)host.Server, 3, 102));
            string err;
            MenuCode menu = MenuCode.GetMenuCode((Server)host.Server, 3, false, out err);
            Assert.Equal(2, menu[1].SubMenu.Count);
        }
    
        /// <summary>
        /// FormModifState's split: the period keeps its start with a new cause (history kept in MDE_LOG_HISTORY)
        /// and a second row starts the other part, both written through the plant server.
        /// </summary>
        [Fact]
        public void SplitPeriodGivesTwoStates()
        {
            DateTime day = new DateTime(2026, 3, 3);
            host.Log(new object[] { day.AddHours(6), "M01", 3, 0, 0 }, new object[] { day.AddHours(10), "M01", 1, 0, 0 });
            Machine[] m01 = { new Machine(host.Entreprise.MachineList.First(m => m.Name == "M01")) };
            PeriodLog period = new DbData(m01, day, day.AddHours(12), (Server)host.Server).ListPeriodLogs[0];
            PeriodLog second = (PeriodLog)period.Clone();
            second.TheDate = period.DateStart.AddHours(2);
            second.Code = 4;
            Assert.True(Globals.DbManager.ModifLog(true, 2026, period.Nr, 3, 101, 1));
            Assert.True(Globals.DbManager.AddLog(true, second, 1));

            DbData data = new DbData(m01, day, day.AddHours(12), (Server)host.Server);
            Assert.Equal(new[] { "3/101 2h", "4/0 2h", "1/0 2h" }, data.ListPeriodLogs.Select(p => p.Code + "/" + p.CauseBadPces + " " + (p.DateStop - p.DateStart).TotalHours + "h").ToArray());
            Assert.Equal(1, host.Mde.SqlSelect("SELECT * FROM [MDE_LOG_HISTORY] WHERE [NR] = " + period.Nr).Tables[0].Rows.Count);
        }

        /// <summary>
        /// A scrap point's details (FormDetails) with its cycle time edited: Modify saves the new cycle time to MDE_LOG.
        /// </summary>
        [Fact]
        public void PointDetailsSaveTheEditedCycleTime()
        {
            DateTime day = new DateTime(2026, 3, 13);
            host.Log(new object[] { day.AddHours(6), "M01", 1, 0, 0 }, new object[] { day.AddHours(7), "M01", 2, 1, 0 });
            // A view of Server1 of its own knowing M01, as the timeline's is.
            Server server = new Server(host.Serveur);
            Machine m01 = new Machine(host.Entreprise.MachineList.First(m => m.Name == "M01"));
            server.AddMachine(m01);
            PointLog point = new DbData(new[] { m01 }, day, day.AddHours(12), server).ListPointLogs.First(p => p.Code == 2);
            using (FormDetails form = new FormDetails(new MdeDesigner { Serveur = server }))
            {
                form.ShowDialog(point);
                form.Controls.Find("time_of_cycle_seconds", true).OfType<TextBox>().Single().Text = 2.5 + " (00:00:02)";
                PlantFixtureBase.OnDialog(f => f.Close());
                PlantFixtureBase.Call(form, "btnModif_Click", null, EventArgs.Empty);
            }
            Assert.Equal(2.5, Convert.ToDouble(host.Mde.SqlSelect("SELECT [TIME_OF_CYCLE_SECONDS] FROM [MDE_LOG_2026] WHERE [NR] = " + point.Nr).Tables[0].Rows[0][0]));
        }

        /// <summary>
        /// Selecting the workshop in the plant tree shows its plan with its MDE machines in the state the
        /// plant server wrote in &lt;machine&gt;-Status.log (M01 broken down with cause 102, T01 producing).
        /// </summary>
        [Fact]
        public void WorkshopPlanShowsTheMachinesInTheirStates()
        {
            host.Manager.PluginSelected(host.Plugin);
            host.Manager.ObjectSelected(new TreeNode("Atelier1") { Tag = host.Atelier });

            Atelier atelier = Find<Atelier>((Control)host.Plugin.Instance.MainUserControl);
            Assert.NotNull(atelier.BackgroundImage);
            Assert.Equal(new[] { "M01:3:102", "T01:1:0" }, atelier.ListMachines.Values.Select(m => m.Name + ":" + m.State + ":" + m.Cause).OrderBy(x => x).ToArray());
        }

        /// <summary>
        /// The machine list of Server1, shown again after a workshop (no list of its own) was selected, follows
        /// the plant server's live state lines, also one that stops after the state ("^M01¦0¦T4").
        /// </summary>
        [Fact]
        public void MachineListShownAgainFollowsLiveStates()
        {
            host.Serveur.ReorderMachines();
            using (Form form = new Form())
            {
                MdeListInterface view = new MdeListInterface { Dock = DockStyle.Fill };
                form.Controls.Add(view);
                form.Show();
                foreach (object tag in new object[] { host.Serveur, host.Atelier, host.Serveur })
                    view.ObjectSelected(new TreeNode() { Tag = tag });
                MachinesGridView grid = Find<MachinesGridView>(view);
                Assert.False(grid == null || grid.IsDisposed);
                Machine m01 = grid.ListMachines.Values.Single(m => m.Name == "M01");
                using (var udp = new System.Net.Sockets.UdpClient())
                {
                    byte[] line = System.Text.Encoding.Default.GetBytes("^M01¦0¦T4");
                    udp.Send(line, line.Length, "127.0.0.1", host.Serveur.UdpPort);
                }
                Assert.True(PlantFixtureBase.WaitFor(() => m01.State == 4));
                view.ObjectSelected(new TreeNode() { Tag = host.Atelier });
            }
        }

        /// <summary>
        /// SMS settings: switching a machine's SMS alarm off rewrites &lt;machine&gt;-SMS.dnc through the plant server
        /// (start 23:59:59, end 00:00:00), which the workshop menu then reads as "never".
        /// </summary>
        [Fact]
        public void SmsSettingsRewriteTheMachineFile()
        {
            string path = Path.Combine(host.BinDir, "M01", "M01-SMS.dnc");
            Assert.Equal(SmsParameters.ActivationType.TimeLessThanCycle, new SmsParameters(path).SmsMode);
            using (FormSmsMode form = new FormSmsMode(path))
            {
                form.Show();
                ((TrackBar)form.Controls.Find("TrbSmsMode", true).Single()).Value = SmsParameters.ActivationType.Never;
                ((Button)form.Controls.Find("BtnOk", true).Single()).PerformClick();
            }
            Assert.Contains("6 WeekTimeStart=23:59:59", File.ReadAllLines(path));
            Assert.Equal(SmsParameters.ActivationType.Never, new SmsParameters(path).SmsMode);
        }

        /// <summary>
        /// Team calendars: the 2x8 pattern on the default template week, saved, gives in MDE_CALENDAR two
        /// teams on each working day (06:00 team 1, 14:00 team 2, 22:00 none) and no team at the weekend.
        /// </summary>
        [Fact]
        public void TemplateCalendarTwoShiftsIsSavedToMdeCalendar()
        {
            using (Form form = new Form())
            {
                CalendarTeamTemplateCtl ctl = new CalendarTeamTemplateCtl { Dock = DockStyle.Fill, SrvParams = ((Server)host.Server).SrvParams, Editable = true };
                form.Controls.Add(ctl);
                ctl.loadFromDB();
                form.Show();
                Click(ctl, "btn2x8");
                Click(ctl, "btnSave");
            }
            var teams = host.Mde.SqlSelect("SELECT [THEDATE],[EQUIPE_NR] FROM [MDE_CALENDAR] WHERE [GROUPE] = 'CalendarTemplate' ORDER BY [THEDATE]").Tables[0].Rows.Cast<System.Data.DataRow>()
                .Select(r => ((DateTime)r[0]).DayOfWeek + " " + ((DateTime)r[0]).ToString("HH:mm") + " " + r[1]).ToList();
            Assert.Contains("Monday 06:00 1", teams);
            Assert.Contains("Monday 14:00 2", teams);
            Assert.Contains("Monday 22:00 0", teams);
            Assert.DoesNotContain(teams, t => t.StartsWith("Sunday") && !t.EndsWith(" 0"));
        }

        /// <summary>
        /// A TEM button (code 5) sends the state change to the plant server on its MDE port, which writes it
        /// to MDE_LOG_&lt;year&gt;.
        /// </summary>
        [Fact]
        public void TemButtonStateChangeReachesMdeLog()
        {
            Machine m01 = new Machine(host.Entreprise.MachineList.First(m => m.Name == "M01"));
            m01.Server = (Server)host.Server;
            m01.GetStatusLog();
            ((Server)host.Server).AddMachine(m01);
            bool executable; string state, cause;
            Globals.temButton_Click(null, (Server)host.Server, m01, true, 5, 0, new TEMButton(5, 0, System.Drawing.Color.Red), out executable, out state, out cause);
            // The plant server writes the row on its own time: a few seconds at the most.
            string select = "SELECT [NR] FROM [MDE_LOG_" + DateTime.Now.Year + "] WHERE [MACHINE_NAME] = 'M01' AND [OPERATION_CODE] = 5";
            int rows = 0;
            for (int i = 0; i < 50 && rows == 0; i++, System.Threading.Thread.Sleep(100))
                try { rows = host.Mde.SqlSelect(select).Tables[0].Rows.Count; } catch { }
            Assert.Equal(1, rows);
            // The plant server tells the logged-in clients the new state: the button now reads as active.
            Assert.True(PlantFixtureBase.WaitFor(() => m01.State == 5));
        }

        /// <summary>
        /// A TEM button (code 7) whose change cannot reach the plant server (nothing listens on its MDE port): the error is
        /// shown, and the button and the titles stay as for a change not made.
        /// </summary>
        [Fact]
        public void TemButtonChangeNotSentIsShown()
        {
            Server server = new Server(host.Serveur);
            var listener = new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0);
            listener.Start();
            server.SrvParams.GetType().GetField("fPort", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).SetValue(server.SrvParams, ((System.Net.IPEndPoint)listener.LocalEndpoint).Port - 60);
            listener.Stop();
            Machine m01 = new Machine(host.Entreprise.MachineList.First(m => m.Name == "M01")) { Server = server };
            m01.GetStatusLog();
            string error = null;
            PlantFixtureBase.OnDialog(f => { error = f.Text; f.Close(); });
            bool executable; string state, cause;
            Assert.False(Globals.temButton_Click(null, server, m01, true, 7, 0, new TEMButton(7, 0, System.Drawing.Color.Red), out executable, out state, out cause));
            Assert.Equal("", state);
            Assert.Equal("Changement d'état", error);
        }

        /// <summary>
        /// A state whose change StateChangeMoreInfo.ini (server's MDENET_INI) asks more about: FormTEMConfirm offers
        /// the users of users.txt, and Cancel sends nothing.
        /// </summary>
        [Fact]
        public void TemConfirmationCancelSendsNothing()
        {
            File.WriteAllText(Path.Combine(host.BinDir, "MDENET_INI", "StateChangeMoreInfo.ini"), "T6.,USER\\Utilisateur\\\n");
            File.WriteAllText(Path.Combine(host.BinDir, "MDENET_INI", "users.txt"), "DUPONT\nMARTIN\n");
            Machine m01 = new Machine(host.Entreprise.MachineList.First(m => m.Name == "M01")) { Server = (Server)host.Server };
            m01.GetStatusLog();
            string[] users = null;
            PlantFixtureBase.OnDialog(f => { users = ((ComboBox)f.Controls.Find("cboUser", true).Single()).Items.Cast<string>().ToArray(); ((Button)f.Controls.Find("btnCancel", true).Single()).PerformClick(); });
            bool executable; string state, cause;
            Globals.temButton_Click(null, (Server)host.Server, m01, true, 6, 0, new TEMButton(6, 0, System.Drawing.Color.Red), out executable, out state, out cause);
            Assert.Contains("MARTIN", users);
            System.Threading.Thread.Sleep(1500);
            int rows = 0;
            try { rows = host.Mde.SqlSelect("SELECT [NR] FROM [MDE_LOG_" + DateTime.Now.Year + "] WHERE [MACHINE_NAME] = 'M01' AND [OPERATION_CODE] = 6").Tables[0].Rows.Count; } catch { }
            Assert.Equal(0, rows);
        }

        /// <summary>
        /// A confirmation password written in lower case in StateChangeMoreInfo.ini: typed as written, OK accepts it.
        /// </summary>
        [Fact]
        public void TemConfirmationTakesThePasswordAsWritten()
        {
            File.WriteAllText(Path.Combine(host.BinDir, "MDENET_INI", "StateChangeMoreInfo.ini"), "T6.,PASSWORD\\Mot de passe\\secret\n");
            Machine m01 = new Machine(host.Entreprise.MachineList.First(m => m.Name == "M01")) { Server = (Server)host.Server };
            m01.GetStatusLog();
            DialogResult result = DialogResult.None;
            PlantFixtureBase.OnDialog(f => { f.Controls.Find("txtPassword", true).Single().Text = "secret"; ((Button)f.Controls.Find("btnOk", true).Single()).PerformClick(); result = f.DialogResult; f.DialogResult = DialogResult.Cancel; });
            bool executable; string state, cause;
            Globals.temButton_Click(null, (Server)host.Server, m01, true, 6, 0, new TEMButton(6, 0, System.Drawing.Color.Red), out executable, out state, out cause);
            Assert.Equal(DialogResult.OK, result);
        }

        /// <summary>
        /// Public holidays of the calendar: added (the table made on first use), listed for the year, removed.
        /// </summary>
        [Fact]
        public void PublicHolidaysAreAddedAndRemoved()
        {
            DateTime day = new DateTime(2026, 5, 1);
            string error = null;
            PlantFixtureBase.OnDialog(f => { error = f.Text; f.Close(); });
            Assert.True(Globals.DbManager.addCalendarTemplatePublicHoliDay(day));
            Assert.Equal(new[] { day }, Globals.DbManager.getCalendarTemplatePublicHoliDayListForYear(2026));
            Assert.True(Globals.DbManager.removeCalendarTemplatePublicHoliDay(day));
            Assert.Empty(Globals.DbManager.getCalendarTemplatePublicHoliDayListForYear(2026));
            // no error message: the dialog watch gives up before the next test
            PlantFixtureBase.WaitFor(() => error != null, 6500);
            Assert.Null(error);
        }

        /// <summary>
        /// Recorded data of a day (FormDbData, its title translated): the history menu of an edited row
        /// (int NR of MDE_LOG_&lt;year&gt;) opens FormLogHistory with the change.
        /// </summary>
        [Fact]
        public void RecordedDataShowsTheHistoryOfAnEditedRow()
        {
            DateTime day = new DateTime(2026, 3, 9);
            host.Log(new object[] { day.AddHours(7), "M01", 3, 0, 0 });
            int nr = Convert.ToInt32(host.Mde.SqlSelect("SELECT MAX([NR]) FROM [MDE_LOG_2026]").Tables[0].Rows[0][0]);
            Assert.True(Globals.DbManager.ModifLog(true, 2026, nr, 3, 101, 1));
            string title = null; int lines = 0;
            PlantFixtureBase.OnDialog(f =>
            {
                title = f.Text;
                DataGridView grid = (DataGridView)f.Controls.Find("dgvLogs", true).Single();
                grid.Rows.Cast<DataGridViewRow>().Single(r => Convert.ToInt32(r.Cells["NR"].Value) == nr).Selected = true;
                PlantFixtureBase.OnDialog(h => { lines = ((DataGridView)h.Controls.Find("dgvLogHistory", true).Single()).Rows.Count; h.Close(); }, f);
                grid.ContextMenuStrip.Items["mnuLogHistory"].PerformClick();
                f.Close();
            });
            new FormDbData().ShowDialog(new HeaderLabel(new Machine(host.Entreprise.MachineList.First(m => m.Name == "M01")), day, DrawType.Machine), (Server)host.Server, DrawType.Machine);
            Assert.StartsWith("Donn", title);
            Assert.True(lines >= 2);
        }

        /// <summary>
        /// Recorded data of a TEM machine (FormTEMDbData): the int columns and the float cycle time of
        /// MDE_LOG_&lt;year&gt; in the grid, under translated headers; a code 50 row (state 0 out of team) is listed too.
        /// </summary>
        [Fact]
        public void TemRecordedDataListsTheDay()
        {
            DateTime day = new DateTime(2026, 3, 10);
            host.Log(new object[] { day.AddHours(7), "M01", 4, 1, 12 }, new object[] { day.AddHours(8), "M01", 50, 0, 0 });
            string[] row = null, headers = null;
            int rows = 0;
            PlantFixtureBase.OnDialog(f =>
            {
                DataGridView grid = (DataGridView)f.Controls.Find("dgvLogs", true).Single();
                row = grid.Rows[0].Cells.Cast<DataGridViewCell>().Select(c => Convert.ToString(c.Value)).ToArray();
                headers = grid.Columns.Cast<DataGridViewColumn>().Select(c => c.HeaderText).ToArray();
                rows = grid.Rows.Count;
                f.Close();
            });
            new FormTEMDbData().ShowDialog(new HeaderLabel(new Machine(host.Entreprise.MachineList.First(m => m.Name == "M01")), day, DrawType.Machine), (Server)host.Server, DrawType.Machine);
            Assert.Equal(new[] { "4", "A1", "12", "0", "1", "1" }, new[] { row[2], row[4], row[5], row[7], row[8], row[10] });
            Assert.Equal(new[] { "Date", "Code d'état", "Temps de cycle [s]" }, new[] { headers[0], headers[2], headers[7] });
            Assert.Equal(2, rows);
        }

        /// <summary>
        /// Search production by article: a row per day and machine with the sum of its good pieces
        /// (SUM of an int column), and the graph and CSV buttons then enabled; the CSV saves the rows
        /// separated by semicolons, an article holding a comma staying one quoted field.
        /// </summary>
        [Fact]
        public void SearchByArticleSumsThePieces()
        {
            DateTime day = new DateTime(2026, 3, 11);
            host.Log(new object[] { day.AddHours(7), "T01", 1, 0, 0 }, new object[] { day.AddHours(8), "T01", 4, 0, 30 }, new object[] { day.AddHours(9), "T01", 3, 0, 12 });
            host.Mde.SqlNonQuery("UPDATE [MDE_LOG_2026] SET [ARTICLE] = 'A,1' WHERE [THEDATE] >= @d AND [THEDATE] < @e", new[] { "@d", "@e" }, new[] { System.Data.DbType.DateTime, System.Data.DbType.DateTime }, new object[] { day, day.AddDays(1) });
            string csv = Path.Combine(host.Root, "TCM_Export.csv");
            using (FormSearchLogsOnArticle form = new FormSearchLogsOnArticle((Server)host.Server))
            {
                form.Show();
                ((DateTimePicker)form.Controls.Find("dtpDateBegin", true).Single()).Value = day;
                ((DateTimePicker)form.Controls.Find("dtpDateEnd", true).Single()).Value = day.AddDays(1);
                form.Controls.Find("tblbArticlePart1", true).Single().Text = "A,1";
                ((CheckBox)form.Controls.Find("checkBoxTCMmin", true).Single()).Checked = false;
                ((Button)form.Controls.Find("btnSearch", true).Single()).PerformClick();
                var list = (BrightIdeasSoftware.ObjectListView)form.Controls.Find("olvProductionDate", true).Single();
                object day1 = list.Objects.Cast<object>().Single();
                Assert.Equal(42L, day1.GetType().GetProperty("NbrPieces").GetValue(day1));
                Assert.True(form.Controls.Find("btnShowGraph", true).Single().Enabled);
                // Mono's save dialog: the file name box, then Save.
                PlantFixtureBase.OnDialog(f => { All(f).OfType<ComboBox>().Single(c => c.Text == "TCM_Export.csv").Text = csv; ((Button)All(f).Single(c => c.Text == "Save")).PerformClick(); });
                ((Button)form.Controls.Find("btnExcelReport", true).Single()).PerformClick();
            }
            Assert.Contains(";\"A,1\";", File.ReadAllLines(csv)[1]);
        }

        /// <summary>
        /// TRS configuration OK: the former TRSConfiguration.ini is kept as MDENET_INI\TRSConfiguration_&lt;time&gt;.ini and
        /// the new one is written through the server's Dncnet_Temp folder.
        /// </summary>
        [Fact]
        public void TrsConfigurationIsSavedWithABackup()
        {
            string ini = Path.Combine(host.BinDir, "MDENET_INI", "TRSConfiguration.ini");
            File.WriteAllText(ini, "SHOWWEEKSTRS=True");
            Server server = (Server)host.Server;
            using (FormTrsConfiguration form = new FormTrsConfiguration { ActTrsConfiguration = new TrsConfiguration(server, new int[20, 2]), ServerName = server.Name, ServerBinDir = server.SrvParams.BinDir, ServerDataDir = server.SrvParams.DataDir })
            {
                string warning = null;
                PlantFixtureBase.OnDialog(f => { if (f.Text == "Warning") { warning = f.Text; f.Close(); } });
                form.Show();
                ((Button)form.Controls.Find("BtnOk", true).Single()).PerformClick();
                Assert.Null(warning);
            }
            Assert.Contains("OBJECTIVE=0", File.ReadAllLines(ini));
            Assert.Single(Directory.GetFiles(Path.GetDirectoryName(ini), "TRSConfiguration_*.ini"));
        }

        /// <summary>
        /// Demo data (DEMO=TRUE, double-click on the server state, two confirmations), twice: the logs of the
        /// three weeks from the reference Monday are copied into MDE_LOG_&lt;year&gt; so that they end now, in
        /// place of the rows the window held (one copy left).
        /// </summary>
        [Fact]
        public void DemoDataCopiesTheReferenceWeeksUpToNow()
        {
            DateTime monday = new DateTime(2025, 6, 2);
            host.Log(new object[] { monday.AddHours(30), "M02", 1, 0, 0 }, new object[] { monday.AddHours(31), "M02", 3, 0, 5 }, new object[] { DateTime.Now.AddDays(-1), "M02", 4, 0, 0 });
            typeof(Params).GetField("fDemo", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).SetValue(Globals.PluginParams, true);
            Globals.PluginParams.ReferenceDateDbDemo = monday;
            string done = null;
            Control view = (Control)host.Plugin.Instance.MainUserControl;
            Click(view, "pbServerState");
            for (int i = 0; i < 2; i++)
            {
                PlantFixtureBase.OnDialog(a => { PlantFixtureBase.OnDialog(b => { PlantFixtureBase.OnDialog(c => { done = c.Text; c.Close(); }); b.DialogResult = DialogResult.Yes; }); a.DialogResult = DialogResult.Yes; });
                typeof(Control).GetMethod("OnDoubleClick", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(view.Controls.Find("lServerState", true).Single(), new object[] { EventArgs.Empty });
            }
            Assert.Equal("Génération des données", done);
            var copies = host.Mde.SqlSelect("SELECT [THEDATE] FROM [MDE_LOG_" + DateTime.Now.Year + "] WHERE [MACHINE_NAME] = 'M02'").Tables[0].Rows.Cast<System.Data.DataRow>().Select(r => (DateTime)r[0]).ToList();
            Assert.Equal(2, copies.Count);
            Assert.Equal(TimeSpan.FromHours(1), copies.Max() - copies.Min());
            Assert.InRange(copies.Max(), DateTime.Now.AddDays(-28), DateTime.Now);
        }

        /// <summary>
        /// Piece counters (FormNbPceAvProd OK): S11 and S12 sent one after the other both reach
        /// &lt;machine&gt;-Status.log (lines 14 and 15).
        /// </summary>
        [Fact]
        public void PieceCountersBothReachTheStatusLog()
        {
            Server server = (Server)host.Server;
            using (FormNbPceAvProd form = new FormNbPceAvProd { MachineName = "T01", ServerIpAddress = server.SrvParams.IpAdress, ServerPort = server.SrvParams.Port + 60 })
            {
                form.Show();
                form.Controls.Find("tbNbPceApNlleSerie", true).Single().Text = "17";
                form.Controls.Find("tbNbPceAvProd", true).Single().Text = "29";
                ((Button)form.Controls.Find("btnOk", true).Single()).PerformClick();
            }
            string path = Path.Combine(host.BinDir, "T01", "T01-Status.log");
            Assert.True(PlantFixtureBase.WaitFor(() => File.ReadAllLines(path)[14] == "29"));
            Assert.Equal("17", File.ReadAllLines(path)[13]);
        }

        /// <summary>
        /// MDE login (mode 1 in PARAM[30], a Windows-1252 dncnetmde.mdp in the server's Dncnet_P): a wrong password is
        /// refused and the calendar stays closed; CHEF with its password gets level 3 and the calendar setup.
        /// </summary>
        [Fact]
        public void MdeLoginFollowsThePasswordFile()
        {
            string ini = Path.Combine(host.BinDir, "dncnet.ini"), text = File.ReadAllText(ini), param = text.Split('\n').First(l => l.StartsWith("PARAM="));
            host.Ini(Path.Combine("plant", "Server1", "dncnet.ini"), "PARAM", param.Substring(6, param.LastIndexOf(',') - 5) + "1");
            var server = new MainServeur(new T_Serveur { ID = 1, Name = "Server1", BinDir = host.BinDir }, host.Entreprise);
            File.WriteAllText(ini, text);
            // No program of the suite writes the file: each character is bytes adding up to its code + 281 ("ERAA"), then 0xFF.
            byte[] pwd = new byte[] { 0 }.Concat("Chef42".SelectMany(c => new byte[] { 160, (byte)(c + 121), 255 })).ToArray();
            string mdp = Path.Combine(server.PwdDir.Replace('\\', '/'), Mdp.MDEPWDFILENAME);
            Directory.CreateDirectory(Path.GetDirectoryName(mdp));
            File.WriteAllBytes(mdp, System.Text.Encoding.ASCII.GetBytes("CHEF,").Concat(pwd).Concat(System.Text.Encoding.ASCII.GetBytes(",3\r\n")).ToArray());
            var globals = typeof(PluginsManager).Assembly.GetType("brideRia.Globals").GetProperty("Mdp", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.NonPublic);
            var setServer = typeof(Mdp).GetMethod("SetCurrentServer", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
            setServer.Invoke(globals.GetValue(null), new object[] { server });
            host.Manager.MainEventOccurs(server);
            var menu = ((MenuStrip)((Control)host.Plugin.Instance.MainUserControl).Controls.Find("mainMenuStrip", true).Single()).Items;
            Func<string, bool> login = password =>
            {
                int refused = 0;
                PlantFixtureBase.OnDialog(a => { a.Controls.Find("tblPwd", true).Single().Text = "CHEF"; a.DialogResult = DialogResult.OK;
                    PlantFixtureBase.OnDialog(b => { b.Controls.Find("tblPwd", true).Single().Text = password; b.DialogResult = DialogResult.OK;
                        PlantFixtureBase.OnDialog(c => { refused++; c.Close(); }); }); });
                menu["mnuLogin"].PerformClick();
                ((ToolStripMenuItem)menu["mCalendrier"]).ShowDropDown();
                ((ToolStripMenuItem)menu["mCalendrier"]).HideDropDown();
                PlantFixtureBase.WaitFor(() => refused > 0, 6500); // the refusal comes at once; else its watch gives up before the next dialog
                return refused == 0 && menu["mnuLogin"].Text == "Logout" && ((ToolStripMenuItem)menu["mCalendrier"]).DropDownItems["mCalSetup"].Enabled;
            };
            Assert.False(login("Chef24"));
            Assert.False(((ToolStripMenuItem)menu["mCalendrier"]).DropDownItems["mCalView"].Enabled);
            Assert.True(login("Chef42"));
            Assert.Equal(3, Globals.CurrentServer.MdeRightLevel);
            menu["mnuLogin"].PerformClick();
            File.Delete(mdp);
            server.Dispose();
            setServer.Invoke(globals.GetValue(null), new object[] { host.Serveur });
            host.Manager.MainEventOccurs(host.Serveur);
        }

        /// <summary>A click on a button of the control, as the user makes it.</summary>
        static void Click(Control parent, string button)
        {
            typeof(Control).GetMethod("OnClick", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(parent.Controls.Find(button, true).Single(), new object[] { EventArgs.Empty });
        }

        /// <summary>The controls inside the control, at every depth.</summary>
        static System.Collections.Generic.IEnumerable<Control> All(Control c) { return c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(All(x))); }

        static T Find<T>(Control parent) where T : Control
        {
            foreach (Control c in parent.Controls)
            {
                T found = c as T ?? Find<T>(c);
                if (found != null) return found;
            }
            return null;
        }
    }
}
