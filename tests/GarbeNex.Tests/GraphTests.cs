using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace GarbeNex.Tests
{
    [Collection("host")]
    public class GraphTests
    {
        readonly HostFixture host;
        public GraphTests(HostFixture host) { this.host = host; }

        /// <summary>
        /// Graphs of a period (FormGraphs): from T01's MDE_LOG rows, the doughnut holds the time of each state
        /// (production 6-9 h and 10-12 h, stop 9-10 h), the column chart one column per machine with its good
        /// pieces, and the totals grid the hours of each state.
        /// </summary>
        [Fact]
        public void GraphsShowTheTimeOfEachState()
        {
            DateTime day = new DateTime(2026, 3, 5);
            host.Log(new object[] { day.AddHours(6), "T01", 1, 0, 0 }, new object[] { day.AddHours(9), "T01", 4, 0, 12 }, new object[] { day.AddHours(10), "T01", 1, 0, 0 });
            // The export templates' folder (empty here): without it the form stops on a message.
            Directory.CreateDirectory(Path.Combine(host.BinDir, "Templates"));
            using (FormGraphs form = new FormGraphs())
            {
                form.Shown += (s, e) => form.Close();
                form.ShowDialog(host.Server, new ExtractData { DateFrom = day, TimeFrom = TimeSpan.FromHours(6), DateTo = day, TimeTo = TimeSpan.FromHours(12), DateMin = day, Machines = new List<string> { "T01" } });

                Assert.Equal(new[] { 5 * 3600.0, 3600 }, form.chPieAll.Series[0].Points.Select(p => p.YValues[0]).ToArray());
                Assert.Equal(new[] { "T01 / 12" }, form.chCol1.Series.SelectMany(s => s.Points).Select(p => p.AxisLabel).Distinct().ToArray());
                Assert.Equal(new[] { 5.0, 1 }, form.TotalSerieList.Select(h => h.Hours).ToArray());
            }
        }

        /// <summary>
        /// TRS board (FormGraphsMde) with the night rate and no night bonus: a week of the twelve before the range, with the
        /// same day export as the range (1 h production by day, 1 h by night, 30 min stop counted DOAP), has the range's TRS.
        /// </summary>
        [Fact]
        public void TrsWeekCountsTheNightAsTheRange()
        {
            string dir = Path.Combine(host.BinDir, "MDENET_INI");
            File.WriteAllText(Path.Combine(dir, "TRSConfiguration.ini"), "NIGHTTRS=True\nSHOWWEEKSTRS=True\nT3=DOAP\n");
            File.WriteAllText(Path.Combine(dir, "TRSTemplate_Night.ini"), "TRSMACHINES=M01\n");
            var values = new Dictionary<string, int> { { "T1", 3600 }, { "T51", 3600 }, { "T3", 1800 }, { "GOODPCE", 10 }, { "TCMDURATION", 3600 }, { "NIGHTTCMDURATION", 3600 } };
            var columns = Enumerable.Range(1, 65).Where(t => t < 16 && t != 13 || t == 21 || t == 22 || t > 50 && t != 63).Select(t => "T" + t).Concat(Enumerable.Range(1, 20).Select(c => "CODECAUSE" + c))
                .Concat(new[] { "GOODPCE", "BADPCE", "TCGDURATION", "TCMDURATION", "NIGHTGOODPCE", "NIGHTTCGDURATION", "NIGHTTCMDURATION" }).ToArray();
            foreach (DateTime day in new[] { new DateTime(2026, 4, 7), new DateTime(2026, 4, 14) })
                host.Mde.SqlNonQuery("INSERT INTO [ARTICLEDAYEXPORT] ([DAYDATE],[MACHINE_NAME],[ARTICLE]," + string.Join(",", columns) + ") VALUES (@d,'M01','A1',"
                    + string.Join(",", columns.Select(c => values.ContainsKey(c) ? values[c] : 0)) + ")", new[] { "@d" }, new[] { System.Data.DbType.DateTime }, new object[] { day });
            using (FormGraphsMde form = new FormGraphsMde { ActServer = (Server)host.Server })
            {
                form.Show();
                ((DateTimePicker)form.Controls.Find("dtpFrom", true).Single()).Value = ((DateTimePicker)form.Controls.Find("dtpTo", true).Single()).Value = new DateTime(2026, 4, 14);
                ((ComboBox)form.Controls.Find("cboTemplate", true).Single()).SelectedItem = "Night";
                ((Button)form.Controls.Find("btnShow", true).Single()).PerformClick();
                Assert.Equal(80, form.TrsGlobal, 6);
                Assert.Equal(0.8, form.chColTrsWeek.Series[0].Points.Single().YValues[0], 6);
            }
            File.Delete(Path.Combine(dir, "TRSConfiguration.ini"));
            File.Delete(Path.Combine(dir, "TRSTemplate_Night.ini"));
        }
    }
}
