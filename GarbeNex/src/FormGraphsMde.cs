/*
 * Builds a TRS dashboard window: its top row picks a template, a date range and an optional
 * garbage percentage, and its buttons run the display, template and configuration editing, PDF and
 * Excel output. OnLoad must run first. It needs ActServer set, fills the code/cause table from the
 * export ini, builds the TrsConfiguration from that table and lists the templates. Each display or
 * export rereads the selected template into machines, ShowLossDetails and the template objectives.
 * It then hands them with the dates to GraphDataMde or EpPlusExportExcel. GraphDataMde receives
 * the form itself, and CreatePdf copies the figure boxes and charts into ITextSharp.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Windows.Forms.DataVisualization.Charting;

namespace GarbeNex
{
    /// <summary>
    /// Tableau de bord TRS : un modèle TRS (MDENET_INI\TRSTemplate_&lt;nom&gt;.ini, machines et
    /// objectifs), une période, les chiffres et graphiques de GraphDataMde tirés de
    /// &lt;prefix&gt;ARTICLEDAYEXPORT ; la configuration TRS, le PDF (ITextSharp) et l'export Excel
    /// (EPPlus) partent d'ici. The code/cause table (columns CODECAUSE1..20) comes from the keys
    /// CODECAUSE1..CODECAUSE20 ("code,cause") of &lt;BinDir&gt;\IcamnetLogExport*.ini.
    /// </summary>
    public class FormGraphsMde : Form
    {
        /// <summary>
        /// The chart fields are internal so code outside the form can reach them. The constructor
        /// places all seven in the 3x3 grid, and CreatePdf hands each one to ITextSharp.
        /// </summary>
        internal Chart chPieAll, chPieDOAPLossDetail, chPieDOAILossDetail, chColTRS, chColTrsWeek, chColMachine, chColTrsMachine;
        internal TextBox TxtDateFrom, TxtDateTo, TxtDuration, TxtTRS, TxtDO, TxtTP, TxtTQ, TxtObjective, TxtObjectiveLow;
        internal Label LblObjectiveLow;
        /// <summary>
        /// Not set in this form; CreatePdf passes it to ITextSharp as Trs.
        /// </summary>
        internal double TrsGlobal { get; set; }
        /// <summary>
        /// True until a template is read; ReadTemplate then sets it from SHOWLOSSDETAILS, and
        /// CreatePdf passes it to the ITextSharp constructor.
        /// </summary>
        internal bool ShowLossDetails { get; set; } = true;
        internal List<KeyValuePair<string, string>> TotalSerieList { get; } = new List<KeyValuePair<string, string>>();

        private Server fServer;
        /// <summary>
        /// Must be set before the form loads, because OnLoad reads the server name and BinDir at
        /// once.
        /// </summary>
        public Server ActServer { set { fServer = value; } }

        /// <summary>
        /// Twenty rows of code (column 0) and cause (column 1) for the export columns
        /// CODECAUSE1..20. A row is -1 where the ini gives nothing usable. The array is shared with
        /// TrsConfiguration and GraphDataMde.
        /// </summary>
        private readonly int[,] codeCauseArray = new int[20, 2];
        private TrsConfiguration trsConfiguration;
        /// <summary>
        /// Machine names of the template read last; empty before the first ReadTemplate. ShowTrs
        /// and ExportExcel both pass it on.
        /// </summary>
        private string[] machines = new string[0];
        private ComboBox cboTemplate = new ComboBox { Width = 160, DropDownStyle = ComboBoxStyle.DropDownList, Name = "cboTemplate" };
        private DateTimePicker dtpFrom = new DateTimePicker { Width = 110, Format = DateTimePickerFormat.Short, Name = "dtpFrom" };
        private DateTimePicker dtpTo = new DateTimePicker { Width = 110, Format = DateTimePickerFormat.Short, Name = "dtpTo" };
        /// <summary>
        /// Its value goes to GraphDataMde even when TrsGarbagePerCent hides the control.
        /// </summary>
        private NumericUpDown nudGarbage = new NumericUpDown { Width = 50, DecimalPlaces = 1, Name = "nudGarbage" };
        private Button btnShow, btnTemplate, btnConfig, btnPdf, btnExcel;

        public FormGraphsMde()
        {
            Text = "TRS";
            Size = new Size(1200, 860);
            StartPosition = FormStartPosition.CenterParent;
            FlowLayoutPanel top = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 32, Name = "flpTop" };
            btnShow = NewButton("btnShow", "OK", (s, e) => ShowTrs());
            btnTemplate = NewButton("btnTemplate", "...", (s, e) => EditTemplate());
            btnConfig = NewButton("btnConfig", "Config", (s, e) => EditConfiguration());
            btnPdf = NewButton("btnPdf", "PDF", (s, e) => CreatePdf());
            btnExcel = NewButton("btnExcel", "Excel", (s, e) => ExportExcel());
            // The default period is the seven days ending yesterday; opened on the 15th, it runs
            // from the 8th to the 14th.
            dtpFrom.Value = DateTime.Today.AddDays(-7);
            dtpTo.Value = DateTime.Today.AddDays(-1);
            nudGarbage.Visible = Globals.PluginParams.TrsGarbagePerCent;
            top.Controls.AddRange(new Control[] { cboTemplate, btnTemplate, dtpFrom, dtpTo, nudGarbage, btnShow, btnConfig, btnPdf, btnExcel });

            FlowLayoutPanel figures = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 30, Name = "flpFigures" };
            TxtDateFrom = NewFigure(figures, "DateFrom", "TxtDateFrom");
            TxtDateTo = NewFigure(figures, "DateTo", "TxtDateTo");
            TxtDuration = NewFigure(figures, "Duration", "TxtDuration");
            TxtTRS = NewFigure(figures, "TRS", "TxtTRS");
            TxtDO = NewFigure(figures, "DO", "TxtDO");
            TxtTP = NewFigure(figures, "TP", "TxtTP");
            TxtTQ = NewFigure(figures, "TQ", "TxtTQ");
            TxtObjective = NewFigure(figures, Globals.Lang.GetMsg("FormGraphsMdeObjective"), "TxtObjective");
            TxtObjectiveLow = NewFigure(figures, Globals.Lang.GetMsg("FormGraphsMdeObjectiveLow"), "TxtObjectiveLow");
            // NewFigure adds a label and then its text box, so the second-last control of the
            // panel is the label just made for the low objective.
            LblObjectiveLow = (Label)figures.Controls[figures.Controls.Count - 2];

            // Row 0 holds chColTRS, chPieAll and chColTrsWeek, and row 1 holds the two loss pies.
            // chColMachine spans columns 0-1 of row 2 and chColTrsMachine spans rows 1-2 of column
            // 2, so all nine cells are filled.
            TableLayoutPanel charts = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 3, RowCount = 3, Name = "tlpCharts" };
            for (int i = 0; i < 3; i++)
            {
                charts.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 33.3f));
                charts.RowStyles.Add(new RowStyle(SizeType.Percent, 33.3f));
            }
            charts.Controls.Add(chColTRS = NewChart("chColTRS"), 0, 0);
            charts.Controls.Add(chPieAll = NewChart("chPieAll"), 1, 0);
            charts.Controls.Add(chColTrsWeek = NewChart("chColTrsWeek"), 2, 0);
            charts.Controls.Add(chPieDOAPLossDetail = NewChart("chPieDOAPLossDetail"), 0, 1);
            charts.Controls.Add(chPieDOAILossDetail = NewChart("chPieDOAILossDetail"), 1, 1);
            charts.Controls.Add(chColMachine = NewChart("chColMachine"), 0, 2);
            charts.SetColumnSpan(chColMachine, 2);
            charts.Controls.Add(chColTrsMachine = NewChart("chColTrsMachine"), 2, 1);
            charts.SetRowSpan(chColTrsMachine, 2);
            // The Fill panel is added first and the top row last, so docking puts the buttons at
            // the very top, the figures under them and the charts in the space left.
            Controls.Add(charts);
            Controls.Add(figures);
            Controls.Add(top);
        }

        private Button NewButton(string name, string text, EventHandler click)
        {
            Button button = new Button { Name = name, Text = text, AutoSize = true };
            button.Click += click;
            return button;
        }

        /// <summary>
        /// Each figure is a label followed by a fixed-width read-only box; only the box is
        /// returned, so the label can be reached only through the panel.
        /// </summary>
        private TextBox NewFigure(Control parent, string label, string name)
        {
            TextBox textBox = new TextBox { Name = name, Width = 80, ReadOnly = true };
            parent.Controls.Add(new Label { Text = label, AutoSize = true, Margin = new Padding(6, 6, 0, 0) });
            parent.Controls.Add(textBox);
            return textBox;
        }

        private Chart NewChart(string name)
        {
            Chart chart = new Chart { Name = name, Dock = DockStyle.Fill };
            chart.ChartAreas.Add(new ChartArea("ca1"));
            chart.Legends.Add(new Legend("l1"));
            return chart;
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            Text = string.Format("TRS - {0}", fServer.Name);
            // Table code/cause des colonnes CODECAUSE1..20 de l'export ; une case vide ne
            // correspond à aucun code.
            for (int i = 0; i < 20; i++)
                codeCauseArray[i, 0] = codeCauseArray[i, 1] = -1;
            string errMsg;
            // When SearchFileInDirectory finds no file, every row stays -1 and loading still goes
            // on to build the configuration.
            string logExportIni = Globals.SearchFileInDirectory(fServer.SrvParams.BinDir, "IcamnetLogExport*.ini", out errMsg);
            if (!string.IsNullOrEmpty(logExportIni))
            {
                syreTix.Init init = new syreTix.Init(logExportIni, true, false);
                for (int i = 0; i < 20; i++)
                {
                    string[] codeCause;
                    int code, cause;
                    // A row is filled only when the key exists, its value has exactly two parts
                    // and both parse as integers. For example, CODECAUSE3=12,4 gives row 2 code 12
                    // and cause 4; anything else leaves that row at -1.
                    if (init.TryGetParamValue("CODECAUSE" + (i + 1), out codeCause) && codeCause.Length == 2 && int.TryParse(codeCause[0], out code) && int.TryParse(codeCause[1], out cause))
                    {
                        codeCauseArray[i, 0] = code;
                        codeCauseArray[i, 1] = cause;
                    }
                }
                init.Dispose();
            }
            // The configuration is built after the table because it receives codeCauseArray.
            // FillTemplates(null) then selects the first template listed.
            trsConfiguration = new TrsConfiguration(fServer, codeCauseArray);
            FillTemplates(null);
        }

        /// <summary>
        /// Lists the part of each name between TRSTemplate_ and .ini, so TRSTemplate_Line1.ini
        /// gives Line1.
        /// </summary>
        private void FillTemplates(string selected)
        {
            cboTemplate.Items.Clear();
            string dir = fServer.SrvParams.BinDir + "\\MDENET_INI";
            if (Directory.Exists(dir))
            {
                foreach (string file in Directory.GetFiles(dir, "TRSTemplate_*.ini"))
                    cboTemplate.Items.Add(Path.GetFileNameWithoutExtension(file).Substring("TRSTemplate_".Length));
            }
            if (cboTemplate.Items.Count > 0)
                cboTemplate.SelectedIndex = Math.Max(0, cboTemplate.Items.IndexOf(selected ?? string.Empty));
        }

        /// <summary>
        /// Reads the selected template: its machines (all MDE machines of the server when
        /// TRSSERVER is set, those of the listed workshops, and the listed machines), its loss
        /// details switch and its objectives.
        /// </summary>
        internal void ReadTemplate(string templateName)
        {
            string fileName = string.Format("{0}\\MDENET_INI\\TRSTemplate_{1}.ini", fServer.SrvParams.BinDir, templateName);
            syreTix.Init init = new syreTix.Init(fileName, true, false);
            string value;
            string[] values;
            // Any non-empty TRSSERVER value counts as set; the value itself is not used.
            bool allServer = init.TryGetParamValue("TRSSERVER", out value) && !string.IsNullOrEmpty(value);
            List<string> workshops = init.TryGetParamValue("TRSWORKSHOPS", out values) ? values.ToList() : new List<string>();
            List<string> names = init.TryGetParamValue("TRSMACHINES", out values) ? values.ToList() : new List<string>();
            foreach (brideRia.MainAtelier atelier in fServer.MainServeur.AtelierList)
            {
                if (allServer || workshops.Contains(atelier.Name))
                    names.AddRange(atelier.Machines.Values.Where(m => m.IsMde).Select(m => m.Name));
            }
            // Blank names are dropped and each name is kept once. For example, TRSMACHINES M1,M2
            // plus a workshop holding MDE machines M2 and M3 gives M1, M2 and M3.
            machines = names.Where(n => !string.IsNullOrEmpty(n)).Distinct().ToArray();
            // A missing key shows the details; when the key is present, only a value equal to TRUE
            // in any letter case does.
            ShowLossDetails = !init.TryGetParamValue("SHOWLOSSDETAILS", out value) || value.ToUpper().Equals("TRUE");
            int objective;
            // Missing or non-integer objectives become 0. They are stored on trsConfiguration,
            // which keeps them until the next read or until EditConfiguration replaces the object.
            trsConfiguration.ObjectiveFromTemplate = init.TryGetParamValue("OBJECTIF", out value) && int.TryParse(value, out objective) ? objective : 0;
            trsConfiguration.ObjectiveLowFromTemplate = init.TryGetParamValue("OBJECTIFLOW", out value) && int.TryParse(value, out objective) ? objective : 0;
            init.Dispose();
        }

        /// <summary>
        /// Does nothing without a selected template. Otherwise it rereads the template on every
        /// call, so edits to the ini show without reopening the form.
        /// </summary>
        internal void ShowTrs()
        {
            if (cboTemplate.SelectedItem == null)
                return;
            // The HourGlass object lives for the whole read and data load and is disposed when the
            // block ends, also on an exception.
            using (new HourGlass())
            {
                ReadTemplate(cboTemplate.SelectedItem.ToString());
                // DbManager is global, so its prefix is set to this server's value before every
                // load; ExportExcel does the same.
                Globals.DbManager.LogExportDbPrefix = fServer.SrvParams.LogExportDbPrefix;
                // The form passes itself, so GraphDataMde can reach its charts and figure boxes;
                // both dates are taken without their time of day.
                new GraphDataMde(this, fServer, fServer.SrvParams.LogExportDbPrefix, codeCauseArray)
                    .SetData(machines, dtpFrom.Value.Date, dtpTo.Value.Date, string.Empty, new List<string>(), trsConfiguration, (double)nudGarbage.Value);
            }
        }

        private void EditTemplate()
        {
            using (FormTrsItemSelection form = new FormTrsItemSelection())
            {
                form.ActServer = fServer;
                // Holding Ctrl, or having no template selected, passes an empty name instead of
                // the selected one.
                form.TemplateName = cboTemplate.SelectedItem != null && (ModifierKeys & Keys.Control) == 0 ? cboTemplate.SelectedItem.ToString() : string.Empty;
                if (form.ShowDialog(this) == DialogResult.OK)
                    FillTemplates(form.TemplateName);
            }
        }

        private void EditConfiguration()
        {
            using (FormTrsConfiguration form = new FormTrsConfiguration())
            {
                form.ActTrsConfiguration = trsConfiguration;
                form.ServerName = fServer.Name;
                form.ServerBinDir = fServer.SrvParams.BinDir;
                form.ServerDataDir = fServer.SrvParams.DataDir;
                if (form.ShowDialog(this) == DialogResult.OK)
                    trsConfiguration = new TrsConfiguration(fServer, codeCauseArray);
            }
        }

        /// <summary>
        /// Fills MDENET_INI\TRSTemplate.pdf with the figures and charts shown into
        /// &lt;UserDataPath&gt;\TRSResult.pdf.
        /// </summary>
        internal string CreatePdf()
        {
            ITextSharp pdf = new ITextSharp(fServer, ShowLossDetails)
            {
                TrsTitle = cboTemplate.Text,
                DateFromLabel = Globals.Lang.GetMsg("FormGraphsMdeDateFrom"), DateFromValue = TxtDateFrom.Text,
                DateToLabel = Globals.Lang.GetMsg("FormGraphsMdeDateTo"), DateToValue = TxtDateTo.Text,
                DurationLabel = Globals.Lang.GetMsg("FormGraphsMdeDuration"), DurationValue = TxtDuration.Text,
                ObjectiveLabel = Globals.Lang.GetMsg("FormGraphsMdeObjective"), ObjectiveValue = TxtObjective.Text,
                DispoLabel = "DO", DispoValue = TxtDO.Text,
                PerfLabel = "TP", PerfValue = TxtTP.Text,
                QualityLabel = "TQ", QualityValue = TxtTQ.Text,
                TrsLabel = "TRS", TrsValue = TxtTRS.Text,
                Objective = trsConfiguration.Objective, ObjectiveLow = trsConfiguration.ObjectiveLow, Trs = TrsGlobal,
                ChColTrs = chColTRS, ChPieAll = chPieAll, ChPieDOAPLossDetail = chPieDOAPLossDetail, ChPieDOAILossDetail = chPieDOAILossDetail,
                ChColMachine = chColMachine, ChColTrsMachine = chColTrsMachine, ChColTrsWeek = chColTrsWeek
            };
            try
            {
                // When ResultFileNotUsed reports false, a warning naming TRSResult.pdf is shown
                // and null is returned before any field is filled.
                if (!pdf.ResultFileNotUsed())
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_4", "TRSResult.pdf"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return null;
                }
                // The fields are filled first, then ReplacePdfForm's result is returned. Any
                // exception is passed to LogSystem.ShowError and gives null.
                pdf.GeneratePdfAcroFields();
                return pdf.ReplacePdfForm();
            }
            catch (Exception ex)
            {
                Globals.LogSystem.ShowError(ex, "GarbeNex.FormGraphsMde.CreatePdf");
                return null;
            }
        }

        /// <summary>
        /// Export of the LOGEXPORT rows of the template machines over the period, in the sheet
        /// MCJLOGEXPORT of &lt;BinDir&gt;\TEMPLATES\Indicateurs_TRS_V4.xlsx, saved in UserDataPath.
        /// </summary>
        internal void ExportExcel()
        {
            if (cboTemplate.SelectedItem == null)
                return;
            ReadTemplate(cboTemplate.SelectedItem.ToString());
            Globals.DbManager.LogExportDbPrefix = fServer.SrvParams.LogExportDbPrefix;
            // The end date is moved one day on. Choosing the 1st to the 7th sends from the 1st at
            // 00:00 to the 8th at 00:00, which takes in the whole last day.
            DateTime from = dtpFrom.Value.Date, to = dtpTo.Value.Date.AddDays(1);
            // Unlike ShowTrs there is no HourGlass and no garbage value; the query result goes
            // straight to EpPlusExportToExcel with the same from and to.
            new EpPlusExportExcel(fServer.SrvParams.BinDir + "\\TEMPLATES").EpPlusExportToExcel(Globals.DbManager.GetDataLogExport(machines, from, to), from, to, Globals.UserDataPath);
        }
    }
}
