using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using brideRia;
using Xunit;

namespace TmsnetPlugin.Tests
{
    [CollectionDefinition("plant")]
    public class PlantCollection : ICollectionFixture<PlantFixture> { }

    [Collection("plant")]
    public class JobsTests
    {
        readonly PlantFixture plant;
        public JobsTests(PlantFixture plant) { this.plant = plant; }

        TMSSettings_History[] Rows()
        {
            var objects = plant.Objects("ctlMainToolList");
            return objects == null ? new TMSSettings_History[0] : objects.Cast<object>().OfType<TMSSettings_History>().ToArray();
        }

        /// <summary>Selecting a machine in the tree lists its open tool failures; F5 shows new ones.</summary>
        [Fact]
        public void SelectingAMachineListsItsFailuresAndF5RefreshesThem()
        {
            Assert.DoesNotContain(plant.Pm.GetAvailablePluginsInfos(), p => p.Contains("Tmsnet")); // no licence code in the sample
            plant.Select(plant.Machine("M01"));
            Assert.All(Rows(), r => Assert.Equal("M01", r.MachineName));
            Assert.Contains(Rows(), r => r.ToolNr == "012" && r.ToolFailure == 2);
            Assert.Equal(System.Drawing.Color.FromArgb(255, 230, 160).ToArgb(), plant.RowColor("ctlMainToolList", Rows().First(r => r.ToolFailure == 2)).ToArgb());

            plant.Scalar("INSERT INTO TMSSettings_History (MachineName, ToolNr, ToolFailure, RequestDate) VALUES (@p0, @p1, @p2, GETDATE())", "M01", "031", 2);
            plant.Pm.MainEventOccurs(syreTix.VIcamNetPlugin.REFRESH_F5);
            Assert.Contains(Rows(), r => r.ToolNr == "031");
        }

        /// <summary>
        /// Treat: the kit workbook's values for the tool are shown in the treatment form; validating saves
        /// the treatment through the plant server (ToolFailure + 1000, user and date) and the list shows it.
        /// </summary>
        [Fact]
        public void TreatingAFailureWithItsKitSavesItThroughTheServer()
        {
            plant.Select(plant.Machine("M01"));
            var tms = Rows().Single(r => r.ToolNr == "005" && r.ToolFailure == 1);
            string[] shown = null;
            PlantFixture.OnDialog(f =>
            {
                shown = new[] { "tbCorrecteur", "tbLgOut", "tbValCor", "tbRayon", "tbTasseau", "tbVQZ" }.Select(n => f.Controls.Find(n, true)[0].Text).ToArray();
                ((Button)f.Controls.Find("btnValidate", true)[0]).PerformClick();
            });
            plant.Click("ctlMainToolList", tms, "BtnActionTreatment");

            Assert.Equal(new[] { "12", "150.5", "0.02", "R0.8", "TAS1", "VQZ-A" }, shown);
            Assert.Equal(1001, plant.Scalar("SELECT ToolFailure FROM TMSSettings_History WHERE TMSSettingsHistoryID = @p0", tms.TMSSettingsHistoryID));
            Assert.Equal("default|12", plant.Scalar("SELECT ProcessingUser + '|' + DataTool10 FROM TMSSettings_History WHERE TMSSettingsHistoryID = @p0 AND ProcessingDate IS NOT NULL", tms.TMSSettingsHistoryID));
            Assert.Contains(Rows(), r => r.TMSSettingsHistoryID == tms.TMSSettingsHistoryID && r.ToolFailure == 1001);
        }

        /// <summary>
        /// A kit given as .csv takes the tool's values from the TMSLiveTool table (EF6); leaving the form
        /// without validating asks for confirmation and leaves the failure open.
        /// </summary>
        [Fact]
        public void CsvKitReadsTheLiveToolTableAndCancelLeavesTheFailureOpen()
        {
            plant.Select(plant.Machine("M02"));
            var tms = Rows().Single(r => r.KitName == "K-0003");
            string[] shown = null;
            PlantFixture.OnDialog(f =>
            {
                shown = new[] { "tbCorrecteur", "tbLgOut", "tbValCor", "tbRayon", "tbTasseau", "tbVQZ" }.Select(n => f.Controls.Find(n, true)[0].Text).ToArray();
                PlantFixture.OnDialog(box => box.DialogResult = DialogResult.Yes);
                ((Button)f.Controls.Find("btnCancel", true)[0]).PerformClick();
            });
            plant.Click("ctlMainToolList", tms, "BtnActionTreatment");

            Assert.Equal(new[] { "3", "98", "0.01", "R0.4", "TAS2", "VQZ-B" }, shown);
            Assert.Equal(1, plant.Scalar("SELECT ToolFailure FROM TMSSettings_History WHERE TMSSettingsHistoryID = @p0", tms.TMSSettingsHistoryID));
        }

        /// <summary>A kit with a .pdf of the same name is previewed as that PDF in the treatment form.</summary>
        [Fact]
        public void PdfKitIsPreviewedInTheTreatmentForm()
        {
            plant.Select(plant.Machine("M01"));
            var tms = Rows().Single(r => r.KitName == "K-0002");
            Control preview = null;
            PlantFixture.OnDialog(f =>
            {
                preview = f.Controls.Find("pnlViewer", true)[0].Controls.Cast<Control>().Single();
                PlantFixture.OnDialog(box => box.DialogResult = DialogResult.Yes);
                f.Close();
            });
            plant.Click("ctlMainToolList", tms, "BtnActionTreatment");
            Assert.Equal(typeof(WebBrowser), preview.GetType()); // the PDF itself, not the Excel preview
        }

        /// <summary>Setup > Change font: the chosen font is applied to the list and kept in the user ini.</summary>
        [Fact]
        public void ChangeFontIsKeptInTheUserIni()
        {
            PlantFixture.OnDialog(f =>
            {
                f.GetType().GetProperty("GridFont").SetValue(f, new System.Drawing.Font("DejaVu Sans", 11f));
                f.DialogResult = DialogResult.OK;
            });
            plant.MenuItem("toolStripChangeFont").PerformClick();
            Assert.Matches("^DejaVu Sans[;,] 11", plant.UserParam("GRIDFONT"));
        }

        /// <summary>The duplicate counter sums MACHINE_STATUS 'DOUBLON'; a double click resets it.</summary>
        [Fact]
        public void DuplicateCounterSumsAndResets()
        {
            plant.Scalar("UPDATE MACHINE_STATUS SET Value = @p0 WHERE MachineName = 'M01' AND Variable = 'DOUBLON'", "2");
            plant.Select(plant.Machine("M01"));
            var infos = plant.MenuItem("toolStripInfos");
            Assert.True(infos.Visible);
            Assert.Contains("3", infos.Text);

            typeof(ToolStripItem).GetMethod("OnDoubleClick", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(infos, new object[] { EventArgs.Empty });
            Assert.Equal(0, plant.Scalar("SELECT SUM(CAST(Value AS INT)) FROM MACHINE_STATUS WHERE Variable = 'DOUBLON'"));
            Assert.False(infos.Visible);
        }

        /// <summary>The view module buttons switch lists; leaving the tab saves each list's layout in the user ini.</summary>
        [Fact]
        public void ViewModulesSwitchAndLayoutIsSaved()
        {
            plant.Select(plant.Machine("M01"));
            plant.MenuItem("TMSDefault").PerformClick();
            var settings = plant.Objects("ctlToolList").Cast<TMSSettings>().ToArray();
            Assert.Equal(new[] { "M01" }, settings.Select(s => s.MachineName).Distinct());
            Assert.True(((ToolStripMenuItem)plant.MenuItem("TMSDefault")).Checked);
            Assert.False(((ToolStripMenuItem)plant.MenuItem("TMSRenvevik")).Checked);

            plant.MenuItem("TMSRenvevik").PerformClick();
            plant.Pm.PluginSelected(new AvailablePlugin("MainClass", "Other.MainClass", "OtherPlugin.dll"));
            plant.Pm.PluginSelected(plant.Plugin);
            Assert.False(string.IsNullOrEmpty(plant.UserParam("STATE_TMSRENVEVIK")));
            Assert.Equal("TMSRenvevik", plant.UserParam("USERSELECTEDVIEWMODULE"));
        }

        /// <summary>Setup > Manage kit moves the kit's .dnc to DncNet_Trash and drops its tools from TMSLiveTool.</summary>
        [Fact]
        public void ManageKitMovesTheKitToTheTrash()
        {
            plant.Select(plant.Server);
            PlantFixture.OnDialog(f =>
            {
                f.Controls.Find("tbPotCommun", true)[0].Text = "POT1";
                f.Controls.Find("tbKitName", true)[0].Text = "0001";
                PlantFixture.OnDialog(box => box.DialogResult = DialogResult.OK);
                f.DialogResult = DialogResult.OK;
            });
            var manageKit = plant.MenuItem("toolStripManageKit");
            manageKit.Enabled = true; // right 3 (UserLogin_LoggedUserChanged)
            manageKit.PerformClick();
            Assert.False(File.Exists(Path.Combine(plant.Plant, "POT1", "POT1-KIT-0001.dnc")));
            Assert.Single(Directory.GetFiles(Path.Combine(plant.Plant, "DncNet_Trash"), "POT1-0001_*.dnc"));
            Assert.Equal(0, plant.Scalar("SELECT COUNT(*) FROM TMSLiveTool WHERE DataTool02 = @p0", "0001"));
        }

        /// <summary>Search on history from 2000 on lists every history row and exports them as CSV.</summary>
        [Fact]
        public void SearchOnHistoryListsAndExports()
        {
            var search = plant.Find<Button>("btnSearch");
            Assert.True(search.Visible);
            search.PerformClick();
            Form form = Application.OpenForms.Cast<Form>().Last();
            ((DateTimePicker)form.Controls.Find("dtpDateBegin", true)[0]).Value = new DateTime(2000, 1, 1);
            ((Button)form.Controls.Find("btnSearch", true)[0]).PerformClick();
            var list = (BrightIdeasSoftware.ObjectListView)form.Controls.Find("olvProductionDate", true)[0];
            Assert.Equal(plant.Scalar("SELECT COUNT(*) FROM TMSSettings_History"), list.Items.Count);

            string csv = Path.Combine(plant.Root, "TCM_Export.csv");
            PlantFixture.OnDialog(f =>
            {
                f.Controls.OfType<ComboBox>().First(c => c.Text == "TCM_Export.csv").Text = csv;
                f.Controls.OfType<Button>().First(b => b.Text == "Save").PerformClick();
            });
            ((Button)form.Controls.Find("btnExcelReport", true)[0]).PerformClick();
            form.Close();
            Assert.Equal(list.Items.Count + 1, File.ReadAllLines(csv).Length);
            Assert.Contains(File.ReadAllLines(csv), l => l.EndsWith(";M02;;007;K-0001;1001;op2;chef"));
        }

        /// <summary>Search on history lists the rows requested within the date interval that match the article part filled in.</summary>
        [Fact]
        public void SearchOnHistoryKeepsToTheDatesAndTheArticle()
        {
            plant.Scalar("UPDATE TMSSettings_History SET ArticlePart01 = @p0 WHERE MachineName = 'M02' AND ToolNr = '012'", "ART-1");
            plant.Find<Button>("btnSearch").PerformClick();
            Form form = Application.OpenForms.Cast<Form>().Last();
            var search = (Button)form.Controls.Find("btnSearch", true)[0];
            var list = (BrightIdeasSoftware.ObjectListView)form.Controls.Find("olvProductionDate", true)[0];
            search.PerformClick();
            Assert.Equal(plant.Scalar("SELECT COUNT(*) FROM TMSSettings_History WHERE RequestDate >= @p0", DateTime.Today.AddMonths(-1)), list.Items.Count);
            form.Controls.Find("tblbArticlePart1", true)[0].Text = "ART-1";
            search.PerformClick();
            string[] article = list.Items.Cast<ListViewItem>().Select(i => i.SubItems[2].Text).ToArray();
            form.Close();
            Assert.Equal(new[] { "ART-1" }, article);
        }

        /// <summary>Repeated searches on history keep no more connections to the database open than one.</summary>
        [Fact]
        public void RepeatedSearchesOnHistoryLeaveNoConnectionOpen()
        {
            Func<int> connections = () => File.ReadAllLines("/proc/net/tcp").Select(l => l.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries))
                .Count(f => f[2].EndsWith(":" + plant.SqlPort.ToString("X4")) && f[3] == "01");
            plant.Find<Button>("btnSearch").PerformClick();
            Form form = Application.OpenForms.Cast<Form>().Last();
            var search = (Button)form.Controls.Find("btnSearch", true)[0];
            search.PerformClick();
            int open = connections();
            for (int i = 0; i < 5; i++)
                search.PerformClick();
            form.Close();
            Assert.InRange(connections(), 1, open + 1);
        }

        /// <summary>User > Login (ICAMUSERS=TRUE, TmsRight 3) in the host's modal dialog lists the selected machine's failures.</summary>
        [Fact]
        public void LoginListsTheFailures()
        {
            plant.Select(plant.Machine("M01"));
            plant.SignIn();
            Assert.Contains(Rows(), r => r.MachineName == "M01" && r.ToolNr == "012");
        }

        /// <summary>
        /// A list grouped by a column that follows a hidden one: leaving the tab saves the grouping, and the
        /// restore at the next start groups by that column again.
        /// </summary>
        [Fact]
        public void GroupingIsRestoredOnItsColumnWithHiddenColumns()
        {
            plant.Select(plant.Machine("M01"));
            var list = plant.Find<CtlToolList>("ctlMainToolList");
            try
            {
                list.OlvToolData.ShowGroups = true;
                list.OlvToolData.AlwaysGroupByColumn = list.OlvToolData.AllColumns.First(c => c.Name == "RequestDate");
                plant.Pm.PluginSelected(new AvailablePlugin("MainClass", "Other.MainClass", "OtherPlugin.dll"));
                list.RestoreGroupState("False");
                list.RestoreGroupState(plant.UserParam("STATE_BYGROUP_TMSRENVEVIK"));
                Assert.Equal("RequestDate", list.OlvToolData.AlwaysGroupByColumn?.Name);
            }
            finally
            {
                list.RestoreGroupState("False");
                plant.Select(plant.Machine("M01"));
            }
        }

        /// <summary>CO (ISCO=TRUE) starts &lt;AppDir&gt;\&lt;EXENAMECO&gt; as written, with the first server's data folder, address and port.</summary>
        [Fact]
        public void CoStartsTheCoProgramWithItsArguments()
        {
            string exe = Path.Combine(plant.Plant, "Dncnet_App", "TMSClientCO.exe"), args = exe + ".args";
            Directory.CreateDirectory(Path.GetDirectoryName(exe));
            new Microsoft.CSharp.CSharpCodeProvider().CompileAssemblyFromSource(new System.CodeDom.Compiler.CompilerParameters { GenerateExecutable = true, OutputAssembly = exe },
                "class P { static void Main(string[] a) { System.IO.File.WriteAllText(@\"" + args + "\", string.Join(\"|\", a)); } }");
            var co = plant.Find<Button>("btnCO");
            co.Visible = true; // ISCO=TRUE (MainInterface_Load)
            co.PerformClick();
            Assert.True(PlantFixture.WaitFor(() => File.Exists(args)));
            Assert.Equal(string.Join("|", "CO", plant.Server.DataDir, plant.Server.IpAdr, plant.Server.Port, "6"), File.ReadAllText(args));
        }
    }
}
