/*
 * Shows a dialog with hours-by-state graphs for the checked machines over a chosen date and time
 * range: a doughnut chart, two column charts and a summary grid. ShowDialog(mainObject, extData)
 * works out the server and machine list from the type of the caller's object. It then loads the
 * export templates, fills the date pickers and the machine, team and article lists, and calls
 * Recalcul. Recalcul, also run by the Recalculer button, passes the machines, the range and the
 * article filter to GraphData.SetData. initOk stops CorrectDateTo from reacting while the pickers
 * are first being filled. Team check states live in Globals.PluginParams.CheckedEquipes rather
 * than in the form.
 */
using System;
using System.Data;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Windows.Forms.DataVisualization.Charting;
using Cursor = System.Windows.Forms.Cursor;
using System.Linq;
using System.Drawing;
using System.IO;

using iCAM.Net.Tools.ClassExcel;
using EPPlus = OfficeOpenXml;
using syreTix;

namespace GarbeNex
{
  public partial class FormGraphs : Form
  {
    #region Properties
    /// <summary>
    /// True when the second panel of splitVert is collapsed; that panel holds both column charts,
    /// and double-clicking the doughnut collapses it.
    /// </summary>
    public bool IsMachineArticlePanelCollapsed
    {
      get { return splitVert.Panel2Collapsed; }
    }

    /// <summary>
    /// The grid is bound to the list object itself, so after the setter swaps in a new list the
    /// grid still shows the old one until RefreshData rebinds it.
    /// </summary>
    public List<HoursByState> TotalSerieList
    {
      get { return totalSerieList; }
      set { totalSerieList = value; }
    }
    #endregion

    #region Attributes
    /// <summary>
    /// Start and end of the range, each a date picker's date plus the time picker's time of day;
    /// dateTo is re-derived whenever CorrectDateTo runs.
    /// </summary>
    private DateTime dateFrom;
    private DateTime dateTo;
    /// <summary>
    /// Filters supplied by the caller: pre-checked machine names, start and end dates with time
    /// offsets, DateMin and the article pattern.
    /// </summary>
    private ExtractData extractData;
    private GraphData graphData;
    private Server server;
    /// <summary>
    /// Stays unassigned by ShowDialog when the dialog is opened from a Server; in that case the
    /// machine list comes from the server instead.
    /// </summary>
    private Dictionary<int, Machine> listMachines;
    private ListXlsTemlpates listTemplates;
    /// <summary>
    /// Remains false until ShowDialog has filled the pickers, because the picker ValueChanged
    /// handlers fire during that setup.
    /// </summary>
    private bool initOk = false;
    /// <summary>
    /// Besides the label tooltip, its Tag holds the article pattern from extractData.LikeArticle;
    /// LookForNewArticles and Recalcul read it back from there.
    /// </summary>
    private ToolTip articleToolType;
    /// <summary>
    /// Base date for the time-only pickers, so only their TimeOfDay carries meaning; it equals
    /// DateTimePicker.MinimumDateTime, the lowest value a picker accepts.
    /// </summary>
    private DateTime minDate = new DateTime(1753, 1, 1);
    private List<HoursByState> totalSerieList = new List<HoursByState>();
    #endregion

    #region Constructor / Destructor
    public FormGraphs()
    {
      InitializeComponent();

      // tooltip pour article
      articleToolType = new ToolTip();
      articleToolType.AutoPopDelay = 5000;
      articleToolType.InitialDelay = 1000;
      articleToolType.ReshowDelay = 500;
      // Uses an empty pattern until ShowDialog sets the tooltip again with the real one.
      articleToolType.SetToolTip(lArticle, Globals.Lang.GetMsg("FormGraphsArticleToolTip", string.Empty));
      articleToolType.Tag = string.Empty;

      // langue
      Globals.SetContainerLanguage(this, "chPieAll", "chCol1", "chCol2", "lTemplate", "nudAddDays");
    }

    /// <summary>
    /// Sends every log line to the error display under the caption "Export"; withDate is ignored.
    /// </summary>
    public class SystemLogImpl : SystemLog
    {
      public void WriteLog(string text, bool withDate)
      {
        Globals.LogSystem.ShowError(text, "Export");
      }
    }
    #endregion

    #region Base method overrides
    /// <summary>
    /// If the object's type matches none of the branches, or no server comes out of them, the
    /// dialog opens with every control left empty and initOk false.
    /// </summary>
    internal DialogResult ShowDialog(object mainObject, ExtractData extData)
    {
      initOk = false;

      if (mainObject is Atelier)
      {
        server = (mainObject as Atelier).Server;
        listMachines = (mainObject as Atelier).ListMachines;
        Globals.DbManager.LogExportDbPrefix = server.SrvParams.LogExportDbPrefix;
      }
      else if (mainObject is MachineView)
      {
        server = (mainObject as MachineView).AtelierParent.Server;
        listMachines = (mainObject as MachineView).AtelierParent.ListMachines;
        Globals.DbManager.LogExportDbPrefix = server.SrvParams.LogExportDbPrefix;
      }
      else if (mainObject is MachineList)
      {
        server = (mainObject as MachineList).Server;
        listMachines = (mainObject as MachineList).Pool.ListMachines;
        Globals.DbManager.LogExportDbPrefix = server.SrvParams.LogExportDbPrefix;
      }
      else if (mainObject is Dictionary<int, Machine>)
      {
        Dictionary<int, Machine> dict = mainObject as Dictionary<int, Machine>;
        if (dict.Count>0)
        {
          // The first dictionary value is cast to MachineList to reach the server and the pool's
          // machine list.
          server = (dict.Values.FirstOrDefault() as MachineList).Server;
          listMachines = (dict.Values.FirstOrDefault() as MachineList).Pool.ListMachines;
          Globals.DbManager.LogExportDbPrefix = server.SrvParams.LogExportDbPrefix;
        }        
      }
      else if (mainObject is Server)
      {
        server = mainObject as Server;
        // A server has no workshop list to fall back on, so the toggle between the server's
        // machines and the workshop's machines is hidden.
        cbMachServer.Visible = false;
        Globals.DbManager.LogExportDbPrefix = server.SrvParams.LogExportDbPrefix;
      }

      // initialiser la forme et afficher les graphiques
      if (server != null)
      {
        if (listMachines != null || mainObject is Server)
        {
          // initialisation de templates qui peuvents être sélectionnés pour l'exportation
          try
          { 
            // In EPPlus mode only files matching *exportTemplate.xltx are listed; otherwise the
            // Templates folder is read with the list class's default filter.
            if(Globals.PluginParams.GenerationExportType == ExportationType.EPPlus)
              listTemplates = new ListXlsTemlpates(server.SrvParams.BinDir + "\\Templates", "*exportTemplate.xltx");
            else
              listTemplates = new ListXlsTemlpates(server.SrvParams.BinDir + "\\Templates");

            cbTemplate.Items.Clear();
            cbTemplate.Items.AddRange(listTemplates.GetNames());
            if (cbTemplate.Items.Count > 0) cbTemplate.SelectedIndex = 0;
            else cbTemplate.Text = "No templates";
          }
          catch (Exception ex)
          {
            MessageBox.Show("Error creating xls template list : " + ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Warning);
          }

          // stocker les données des filtres
          extractData = extData;

          // initialiser les données pour les graphiques
          graphData = new GraphData(this, server);

          // initalisation des filtres
          dtpTimeFrom.Value = minDate.Add(extractData.TimeFrom);
          dtpTimeTo.Value = minDate.Add(extractData.TimeTo);
          // A time offset can exceed a day; its Days part moves the date, and the time picker
          // keeps the rest. An offset of 30 hours, for example, puts the date one day later and
          // shows 06:00, since minDate plus 30 h has that time of day.
          dtpDateFrom.Value = extractData.DateFrom.AddDays(extractData.TimeFrom.Days).Date;
          dtpDateTo.Value = extractData.DateTo.AddDays(extractData.TimeTo.Days).Date;
          dateFrom = dtpDateFrom.Value.Add(dtpTimeFrom.Value.TimeOfDay);
          dateTo = dtpDateTo.Value.Add(dtpTimeTo.Value.TimeOfDay);
          // initOk has to be true before this call, or CorrectDateTo would skip the check that
          // pulls an end in the future back to now.
          initOk = true;
          CorrectDateTo();

          // inialiser les check boxes
          AddEquipesToList();
          // When opened from a Server, every machine the server knows is listed.
          AddMachinesToList(mainObject is Server);

          // initaliser l'article
          InitializeCbArticles(extractData.LikeArticle);
          articleToolType.SetToolTip(lArticle, Globals.Lang.GetMsg("FormGraphsArticleToolTip", extractData.LikeArticle));
          articleToolType.Tag = extractData.LikeArticle;

          // initialiser les tableaux
          dgvTotalSerie.AutoGenerateColumns = false;
          Recalcul();
        }
      }

      // affiche la boite de dialogue
      return ShowDialog();
    }
    #endregion Base method overrides

    #region Methods
    /// <summary>
    /// Fills the combo with articles found for the checked machines, the current picker range, the
    /// team SQL string and the given pattern, sorted alphabetically; the previous items are
    /// discarded.
    /// </summary>
    void InitializeCbArticles(string likeArticle)
    {
      cbArticle.Items.Clear();
      string strEquipe = GraphData.GetCheckedEquipeSqlString();
      DBManager dbMgr = Globals.DbManager;
      string[] selectedMachines = GetSelectedMachines();
      string[] articles = dbMgr.GetArticles(selectedMachines, dtpDateFrom.Value.Date.Add(dtpTimeFrom.Value.TimeOfDay), dtpDateTo.Value.Date.Add(dtpTimeTo.Value.TimeOfDay),
                                          strEquipe, likeArticle).ToArray();
      Array.Sort(articles);
      cbArticle.Items.AddRange(articles.Cast<Object>().ToArray());
    }
    // look for new articles if they change the date range
    void LookForNewArticles()
    {
      string strEquipe = GraphData.GetCheckedEquipeSqlString();
      DBManager dbMgr = Globals.DbManager;
      string[] selectedMachines = GetSelectedMachines();
      List<string> articlesToAdd;
      List<string> articles = dbMgr.GetArticles(selectedMachines, dtpDateFrom.Value.Date.Add(dtpTimeFrom.Value.TimeOfDay), dtpDateTo.Value.Date.Add(dtpTimeTo.Value.TimeOfDay),
                                          strEquipe, (string)articleToolType.Tag);
      articlesToAdd = new List<string>();
      foreach(string art in articles)
      {
        if (!cbArticle.Items.Contains(art)) articlesToAdd.Add(art);
      }
      // refresh the list of articles
      if (articlesToAdd.Count > 0)
      {
        string selectedItem = (string)cbArticle.SelectedItem;
        List<string> items = cbArticle.Items.Cast<string>().ToList();
        items.AddRange(articlesToAdd);
        string[] array = items.ToArray();
        Array.Sort(array);
        cbArticle.Items.Clear();
        cbArticle.Items.AddRange(array.Cast<Object>().ToArray());
        if (selectedItem != null) cbArticle.SelectedItem = selectedItem;
      }
    }
    /// <summary>
    /// Rebuilds the list from scratch, so any checks the user made are lost. A machine starts
    /// checked when its name appears in extractData.Machines. Server machines are shown only if
    /// IsMde is true; workshop machines only if they have an MdeIpAdress.
    /// </summary>
    void AddMachinesToList(bool all)
    {
      clbMachines.Items.Clear();
      bool check;
      if (all)
      {
        // pour toutes les machines connues
        foreach (brideRia.MainMachine mach in server.MainServeur.MachineList)
        {
          check = extractData.Machines.Contains(mach.Name);
          if (mach.IsMde)
          {
            clbMachines.Items.Add(mach.Name, check);
          }
        }
      }
      else
      {
        // pour les machines de la liste
        foreach (KeyValuePair<int, Machine> kvp in listMachines)
        {
          check = extractData.Machines.Contains(kvp.Value.Name);
          if (String.IsNullOrEmpty(kvp.Value.MdeIpAdress)==false)
          {
            clbMachines.Items.Add(kvp.Value.Name, check);
          }
        }
      }      
    }
    /// <summary>
    /// Adds Count+2 items: "not defined" for idx -1, "without personnel" for 0, then one per team
    /// colour. Item k reads CheckedEquipes[k], which keeps list index and array index the same;
    /// clbEquipes_ItemCheck relies on this. With 3 colours there are 5 items using entries 0 to 4,
    /// and entries from 5 onward are cleared.
    /// </summary>
    void AddEquipesToList()
    {
      clbEquipes.Items.Clear();
      for (int idx = -1; idx <= server.SrvParams.ListColorEquipes.Count; idx++)
      {
        string eq = string.Empty;

        if (idx == -1)
          eq = Globals.Lang.GetMsg("lEquipeNotDefined");
        else if (idx ==0)
          eq = Globals.Lang.GetMsg("lEquipeWithoutPersonal");
        else
          eq = $"{Globals.Lang.GetMsg("lEquipe")} {idx}";

        clbEquipes.Items.Add(eq, Globals.PluginParams.CheckedEquipes[idx+1]);
      }
      
      //nettoyer les 
      for (int idx = server.SrvParams.ListColorEquipes.Count + 2; idx < Globals.PluginParams.CheckedEquipes.Length; ++idx)
        Globals.PluginParams.CheckedEquipes[idx] = false;
    }

    /// <summary>
    /// ItemCheck fires before the check state changes, so the new state comes from e.NewValue and
    /// not from the list.
    /// </summary>
    void clbEquipes_ItemCheck(object sender, ItemCheckEventArgs e)
    {
      bool[] arrayEquipes = Globals.PluginParams.CheckedEquipes;
      arrayEquipes[e.Index] = e.NewValue.Equals(CheckState.Checked);
      Globals.PluginParams.CheckedEquipes = arrayEquipes;
    }

    // si on change la date du début, on désactive le "fill days"
    void dtpDateFrom_ValueChanged(object sender, EventArgs e)
    {
      // Adding days is only allowed when the start lies before today.
      nudAddDays.Enabled = dtpDateFrom.Value.Date < DateTime.Now.Date;

      // When the start is earlier than the data's DateMin, the start time is reset to the server's
      // BeginTime.
      if (dtpDateFrom.Value.Date < extractData.DateMin.Date)
      {
        dtpTimeFrom.Value = minDate + server.SrvParams.BeginTime;
      }
    }

    // remplir les jours avant la date de fin
    void nudAddDays_ValueChanged(object sender, EventArgs e)
    {
      AddDaysToDateStart();
    }
    void nudAddDays_KeyPress(object sender, KeyPressEventArgs e)
    {
      // Digit keys also trigger the recalculation, using the control's Value at the moment the key
      // is pressed.
      if (Char.IsDigit(e.KeyChar))
        AddDaysToDateStart();
    }
    /// <summary>
    /// Sets the end to the start date plus N days. For example, a start of day D with N = 2 gives
    /// an end of D+2. An end on or before today takes the server's BeginTime; a later one takes the
    /// current time, and CorrectDateTo then clamps it through the pickers' events.
    /// </summary>
    void AddDaysToDateStart()
    {
      dtpDateTo.Value = dtpDateFrom.Value.Date.AddDays((int)nudAddDays.Value);
      if (dtpDateTo.Value.Date <= DateTime.Now.Date)
        dtpTimeTo.Value = minDate + server.SrvParams.BeginTime;
      else
        dtpTimeTo.Value = minDate + System.DateTime.Now.TimeOfDay;
    }

    // controler la date maximale
    void dtpDateTo_ValueChanged(object sender, EventArgs e)
    {
      CorrectDateTo();
    }
    void dtpTimeTo_ValueChanged(object sender, EventArgs e)
    {
      CorrectDateTo();
    }
    /// <summary>
    /// Pulls an end that lies in the future back to now; a picked end of tomorrow 08:00 becomes
    /// today at the current time. Setting the pickers here calls this method again through their
    /// ValueChanged handlers, and on that pass the end no longer exceeds now.
    /// </summary>
    void CorrectDateTo()
    {
      if (initOk)
      {
        // controler la date fin
        dateTo = dtpDateTo.Value.Add(dtpTimeTo.Value.TimeOfDay);
        if (dateTo > System.DateTime.Now)
        {
          dtpDateTo.Value = System.DateTime.Now.Date;
          dtpTimeTo.Value = minDate + System.DateTime.Now.TimeOfDay;
          dateTo = dtpDateTo.Value.Add(dtpTimeTo.Value.TimeOfDay);
        }
      }
    }

    void SelectAllMachines(bool selected)
    {
      for (int idx = 0; idx < clbMachines.Items.Count; ++idx)
      {
        clbMachines.SetItemChecked(idx, selected);
      }
    }

    // selectionner toutes les machines
    void btnAll_Click(object sender, EventArgs e)
    {
      SelectAllMachines(true);
    }

    // supprimer toutes les machines
    void btnNone_Click(object sender, EventArgs e)
    {
      SelectAllMachines(false);
    }

    // recalcul avec les dates choisies
    void btnRecalc_Click(object sender, EventArgs e)
    {
      // Articles are refreshed first, because Recalcul passes the whole combo list whenever an
      // article pattern is set.
      LookForNewArticles();
      Recalcul();
    }

    void Recalcul()
    {
      DateTime begin = dtpDateFrom.Value.Date;
      DateTime end = dtpDateTo.Value.Date;
      Cursor.Current = Cursors.WaitCursor;
      begin = begin.Add(dtpTimeFrom.Value.TimeOfDay);
      end = end.Add(dtpTimeTo.Value.TimeOfDay);
      // With no article pattern an empty list is sent; otherwise every article in the combo is
      // sent, together with the selected one, or an empty string when none is selected.
      List<String> items = string.IsNullOrEmpty((string)articleToolType.Tag) ? 
                           new List<String>()
                          : cbArticle.Items.Cast<String>().ToList();
      graphData.SetData(GetSelectedMachines(), begin, end, cbArticle.SelectedIndex == -1 ? string.Empty : cbArticle.Items[cbArticle.SelectedIndex].ToString(), items);
      Cursor.Current = Cursors.Default;
    }
    #endregion

    #region Export data
    // file temporaire pour sortie de l'export
    FileInfo GetTempFile()
    {
      // Path.GetTempFileName creates an empty file on disk and returns its unique name.
      return new FileInfo(Path.GetTempFileName());
    }

    /// <summary>
    /// Saves and disposes the workbook first, then reports its name and folder, then opens it in
    /// the viewer on a separate thread so the dialog stays responsive.
    /// </summary>
    void saveExcelFile(ExcelInfo excelInfo)
    {
      excelInfo.SetPropertyExcel("Author", "iCAMNet");
      excelInfo.SetPropertyExcel("Title", "Export Data");
      excelInfo.SetPropertyExcel("Comments", "");
      excelInfo.SaveExcel();
      excelInfo.DisposeExcel();
      string actFileName = excelInfo.File.Name;
      string dirName = excelInfo.File.DirectoryName;

      MessageBox.Show(Globals.Lang.GetMsg("msgSaveExportedExcelFile", actFileName, dirName));

      // start a thread (once) for the viewer
      System.Threading.Thread thread = new System.Threading.Thread(ExcelViewer.ShowFile);
      thread.Start(excelInfo.File);
    }

    void ExcelExport()
    {
      // récupérer les données pour l'exportation
      DateTime begin = dtpDateFrom.Value.Date;
      DateTime end = dtpDateTo.Value.Date;
      begin = begin.Add(dtpTimeFrom.Value.TimeOfDay);
      end = end.Add(dtpTimeTo.Value.TimeOfDay);
      // The export query receives only the checked machines and the range; team and article
      // filters are not passed to it.
      DataSet ds = Globals.DbManager.GetDataMde(GetSelectedMachines(), begin, end);

      // faire l'exportation
      ExportExcel excel = new ExportExcel(listTemplates[cbTemplate.SelectedItem as string]);
      excel.ExportToExcel(ds, begin, end);
    }
    #endregion

    #region Actions
    // retourner les machines sélectionnées
    string[] GetSelectedMachines()
    {
      // Returns the checked machine names in list order, or an empty array when none are checked.
      string[] array = new string[clbMachines.CheckedItems.Count];
      clbMachines.CheckedItems.CopyTo(array, 0);
      return array;
    }

    // presse-papier
    void FormToClipboard()
    {
      // Renders the entire form, borders included, into a bitmap and saves it to one fixed file,
      // overwritten on each copy. The clipboard gets that file as a file-drop list rather than as
      // an image.
      string imgFile = Globals.UserDataPath + "\\img.tmp";
      Bitmap bmp = new Bitmap(Width, Height);
      DrawToBitmap(bmp, new Rectangle(0, 0, Width, Height));
      bmp.Save(imgFile);
      Clipboard.SetFileDropList(new System.Collections.Specialized.StringCollection() { imgFile });
    }

    // choisir les machines du serveur ou du serveur de données en ligne
    void cbMachServer_CheckedChanged(object sender, EventArgs e)
    {
      // Either choice rebuilds the list and resets the checks to extractData.Machines.
      if (cbMachServer.Checked)
      {
        // prendre les machines en ligne du serveur
        AddMachinesToList(true);
      }
      else
      {
        // prendre les machines liées à l'atelier
        AddMachinesToList(false);
      }
    }

    // fermer le dialogue
    void btnClose_Click(object sender, EventArgs e)
    {
      Close();
    }

    // exporter sur excel
    void btnExport_Click(object sender, EventArgs e)
    {
      // Nothing happens unless a template is selected.
      if (cbTemplate.SelectedIndex >= 0)
      {
        ExcelExport();
        MessageBox.Show(Globals.Lang.GetMsg("msg_17"));
      }
    }

    // presse-papier
    void btnClipboard_Click(object sender, EventArgs e)
    {
      FormToClipboard();
    }

    // agrandir le graphique pie
    void chPieAll_MouseDoubleClick(object sender, MouseEventArgs e)
    {
      // Toggles between the full layout and an enlarged doughnut. When enlarged, labels move
      // outside, the legend is hidden and the grid panel opens; a second double-click restores the
      // layout. The grid is bound the first time it is needed.
      bool collapsed = splitVert.Panel2Collapsed;
      splitVert.Panel1Collapsed = false;
      splitVert.Panel2Collapsed = !collapsed;

      if (chPieAll.Series.Count > 0)
      {
        chPieAll.Series[0]["PieLabelStyle"] = !collapsed ? "Outside" : "Inside";
        chPieAll.Series[0]["PieLineColor"] = "Black";
        chPieAll.Series[0].IsVisibleInLegend = collapsed;
      }

      splitDonutsGrid.Panel1Collapsed = false;
      splitDonutsGrid.Panel2Collapsed = collapsed;
      if (dgvTotalSerie.DataSource == null)
        dgvTotalSerie.DataSource = totalSerieList;
      SetDataGridRowColor();
    }

    // agrandir le 1er diagram à barres
    void chCol1_MouseDoubleClick(object sender, MouseEventArgs e)
    {
      // Toggles chCol1 full size by hiding chCol2 and the doughnut pane, and restores both on the
      // next double-click.
      bool collapsed = splitHoriz.Panel2Collapsed;
      splitHoriz.Panel1Collapsed = false;
      splitHoriz.Panel2Collapsed = !collapsed;
      splitVert.Panel1Collapsed = !collapsed;
      splitVert.Panel2Collapsed = false;
    }

    // agrandir le 2eme diagramme à barres
    void chCol2_MouseDoubleClick(object sender, MouseEventArgs e)
    {
      // Mirror of the chCol1 handler, using splitHoriz's first panel as the toggle state.
      bool collapsed = splitHoriz.Panel1Collapsed;
      splitHoriz.Panel1Collapsed = !collapsed;
      splitHoriz.Panel2Collapsed = false;
      splitVert.Panel1Collapsed = !collapsed;
      splitVert.Panel2Collapsed = false;
    }

    /// <summary>
    /// Assigning the same list object again would not rebind, so clearing it first forces the rows
    /// to be rebuilt; the rebuilt rows need their colours applied again.
    /// </summary>
    internal void RefreshData()
    {
      // hack : il faut être sur que la DataSource est vide avant de l'associer à totalSerieList
      dgvTotalSerie.DataSource = null;
      dgvTotalSerie.DataSource = totalSerieList;
      SetDataGridRowColor();
    }

    /// <summary>
    /// Gives row i the colour of doughnut point i, with a text colour chosen for contrast. This
    /// relies on the grid rows and the chart points being in the same order.
    /// </summary>
    private void SetDataGridRowColor()
    {
      if (chPieAll.Series.Count > 0)
      {
        foreach (DataGridViewRow row in dgvTotalSerie.Rows)
        {
          DataPoint p = chPieAll.Series[0].Points[row.Index];
          foreach (DataGridViewCell cell in row.Cells)
          {
            Color foreColor = Utils.GetForeColorFromBackColor(p.Color);
            DataGridViewCellStyle style = new DataGridViewCellStyle { ForeColor = foreColor, BackColor = p.Color, SelectionForeColor = foreColor, SelectionBackColor = p.Color };
            cell.Style = style;
          }
        }
      }
    }

    /// <summary>
    /// Column index 1 is ValuePercent. A boxed double such as 12.345 is shown as "12.35%", and 50
    /// as "50%"; any other value fails the cast and keeps its default formatting.
    /// </summary>
    private void dgvTotalSerie_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
    {
      // troisième colonne avec les pourcentage
      if (e.ColumnIndex == 1 && e.Value != null)
      {
        try
        {
          double value = (double)e.Value;
          e.Value = value.ToString("0.##") + "%";
          e.FormattingApplied = true;
        }
        catch { }
      }
    }
    #endregion
  }
}
