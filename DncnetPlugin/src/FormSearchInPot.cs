/*
 * Shows a top-most window that searches for a text across the pots it is given, in program files,
 * note files or identity data, and reports matches through the FilesFound event. A click on Search
 * or a double-click in the text box validates the input and calls StartSearch. StartSearch copies
 * the UI choices into a SearchOptions value, records the text in a shared ten-entry history and
 * hands off to SearchAsync. SearchAsync runs Search on the thread pool, where each pot is scanned
 * with Parallel.ForEach into the concurrent foundFiles dictionary while progress text flows back
 * to the status label. The Stop button or a key press on the form cancels a search, inSearchMode
 * blocks pot and title changes while it runs, and closing saves the options to the plugin
 * parameters.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Data;
using System.Drawing;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using DncnetPlugin.Properties;
using syreTix;


namespace DncnetPlugin
{
  public class FormSearchInPot : Form
  {
    /// <summary>
    /// Pots to scan, keyed by pot key; the key plus a dash is the file-name prefix the search
    /// matches against.
    /// </summary>
    private Dictionary<string, DncPot> pots;
    /// <summary>
    /// Set by FormClosing so that Deactivate no longer dims a closing window.
    /// </summary>
    bool isClosing;
    /// <summary>
    /// Replaced on every StartSearch; the Stop button and KeyDown cancel through the latest
    /// instance.
    /// </summary>
    private CancellationTokenSource cancelTokenSource;

    /// <summary>
    /// Target chosen in StartSearch from the radio buttons; IN_IDENTITY is the value used when
    /// neither rbInProg nor rbInNote is checked.
    /// </summary>
    private enum WhereToSearch
            {
              IN_PROGRAM,
              IN_IDENTITY_FILE,
              IN_NOTE,
              IN_IDENTITY
            }
    /// <summary>
    /// One identity candidate: the id and iso come from the pot table, or from a sub-folder file
    /// when subPool is true, in which case subFolderName holds the folder before the backslash.
    /// </summary>
    private struct LightSearchData
    {
        public string id;
        public string iso;
        public bool   subPool;
        public string subFolderName;
    }
    /// <summary>
    /// Snapshot of the UI choices passed by value to Search, which reads no control and takes all
    /// its settings from here.
    /// </summary>
    private struct SearchOptions
    {
      public WhereToSearch whereToSearch;
      public bool          respectCase;
      public bool          wholeWord;
      public long          scanMaxLines;
      public bool          searchInSubPool;
      public CancellationToken cancellationToken;
    }

    public delegate void FilesFoundHandler (IDictionary<string, PotFile> foundFiles);
    public event FilesFoundHandler FilesFound;

    /// <summary>
    /// Written concurrently by the Parallel.ForEach bodies in Search, hence a ConcurrentDictionary
    /// sized for the processor count with room for 1024 entries.
    /// </summary>
    private IDictionary<string, PotFile> foundFiles = new ConcurrentDictionary<string, PotFile>(Environment.ProcessorCount, 1024);

    /// <summary>
    /// Ignored while a search runs; otherwise it replaces the pots and drops the previous results
    /// and status text.
    /// </summary>
    public Dictionary<string, DncPot> Pots
    {
      set
      {
        if (!inSearchMode)
        {
          pots = value;
          foundFiles.Clear();
          lblInformation.Text = string.Empty;
        }
      }
    }

    /// <summary>
    /// Empties the dictionary object that was handed in through Pots, not a copy, so the caller's
    /// dictionary is cleared too. Ignored during a search.
    /// </summary>
    public void ClearPots()
    {
      if (!inSearchMode)
      {
        pots.Clear();
        foundFiles.Clear();
        lblInformation.Text = string.Empty;
      }
    }

    /// <summary>
    /// Builds the caption from the language message keyed by the form name in upper case, followed
    /// by " - " and the title when one is given.
    /// </summary>
    public void UpdateTitle(string title)
    {
      if (inSearchMode)
        return;
      if (string.IsNullOrEmpty(title))
      {
        Text = Globals.Lang.GetMsg(Name.ToUpperInvariant());
        return;
      }
      Text = Globals.Lang.GetMsg(Name.ToUpperInvariant()) + " - " + title;
    }


    /// <summary>
    /// True from just before Task.Run in SearchAsync until its finally block ends.
    /// </summary>
    bool inSearchMode;
    bool closeByButton;
    /// <summary>
    /// Also true once the form is disposed, even if FormClosing never ran.
    /// </summary>
    public bool IsClosing
    {
      get { return isClosing || IsDisposed; }
    }

    public bool IsSubPoolSearchActif
    {
      get { return cbSearchInSubPool.Checked; }
    }

    public bool IsCloseByButton
    {
      get { return closeByButton; }
    }

    private bool isSearchEnable = true;
    /// <summary>
    /// Stores the caller's permission and refreshes the Search button. A call made during a search
    /// is dropped entirely, so the flag keeps its old value.
    /// </summary>
    public void SetEnableSearch(bool enable)
    {
      if (inSearchMode)
        return;
      if (isSearchEnable != enable)
        isSearchEnable = enable;
      EnabledSearch();
    }


    bool isFormActivate;
    public bool IsFormActivate
    {
      get { return isFormActivate; }
    }

    /// <summary>
    /// Static, so the search history is shared by every instance of the form for the life of the
    /// process; the newest text comes first.
    /// </summary>
    static List<string> inpTextList = new List<string>();
    AutoCompleteStringCollection inpTextCollection = new AutoCompleteStringCollection();

    /// <summary>
    /// Pots is assigned through its setter, which also clears results. inSearchMode is still false
    /// at this point, so the assignment is never skipped.
    /// </summary>
    public FormSearchInPot(Dictionary<string, DncPot> searchPots)
    {
      InitializeComponent();
      Translate();
      Pots = searchPots;
      isClosing = false;
      tbTxtToSearch.AutoCompleteCustomSource = inpTextCollection;
    }

    public void Translate()
    {
      Globals.SetFormLanguage(this, new string[] { "btnClose" });
      SetTextForCloseAndSelect();

      toolTip.SetToolTip(rbInProg, Globals.Lang.GetMsg("ToolTipSearchInPot_SearchInProg"));
      toolTip.SetToolTip(rbInIdent, Globals.Lang.GetMsg("ToolTipSearchInPot_SearchInIdent"));
      toolTip.SetToolTip(rbInNote, Globals.Lang.GetMsg("ToolTipSearchInPot_SearchInNoteTools"));
      toolTip.SetToolTip(tbxScanMaxLines, Globals.Lang.GetMsg("ToolTipSearchInPot_LineMax"));
      toolTip.SetToolTip(cbCase, Globals.Lang.GetMsg("ToolTipSearchInPot_MatchCase"));
      toolTip.SetToolTip(cbWholeWord, Globals.Lang.GetMsg("ToolTipSearchInPot_MatchWholeWord"));
      toolTip.SetToolTip(cbSearchInSubPool,  Globals.Lang.GetMsg("ToolTipSearchInPot_SearchInSubPool"));
    }

    /// <summary>
    /// With no results the button only closes; with results its label and tooltip switch to
    /// close-and-select, matching the closeByButton rule in btnCloseAndSelect_Click.
    /// </summary>
    private void SetTextForCloseAndSelect()
    {
      if (foundFiles.Count == 0)
      {
        btnCloseAndSelect.Text = Globals.Lang.GetMsg("btnClose");
        toolTip.SetToolTip(btnCloseAndSelect, "");
      }
      else
      {
        btnCloseAndSelect.Text = Globals.Lang.GetMsg("btnCloseAndSelect");
        toolTip.SetToolTip(btnCloseAndSelect, Globals.Lang.GetMsg("ToolTipSearchInPot_CloseSelect"));
      }
    }

    /// <summary>
    /// Restores the options saved by FormClosing; a negative saved line limit is shown as 0, and
    /// the autocomplete list is refilled from the shared history.
    /// </summary>
    private void FormSearchInPot_Load(object sender, EventArgs e)
    {
      Opacity = 1;
      trackTransp.Value = Globals.PluginParams.ChangeOpacity;

      rbInProg.Checked = Globals.PluginParams.SearchInProg;
      rbInIdent.Checked = Globals.PluginParams.SearchInIdent;
      rbInNote.Checked = Globals.PluginParams.SearchInNote;
      cbCase.Checked = Globals.PluginParams.RespectCase;
      cbWholeWord.Checked = Globals.PluginParams.WholeWord;
      cbSearchInSubPool.Checked = Globals.PluginParams.SearchInArchive;
      EnabledSearch();

      long v = Globals.PluginParams.ScanMaxLines;
      if (v < 0)
          v = 0;
        tbxScanMaxLines.Text = v.ToString();

        inpTextCollection.Clear();
        inpTextCollection.AddRange(inpTextList.ToArray());
    }

    /// <summary>
    /// Search needs both the external permission and a non-empty text.
    /// </summary>
    private void EnabledSearch()
    {
      btnSearch.Enabled = isSearchEnable && !string.IsNullOrEmpty(tbTxtToSearch.Text);
    }

    private void btnSearch_Click(object sender, EventArgs e)
    {
      if (ValidateInput())
        StartSearch();
    }

    /// <summary>
    /// Runs on the UI thread. SearchAsync returns at its first await, so the wait cursor is reset
    /// while the search itself is still running.
    /// </summary>
    void StartSearch()
    {
      cancelTokenSource = new CancellationTokenSource();

      btnSearch.Enabled = false;
      btnStop.Enabled = true;
      Cursor.Current = Cursors.WaitCursor;

      // Every field is assigned before use, as a local struct requires; whereToSearch starts as
      // IN_IDENTITY and is overridden by the program or note radio button.
      SearchOptions searchOptions;
      searchOptions.whereToSearch = WhereToSearch.IN_IDENTITY;
      if (rbInProg.Checked)
        searchOptions.whereToSearch = WhereToSearch.IN_PROGRAM;
      else if (rbInNote.Checked)
        searchOptions.whereToSearch = WhereToSearch.IN_NOTE;
      searchOptions.searchInSubPool = cbSearchInSubPool.Checked;
      searchOptions.respectCase = cbCase.Checked;
      searchOptions.wholeWord = cbWholeWord.Checked;
      long v;
      // A text that is not a valid long becomes 0 instead of failing.
      if (!long.TryParse(tbxScanMaxLines.Text, out v))
        v = 0;
        searchOptions.scanMaxLines = v;
        searchOptions.cancellationToken = cancelTokenSource.Token;

        // Find returns null when the text is absent, so new texts go to the front. With ten
        // entries, index 9 is removed first, keeping the list at ten.
        if (string.IsNullOrEmpty(inpTextList.Find(t => tbTxtToSearch.Text == t)))
        {
            if (inpTextList.Count >= 10)
            {
                inpTextList.RemoveAt(9);
            }
            inpTextList.Insert(0, tbTxtToSearch.Text);
            inpTextCollection.Clear();
            inpTextCollection.AddRange(inpTextList.ToArray());
        }

        SearchAsync(tbTxtToSearch.Text, searchOptions);

        Cursor.Current = Cursors.Default;
    }

     /// <summary>
     /// async void: exceptions cannot reach the caller, so every failure is turned into a status
     /// message here. Progress is created on the UI thread, so reports made by worker threads
     /// update the label there.
     /// </summary>
     async private void SearchAsync(string textToSearch, SearchOptions searchOptions)
     {
         var progress = new Progress<string>(value => { lblInformation.Text = value; });
         string msg = string.Empty;

         try
         {
             inSearchMode = true;
             // Awaiting the Task.Run task rethrows the exception Search threw: an
             // OperationCanceledException from the per-pot check, or the AggregateException that
             // Parallel.ForEach builds from its bodies.
             await Task.Run(() => { Search(textToSearch, searchOptions, progress); });
         }
         catch (OperationCanceledException)
         {
             msg = Globals.Lang.GetMsg("msg_132");
         }
         catch (AggregateException ex)
         {
             // A cancellation inside the parallel loop arrives wrapped in an AggregateException.
             // If every inner exception is a cancellation, the user sees the cancel message; the
             // first other exception ends the scan and the collected messages are logged.
             bool onlyCancelException = true;
             StringBuilder builder = new StringBuilder();
             builder.Append(' ').AppendLine(ex.InnerException == null ? ex.Message : ex.InnerException.Message);
             foreach (var x in ex.InnerExceptions)
             {
                 if (!(x is OperationCanceledException))
                 {
                     onlyCancelException = false;
                     break;
                 }
                 builder.Append(' ').AppendLine(x.InnerException == null ? x.Message : x.InnerException.Message);
             }
             if (onlyCancelException)
                 msg = Globals.Lang.GetMsg("msg_132");
             else
             {
                 Globals.LogSystem.WriteLog("Error in search mode: " + Environment.NewLine + builder.ToString(), true);
                 msg = Globals.Lang.GetMsg("msg_133");
             }
         }
         catch (Exception ex)
         {
             string localEx = " " + (ex.InnerException?.ToString() == null ? ex.Message : ex.InnerException.Message);
             Globals.LogSystem.WriteLog("Error in search mode: " + Environment.NewLine + localEx, true);
             msg = Globals.Lang.GetMsg("msg_133");
         }
         finally
         {
             // Without an error or cancel message, the text follows the count: one message for 0,
             // one for 1, and otherwise one with the count filled in, for example "5".
             if (string.IsNullOrEmpty(msg))
             {
                 if (foundFiles.Count == 0)
                     msg = Globals.Lang.GetMsg("msg_134_0");
                 else if (foundFiles.Count == 1)
                     msg = Globals.Lang.GetMsg("msg_134_1");
                 else
                     msg = Globals.Lang.GetMsg("msg_134_2", foundFiles.Count.ToString());
             }
             ((IProgress<string>)progress).Report(msg);
             // Raised on the UI thread after every search, including cancelled or failed ones,
             // with whatever was found so far.
             OnFilesFound();
             inSearchMode = false;
         }
     }

    /// <summary>
    /// Runs on a pool thread. For each pot in turn, it loads the pot's file tables if needed,
    /// builds the candidate list, then tests the candidates in parallel. Matches are added to
    /// foundFiles, which is cleared once at the start.
    /// </summary>
    void Search(string textToSearch, SearchOptions searchOptions, IProgress<string> progress)
    {
        bool isIdentitySearch = searchOptions.whereToSearch == WhereToSearch.IN_IDENTITY;

        foundFiles.Clear();
        foreach (KeyValuePair<string, DncPot> entry in pots)
        {
            searchOptions.cancellationToken.ThrowIfCancellationRequested();
            var pot = entry.Value;
            var potKey = entry.Key;
            // The pot key plus a dash is used both to filter file ids and, in the identity branch,
            // as the length of the prefix to skip.
            string potKeyLocal = potKey + "-";
            string progressMsg = Globals.Lang.GetMsg("msg_135", pot.Name);
            progress.Report(progressMsg);
            // Tables are loaded lazily: the identity search needs IsoFilesTable rows, the others
            // need ListIsoFilesObj, and SetIsoFilesTables is told which one is needed.
            if ((isIdentitySearch && pot.IsoFilesTable.Rows.Count == 0) || (!isIdentitySearch && pot.ListIsoFilesObj.Count == 0))
                pot.SetIsoFilesTables(isIdentitySearch);

            if (isIdentitySearch)
            {
                DataTable dt = pot.IsoFilesTable;
                List<LightSearchData> data = new List<LightSearchData>(dt.Rows.Count);
                foreach (DataRow row in dt.Rows)
                {
                    LightSearchData ls = new LightSearchData
                    {
                        id = row["cId"].ToString(),
                        iso = row["cIso"].ToString(),
                        subPool = false
                    };
                    data.Add(ls);
                }
                if (searchOptions.searchInSubPool)
                {
                    List<string> subfolders = RetrieveSubFoldersFromPool(pot);
                    foreach (string subfolder in subfolders)
                    {
                        // A sub-folder entry looks like folder\file; entries with no folder part
                        // (idx of 0 or less) are skipped.
                        int idx = subfolder.IndexOf("\\");
                        if (idx > 0)
                        {
                            LightSearchData ls = new LightSearchData
                            {
                                id = subfolder,
                                iso = Path.GetFileNameWithoutExtension(subfolder.Substring(idx + 1)),
                                subFolderName = subfolder.Substring(0, idx),
                                subPool = true
                            };
                            data.Add(ls);
                        }
                    }
                }
                Parallel.ForEach(data, item =>
                {
                    searchOptions.cancellationToken.ThrowIfCancellationRequested();
                    // Only the text after the key prefix is matched. With key "ABC", len is 4, so
                    // an iso of "ABC-HELLO" is searched as "HELLO", and an iso shorter than 4
                    // characters is ignored.
                    int len = (potKey + "-").Length;
                    if (item.iso.Length >= len)
                    {
                        progress.Report(progressMsg + " " + Globals.Lang.GetMsg("msg_136", item.iso));
                        if (SearchTools.FindInIdentLight(item.iso.Substring(len), textToSearch, 
                                                    searchOptions.wholeWord, searchOptions.respectCase))
                        {
                            PotFile potFile;
                            if (item.subPool)
                                potFile = new PotFile(pot, item.subFolderName, Path.Combine(pot.DncPath, item.id));
                            else
                                potFile = pot.GetIsoFileById(item.id);
                            // Matches are keyed by the PotFile's FileName, and only displayable
                            // files are kept.
                            if (potFile.Displayable)
                                foundFiles.Add(potFile.FileName, potFile);
                        }
                    }
                });
            } 
            else
            { // Not in ident
                DataTable dt = pot.IsoFilesTable;
                List<string> filesOfPool = new List<string>(dt.Rows.Count);

                foreach (DataRow row in dt.Rows)
                {
                    var filename = (string)row["cId"];
                    // For the NFS driver every table id is a candidate; for other drivers only ids
                    // that start with the pot key prefix count, ignoring case.
                    if (pot.Driver.Equals("NFS", StringComparison.OrdinalIgnoreCase))
                    {
                        filesOfPool.Add(filename);
                    }
                    else
                    {
                        if (filename.StartsWith(potKeyLocal, StringComparison.OrdinalIgnoreCase))
                            filesOfPool.Add(filename);
                    }
                }

                if (searchOptions.searchInSubPool)
                {
                    List<string> subFiles = RetrieveSubFoldersFromPool(pot);
                    filesOfPool.AddRange(subFiles);
                }

                Parallel.ForEach(filesOfPool, filename =>
                {
                    searchOptions.cancellationToken.ThrowIfCancellationRequested();
                    string subFolderName = string.Empty;
                    // With sub-pool search on, the text before the first backslash names the
                    // sub-folder; top-level ids have none and stay empty, so CreatePotFile builds
                    // a plain PotFile for them.
                    if (searchOptions.searchInSubPool)
                    {
                        int sep = filename.IndexOf(@"\");
                        if (sep >= 0)
                            subFolderName = filename.Substring(0, sep);
                    }
                    if (IsSearchable(pot, filename))
                    {
                        // The progress line shows the NFS id as it stands; for other drivers it
                        // shows the file name without folder or extension.
                        string shortFileName = pot.Driver == "NFS" ? filename : Path.GetFileNameWithoutExtension(filename);
                        progress.Report(progressMsg + " " +  Globals.Lang.GetMsg("msg_136", shortFileName));

                        switch (searchOptions.whereToSearch)
                        {
                            case WhereToSearch.IN_IDENTITY_FILE:
                                string pathIdent = Path.Combine(pot.DncPath, filename);
                                if (SearchTools.FindInIdent(pathIdent, pot.Name, textToSearch, searchOptions.cancellationToken, 
                                                    pot.Lnfrn, pot.Lnmaxa, pot.StartComm, pot.EndComm, searchOptions.wholeWord, searchOptions.respectCase))
                                {
                                    PotFile potFile = CreatePotFile(pot, pathIdent, subFolderName);
                                    foundFiles.Add(filename, potFile);
                                }
                                break;
                            case WhereToSearch.IN_PROGRAM:
                                string pathProgram = Path.Combine(pot.DncPath, filename);
                                if (SearchTools.FindInFile(pathProgram, textToSearch, searchOptions.cancellationToken, 
                                                           searchOptions.scanMaxLines, searchOptions.wholeWord, searchOptions.respectCase))
                                {
                                    PotFile potFile = CreatePotFile(pot, pathProgram, subFolderName);
                                    foundFiles.Add(filename, potFile);
                                }
                                break;
                            case WhereToSearch.IN_NOTE:
                                string pathNote = Path.Combine(pot.DncPath, filename);
                                // The note file path comes from GetNoteFilePath given the id
                                // without its extension, for example sub\ABC-X.dnc becomes
                                // sub\ABC-X. The note scan passes 0 instead of the user's line
                                // limit, and the recorded PotFile points at the program file
                                // rather than the note.
                                if (SearchTools.FindInFile(pot.GetNoteFilePath(Path.Combine(Path.GetDirectoryName(filename), Path.GetFileNameWithoutExtension(filename))), textToSearch, 
                                                           searchOptions.cancellationToken, 0, searchOptions.wholeWord, searchOptions.respectCase))
                                {
                                    PotFile potFile = CreatePotFile(pot, pathNote, subFolderName);
                                    foundFiles.Add(filename, potFile);
                                }
                                break;
                        }
                    }
                });
            }
        }  // for pot
    }

    /// <summary>
    /// Visibility is decided on the bare file name, so any sub-folder part of the id is dropped
    /// first.
    /// </summary>
    private bool IsSearchable(DncPot pot, string filename)
    {
      return pot.IsDisplayable(Path.GetFileName(filename));
    }

    /// <summary>
    /// An empty or null sub-folder name gives a top-level PotFile; otherwise the sub-folder is
    /// passed to the three-argument constructor.
    /// </summary>
    private PotFile CreatePotFile(DncPot dncPot, string filePath, string sousPotName)
    {
        PotFile potFile;

        if (string.IsNullOrEmpty(sousPotName))
        {
            potFile = new PotFile(dncPot, filePath);
        }
        else
        {
            potFile = new PotFile(dncPot, sousPotName, filePath);
        }
        return potFile;
    }

    /// <summary>
    /// Lists the files in the top-level sub-folders of the pot that DncPot.EnabledToSearchInSubPool
    /// accepts, each returned as folder\file, with names matching the pot name followed by a dash.
    /// </summary>
    private List<string> RetrieveSubFoldersFromPool(DncPot pot)
    {
        List<string> subFoldersfiles = new List<string>();
        // Recherche des sous répertoires
        foreach (string dir in Directory.EnumerateDirectories(pot.DncPath, "*", SearchOption.TopDirectoryOnly))
        {
            if (Directory.Exists(dir))
            {
                string subFolderName = Path.GetFileName(dir);
                if (DncPot.EnabledToSearchInSubPool(subFolderName))
                {
                    // The NFS check here is case-sensitive. When an extension is set, each name's
                    // extension is compared again ignoring case, so only files with the server's
                    // DNC extension are kept.
                    string extDnc = pot.Driver.Equals("NFS") ? string.Empty : pot.Serveur.ExtDnc;
                    string filterText =  pot.Name + "-*";
                    if (extDnc == string.Empty)
                    {
                        foreach (FileData item in FastDirectoryEnumerator.EnumerateFiles(dir, filterText))
                        {
                            subFoldersfiles.Add(subFolderName + "\\" + Path.GetFileName(item.Name));
                        }
                    }
                    else
                    {
                        foreach (FileData item in FastDirectoryEnumerator.EnumerateFiles(dir, filterText, new string[] { extDnc }))
                        {
                            if (Path.GetExtension(item.Name).Equals(extDnc, StringComparison.OrdinalIgnoreCase))
                            {
                                subFoldersfiles.Add(subFolderName + "\\" + Path.GetFileName(item.Name));
                            }
                        }
                    }
                }
            }
        }
        return subFoldersfiles;
    }

    /// <summary>
    /// Passes the live foundFiles dictionary itself, so a subscriber holding it will see it cleared
    /// by the next search. It then resets the button label and the Search and Stop states.
    /// </summary>
    private void OnFilesFound()
    {
        FilesFound?.Invoke(foundFiles);
        SetTextForCloseAndSelect();
        btnSearch.Enabled = isSearchEnable && !string.IsNullOrEmpty(tbTxtToSearch.Text); ;
        EnabledSearch();
        btnStop.Enabled = false;
    }

    private void FormSearchInPot_Activated(object sender, EventArgs e)
    {
      Opacity = 1;
        isFormActivate = true;
    }

    /// <summary>
    /// While the form is not closing, losing focus dims it to the saved percentage; for example 40
    /// gives an opacity of 0.4. Activated sets it back to 1.
    /// </summary>
    private void FormSearchInPot_Deactivate(object sender, EventArgs e)
    {
      if (!isClosing)
      {
        Opacity = Globals.PluginParams.ChangeOpacity / 100.0;
      }
    }

    /// <summary>
    /// Saves every option for the next Load, including the position. A line limit that does not
    /// parse as a long is saved as 0.
    /// </summary>
    private void FormSearchInPot_FormClosing(object sender, FormClosingEventArgs e)
    {
      isClosing = true;
      Globals.PluginParams.ChangeOpacity = trackTransp.Value;
      Globals.PluginParams.SearchInProg = rbInProg.Checked;
      Globals.PluginParams.SearchInIdent = rbInIdent.Checked;
      Globals.PluginParams.SearchInNote = rbInNote.Checked;
      Globals.PluginParams.RespectCase = cbCase.Checked;
      Globals.PluginParams.WholeWord = cbWholeWord.Checked;
      Globals.PluginParams.SearchInArchive = cbSearchInSubPool.Checked;
      Globals.PluginParams.FormSearchInPotLocation = Location;

      long v;
      if (!long.TryParse(tbxScanMaxLines.Text, out v))
        v = 0;
      Globals.PluginParams.ScanMaxLines = v;
      isFormActivate = false;
    }

    /// <summary>
    /// The value is saved at once, so Deactivate uses the slider's current setting.
    /// </summary>
    private void trackTransp_ValueChanged(object sender, EventArgs e)
    {
      Globals.PluginParams.ChangeOpacity = trackTransp.Value;
    }

    /// <summary>
    /// closeByButton tells the owner whether closing should lead to a selection, which is true only
    /// when results exist.
    /// </summary>
    private void btnCloseAndSelect_Click(object sender, EventArgs e)
    {
      TopMost = false;
      closeByButton = foundFiles.Count > 0;
      Close();
    }

    private void btnStop_Click(object sender, EventArgs e)
    {
      if (cancelTokenSource != null)
      {
        cancelTokenSource.Cancel();
        btnSearch.Enabled = isSearchEnable && !string.IsNullOrEmpty(tbTxtToSearch.Text); ;
        btnStop.Enabled = false;
      }
    }


    /// <summary>
    /// Any key press reaching the form's KeyDown handler cancels a running search, the same way the
    /// Stop button does.
    /// </summary>
    private void FormSearchInPot_KeyDown(object sender, KeyEventArgs e)
    {
      if (cancelTokenSource != null)
      {
        cancelTokenSource.Cancel();
        btnSearch.Enabled = isSearchEnable && !string.IsNullOrEmpty(tbTxtToSearch.Text); ;
        btnStop.Enabled = false;
      }
    }

    /// <summary>
    /// Unlike the Search button, this path also checks inSearchMode, so a double-click during a
    /// search does not start a second one.
    /// </summary>
    private void tbTxtToSearch_DoubleClick(object sender, EventArgs e)
    {
      if (!inSearchMode && isSearchEnable && ValidateInput())
        StartSearch();
    }

    private void tbTxtToSearch_TextChanged(object sender, EventArgs e)
    {
        btnSearch.Enabled = isSearchEnable && !string.IsNullOrEmpty(tbTxtToSearch.Text);
    }

    /// <summary>
    /// Only the program search uses the line limit, so only then is it checked. An empty box is set
    /// to "0"; a negative number or any text that int.TryParse rejects, such as 3000000000, is
    /// flagged and blocks the search.
    /// </summary>
    private bool ValidateInput()
    {
        bool validInput = true;

        if (rbInProg.Checked)
        {
            string maxLinesText = tbxScanMaxLines.Text.Trim();
            if (maxLinesText.Length == 0)
                tbxScanMaxLines.Text = "0";
            else
            {
                int maxLines;
                if (int.TryParse(maxLinesText, out maxLines))
                {
                    if (maxLines < 0)
                    {
                        errProvider.SetError(tbxScanMaxLines, Globals.Lang.GetMsg("msg_137_NotAcceptNegatifInteger"));
                        validInput = false;
                    }
                    else
                    {
                        errProvider.SetError(tbxScanMaxLines, "");
                    }
                }
                else
                {
                    errProvider.SetError(tbxScanMaxLines, Globals.Lang.GetMsg("msg_138_NotAInteger"));
                    validInput = false;
                }
            }
        }
        return validInput;
    }

    private void btnClose_Click(object sender, EventArgs e)
    {

    }

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    protected override void Dispose(bool disposing)
    {
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    /// <summary>
    /// Builds the controls with French default texts, which Translate then replaces. btnSearch is
    /// the AcceptButton, the close button returns DialogResult.Cancel, and the opacity slider runs
    /// from 0 to 100.
    /// </summary>
    private void InitializeComponent()
    {
      components = new System.ComponentModel.Container();
      ComponentResourceManager resources = new ComponentResourceManager(typeof(FormSearchInPot));
      tbTxtToSearch = new TextBox();
      gbSearchIn = new GroupBox();
      lblScanMaxLines = new Label();
      tbxScanMaxLines = new TextBox();
      rbInNote = new RadioButton();
      rbInIdent = new RadioButton();
      rbInProg = new RadioButton();
      btnSearch = new Button();
      gbTransp = new GroupBox();
      trackTransp = new TrackBar();
      gbOptions = new GroupBox();
      cbSearchInSubPool = new CheckBox();
      cbWholeWord = new CheckBox();
      cbCase = new CheckBox();
      btnCloseAndSelect = new Button();
      btnStop = new Button();
      lblInformation = new Label();
      errProvider = new ErrorProvider(components);
      toolTip = new ToolTip(components);
      gbSearchIn.SuspendLayout();
      gbTransp.SuspendLayout();
      ((ISupportInitialize)trackTransp).BeginInit();
      gbOptions.SuspendLayout();
      ((ISupportInitialize)errProvider).BeginInit();
      SuspendLayout();
      //
      // tbTxtToSearch
      //
      tbTxtToSearch.AutoCompleteMode = AutoCompleteMode.Suggest;
      tbTxtToSearch.AutoCompleteSource = AutoCompleteSource.CustomSource;
      tbTxtToSearch.Location = new Point(8, 16);
      tbTxtToSearch.Name = "tbTxtToSearch";
      tbTxtToSearch.Size = new Size(208, 20);
      tbTxtToSearch.TabIndex = 0;
      tbTxtToSearch.TextChanged += new EventHandler(tbTxtToSearch_TextChanged);
      tbTxtToSearch.DoubleClick += new EventHandler(tbTxtToSearch_DoubleClick);
      //
      // gbSearchIn
      //
      gbSearchIn.Controls.Add(lblScanMaxLines);
      gbSearchIn.Controls.Add(tbxScanMaxLines);
      gbSearchIn.Controls.Add(rbInNote);
      gbSearchIn.Controls.Add(rbInIdent);
      gbSearchIn.Controls.Add(rbInProg);
      gbSearchIn.Location = new Point(8, 48);
      gbSearchIn.Name = "gbSearchIn";
      gbSearchIn.Size = new Size(208, 160);
      gbSearchIn.TabIndex = 1;
      gbSearchIn.TabStop = false;
      gbSearchIn.Text = "Rechercher dans :";
      //
      // lblScanMaxLines
      //
      lblScanMaxLines.Location = new Point(24, 48);
      lblScanMaxLines.Name = "lblScanMaxLines";
      lblScanMaxLines.Size = new Size(72, 32);
      lblScanMaxLines.TabIndex = 4;
      lblScanMaxLines.Text = "Lignes max.\r\nMax. = 0\r\n";
      //
      // tbxScanMaxLines
      //
      tbxScanMaxLines.Location = new Point(104, 48);
      tbxScanMaxLines.MaxLength = 10;
      tbxScanMaxLines.Name = "tbxScanMaxLines";
      tbxScanMaxLines.Size = new Size(64, 20);
      tbxScanMaxLines.TabIndex = 3;
      tbxScanMaxLines.Text = "0";
      //
      // rbInNote
      //
      rbInNote.AutoSize = true;
      rbInNote.Location = new Point(8, 112);
      rbInNote.Name = "rbInNote";
      rbInNote.Size = new Size(75, 17);
      rbInNote.TabIndex = 2;
      rbInNote.TabStop = true;
      rbInNote.Text = "note/outils";
      rbInNote.UseVisualStyleBackColor = true;
      //
      // rbInIdent
      //
      rbInIdent.AutoSize = true;
      rbInIdent.Location = new Point(8, 88);
      rbInIdent.Name = "rbInIdent";
      rbInIdent.Size = new Size(84, 17);
      rbInIdent.TabIndex = 1;
      rbInIdent.TabStop = true;
      rbInIdent.Text = "identification";
      rbInIdent.UseVisualStyleBackColor = true;
      //
      // rbInProg
      //
      rbInProg.AutoSize = true;
      rbInProg.Location = new Point(8, 24);
      rbInProg.Name = "rbInProg";
      rbInProg.Size = new Size(77, 17);
      rbInProg.TabIndex = 0;
      rbInProg.TabStop = true;
      rbInProg.Text = "programme";
      rbInProg.UseVisualStyleBackColor = true;
      //
      // btnSearch
      //
      btnSearch.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
      btnSearch.Location = new Point(8, 256);
      btnSearch.Name = "btnSearch";
      btnSearch.Size = new Size(93, 23);
      btnSearch.TabIndex = 2;
      btnSearch.Text = "Rechercher";
      btnSearch.UseVisualStyleBackColor = true;
      btnSearch.Click += new EventHandler(btnSearch_Click);
      //
      // gbTransp
      //
      gbTransp.Controls.Add(trackTransp);
      gbTransp.Location = new Point(224, 136);
      gbTransp.Name = "gbTransp";
      gbTransp.Size = new Size(224, 72);
      gbTransp.TabIndex = 20;
      gbTransp.TabStop = false;
      gbTransp.Text = "Transparence";
      //
      // trackTransp
      //
      trackTransp.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
      trackTransp.Location = new Point(3, 16);
      trackTransp.Maximum = 100;
      trackTransp.Name = "trackTransp";
      trackTransp.Size = new Size(213, 45);
      trackTransp.TabIndex = 0;
      trackTransp.TickFrequency = 10;
      trackTransp.ValueChanged += new EventHandler(trackTransp_ValueChanged);
      //
      // gbOptions
      //
      gbOptions.Controls.Add(cbSearchInSubPool);
      gbOptions.Controls.Add(cbWholeWord);
      gbOptions.Controls.Add(cbCase);
      gbOptions.Location = new Point(224, 48);
      gbOptions.Name = "gbOptions";
      gbOptions.Size = new Size(224, 88);
      gbOptions.TabIndex = 21;
      gbOptions.TabStop = false;
      gbOptions.Text = "Options";
      //
      // cbSearchInSubPool
      //
      cbSearchInSubPool.AutoSize = true;
      cbSearchInSubPool.Location = new Point(6, 62);
      cbSearchInSubPool.Name = "cbSearchInSubPool";
      cbSearchInSubPool.Size = new Size(148, 17);
      cbSearchInSubPool.TabIndex = 3;
      cbSearchInSubPool.Text = "Recherche dans sous-pot";
      cbSearchInSubPool.UseVisualStyleBackColor = true;
      //
      // cbWholeWord
      //
      cbWholeWord.AutoSize = true;
      cbWholeWord.Location = new Point(6, 39);
      cbWholeWord.Name = "cbWholeWord";
      cbWholeWord.Size = new Size(131, 17);
      cbWholeWord.TabIndex = 1;
      cbWholeWord.Text = "Mot entier uniquement";
      cbWholeWord.UseVisualStyleBackColor = true;
      //
      // cbCase
      //
      cbCase.AutoSize = true;
      cbCase.Location = new Point(6, 16);
      cbCase.Name = "cbCase";
      cbCase.Size = new Size(117, 17);
      cbCase.TabIndex = 0;
      cbCase.Text = "Respecter la casse";
      cbCase.UseVisualStyleBackColor = true;
      //
      // btnCloseAndSelect
      //
      btnCloseAndSelect.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
      btnCloseAndSelect.CausesValidation = false;
      btnCloseAndSelect.DialogResult = DialogResult.Cancel;
      btnCloseAndSelect.Location = new Point(320, 256);
      btnCloseAndSelect.Name = "btnCloseAndSelect";
      btnCloseAndSelect.Size = new Size(130, 23);
      btnCloseAndSelect.TabIndex = 22;
      btnCloseAndSelect.Text = "Fermer / Sélectionner";
      btnCloseAndSelect.UseVisualStyleBackColor = true;
      btnCloseAndSelect.Click += new EventHandler(btnCloseAndSelect_Click);
      //
      // btnStop
      //
      btnStop.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
      btnStop.CausesValidation = false;
      btnStop.Enabled = false;
      btnStop.Location = new Point(192, 256);
      btnStop.Name = "btnStop";
      btnStop.Size = new Size(75, 23);
      btnStop.TabIndex = 23;
      btnStop.Text = "Stop";
      btnStop.UseVisualStyleBackColor = true;
      btnStop.Click += new EventHandler(btnStop_Click);
      //
      // lblInformation
      //
      lblInformation.FlatStyle = FlatStyle.Popup;
      lblInformation.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
      lblInformation.ForeColor = SystemColors.ControlText;
      lblInformation.Location = new Point(8, 216);
      lblInformation.Name = "lblInformation";
      lblInformation.Size = new Size(440, 23);
      lblInformation.TabIndex = 24;
      //
      // errProvider
      //
      errProvider.ContainerControl = this;
      //
      // FormSearchInPot
      //
      AcceptButton = btnSearch;
      AutoScaleDimensions = new SizeF(6F, 13F);
      AutoScaleMode = AutoScaleMode.Font;
      ClientSize = new Size(455, 287);
      Controls.Add(lblInformation);
      Controls.Add(btnStop);
      Controls.Add(btnCloseAndSelect);
      Controls.Add(gbOptions);
      Controls.Add(gbTransp);
      Controls.Add(btnSearch);
      Controls.Add(gbSearchIn);
      Controls.Add(tbTxtToSearch);
      FormBorderStyle = FormBorderStyle.FixedSingle;
      Icon = ((Icon)(resources.GetObject("$this.Icon")));
      MaximizeBox = false;
      MinimizeBox = false;
      Name = "FormSearchInPot";
      Text = "Recherche";
      TopMost = true;
      Activated += new EventHandler(FormSearchInPot_Activated);
      Deactivate += new EventHandler(FormSearchInPot_Deactivate);
      FormClosing += new FormClosingEventHandler(FormSearchInPot_FormClosing);
      Load += new EventHandler(FormSearchInPot_Load);
      KeyDown += new KeyEventHandler(FormSearchInPot_KeyDown);
      gbSearchIn.ResumeLayout(false);
      gbSearchIn.PerformLayout();
      gbTransp.ResumeLayout(false);
      gbTransp.PerformLayout();
      ((ISupportInitialize)trackTransp).EndInit();
      gbOptions.ResumeLayout(false);
      gbOptions.PerformLayout();
      ((ISupportInitialize)errProvider).EndInit();
      ResumeLayout(false);
      PerformLayout();
    }

    /// <summary>
    /// Container for the non-control components, the error provider and the tooltip, disposed in
    /// Dispose.
    /// </summary>
    private System.ComponentModel.IContainer components;
    private TextBox tbTxtToSearch;
    private GroupBox gbSearchIn;
    private RadioButton rbInNote;
    private RadioButton rbInIdent;
    private RadioButton rbInProg;
    private Button btnSearch;
    private GroupBox gbTransp;
    private TrackBar trackTransp;
    private GroupBox gbOptions;
    private CheckBox cbWholeWord;
    private CheckBox cbCase;
    private Button btnCloseAndSelect;
    private Button btnStop;
    private CheckBox cbSearchInSubPool;
    private Label lblInformation;
    private TextBox tbxScanMaxLines;
    private Label lblScanMaxLines;
    private ErrorProvider errProvider;
    private ToolTip toolTip;
  }

}
