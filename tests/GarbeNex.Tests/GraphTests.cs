using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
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
    }
}
