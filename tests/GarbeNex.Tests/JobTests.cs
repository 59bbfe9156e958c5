using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using brideRia;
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
            bool executable; string state, cause;
            Globals.temButton_Click(null, (Server)host.Server, m01, true, 5, 0, new TEMButton(5, 0, System.Drawing.Color.Red), out executable, out state, out cause);
            // The plant server writes the row on its own time: a few seconds at the most.
            string select = "SELECT [NR] FROM [MDE_LOG_" + DateTime.Now.Year + "] WHERE [MACHINE_NAME] = 'M01' AND [OPERATION_CODE] = 5";
            int rows = 0;
            for (int i = 0; i < 50 && rows == 0; i++, System.Threading.Thread.Sleep(100))
                try { rows = host.Mde.SqlSelect(select).Tables[0].Rows.Count; } catch { }
            Assert.Equal(1, rows);
        }

        /// <summary>A click on a button of the control, as the user makes it.</summary>
        static void Click(Control parent, string button)
        {
            typeof(Control).GetMethod("OnClick", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(parent.Controls.Find(button, true).Single(), new object[] { EventArgs.Empty });
        }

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
