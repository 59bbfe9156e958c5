/*
 * Turns DNC and transfer notifications from a server into targeted refreshes of the plugin's
 * views: the iso file grid, the directory tree, and the duplicate, anonymous and error list boxes.
 * The UDP handler parses the sender and message text and marshals a log write and a refresh onto
 * the UI thread with Invoke. DoRefreshInContext is the shared gate that decides whether a node
 * name concerns the object selected in the tree. Each refresh snapshots the current selection,
 * rebuilds its list from currentServer or currentPot, then restores the selection by file name or
 * by a clamped index. The fields selectedObject, currentServer, currentPot, selectedIsoFile and
 * hierarchicalPathToPot are shared between these methods.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Resources;
using System.Windows.Forms;
using DncnetPlugin.Properties;
using syreTix;
using Ionic.Zip;
using brideRia;
using System.Collections;
using System.IO.Compression;
using System.Data;

namespace DncnetPlugin
{
    public partial class MainInterface : UserControl, IMessagesManager, IMessageLogger
    {
        #region Actions on Dnc messages

        /// <summary>
        /// Parses one DNC message and forwards it to the UI thread. objUsrName is either the bare
        /// "S" or "user%X", where the first character of X is the special case. For example, "op%A"
        /// gives user "op" and specialCase 'A'. A msg of "M12-PROG" keeps node "M12" only if the
        /// enterprise of currentServer has a machine named "M12", compared case-insensitively.
        /// Otherwise the node name becomes empty, and an empty node name makes every refresh apply.
        /// </summary>
        private void currentServer_UdpDncMessageReceived(Serveur serveur, string objUsrName, string msg, int icoIndex)
        {
            // Any exception raised while parsing or invoking ends the handler without writing or
            // refreshing anything further.
            try
            {
                if (Globals.PluginParams.Debug)
                {
                    Globals.LogSystem.WriteLog(String.Format("MainInterface.currentServer_UdpDncMessageReceived: serveur={0}, objName={1}, msg={2}, icoIndex={3}", serveur != null ? serveur.Name : "null", objUsrName, msg, icoIndex), true);
                }

                // "S" is taken whole and never split, so it can carry no special case.
                string[] infoSlots = objUsrName.Equals("S") ? new string[] { objUsrName } : objUsrName.Split('%');
                string user = infoSlots[0];
                // With no '-' in msg there is a single element, which is blanked so no node name
                // is derived. With two or more parts, the first part is blanked when the
                // enterprise has no machine of that name. When currentServer is null, the first
                // part is kept unchecked.
                string[] poolNames = msg.Split('-');
                if (poolNames.Length == 1)
                    poolNames[0] = String.Empty;
                else if (poolNames.Length >= 2
                         && !String.IsNullOrWhiteSpace(poolNames[0])
                         && (this.currentServer != null && !this.currentServer.Entrerpise.Machines.Any(m => m.Value.Name.Equals(poolNames[0], StringComparison.OrdinalIgnoreCase))))
                    poolNames[0] = String.Empty;

                // Messages from "S" use "S" itself as the node name. Every other sender uses the
                // first dash-separated part of msg.
                string nodeName = objUsrName.Equals("S") ? objUsrName : poolNames[0];

                // A blank space means "no special case". Text after '%' that is empty makes this
                // indexing throw, and the outer catch absorbs it.
                char specialCase = infoSlots.Length > 1 ? infoSlots[1][0] : ' ';

                // Invoke is synchronous, so the message is written before the refresh below
                // starts. Both calls receive the same arguments through the same delegate type.
                this.Invoke(new WriteDncMessageHandler(this.msgManager.WriteDncMessage), serveur, user, nodeName, msg, icoIndex, specialCase);
                this.Invoke(new WriteDncMessageHandler(this.RefreshInfoDncMessage), serveur, user, nodeName, msg, icoIndex, specialCase);
                // A server start message, or a message containing "EXIT(m)", additionally triggers
                // AskServer on the UI thread after the refresh.
                if (msg.StartsWith("START DncNetServer", StringComparison.CurrentCultureIgnoreCase) || msg.Contains("EXIT(m)"))
                    this.Invoke(new AskServeurHandler(this.AskServer), serveur);
            }
            catch { }
        }

        #region Transfertm_DncMessageReceived
        /// <summary>
        /// Handles transfer notifications; only code "T" with value 46, 150 or 151 has any effect.
        /// Unlike the DNC handler, objName is always split on '%', and its first slot is the node
        /// name. The remaining steps run only when that node passes DoRefreshInContext.
        /// </summary>
        private void RefreshInfoTransfertMessage(Serveur serveur, string objName, string fileName, string code, int value, syreTix.IcamTreeView standardTreeView)
        {
            if (Globals.PluginParams.Debug)
            {
                Globals.LogSystem.WriteLog(String.Format("RefreshInfoTransfertMsg  Server:{0} ObjName:{1} Filename:{2} Code:{3} Value:{4}", serveur.Name, objName, fileName, code, value), true);
            }

            if (code == "T")
            {
                string[] infoSlots = objName.Split('%');
                string nodeName = infoSlots[0];
                if (DoRefreshInContext(nodeName))
                {
                    char specialCase = infoSlots.Length > 1 ? infoSlots[1][0] : ' ';
                    switch (value)
                    {
                        case 46:
                        case 150:
                        case 151:
                            if (currentPot != null)
                            {
                                String isoId;
                                // The iso id is the part after the first dash. "M12-ABC" gives
                                // "ABC", while "ABC" or "-ABC" (dash at position 0) is used whole.
                                int splitPos = fileName.IndexOf("-");
                                if (splitPos > 0)
                                {
                                    isoId = fileName.Substring(splitPos + 1);
                                }
                                else
                                {
                                    isoId = fileName;
                                }
                                // The single file's info is refreshed first, before any list is
                                // rebuilt. A missing pot or an unknown id skips this step but not
                                // the list refreshes below.
                                PotFile isoFile = currentPot.GetIsoFileById(isoId);
                                if (isoFile != null)
                                {
                                    isoFile.RefreshInfo();
                                }
                            }
                            // For code 46 the special case picks the view: a blank refreshes the
                            // iso grid, 'A' the anonymous list and 'E' the error list. Any other
                            // character refreshes only the single file's info.
                            if (value == 46)
                            {
                                switch (specialCase)
                                {
                                    case ' ':
                                        RefreshIso(true);
                                        if (Globals.PluginParams.Debug)
                                            Globals.LogSystem.WriteLog("Fin déchargement code 46 => RefreshIso", true);
                                        break;
                                    case 'A':
                                        RefreshAnonymes();
                                        if (Globals.PluginParams.Debug)
                                            Globals.LogSystem.WriteLog("Fin déchargement code 46 Anonyme => RefreshAnonymes", true);
                                        break;
                                    case 'E':
                                        RefreshErreurs();
                                        if (Globals.PluginParams.Debug)
                                            Globals.LogSystem.WriteLog("Fin déchargement code 46 Erreur => RefreshErreurs", true);
                                        break;
                                }
                            }
                            else if (value == 150 || value == 151)
                            {
                                // Codes 150 and 151 rebuild the duplicates before the iso grid, in
                                // the same order as in RefreshInfoDncMessage.
                                RefreshDoubles();
                                RefreshIso(true);
                                if (Globals.PluginParams.Debug)
                                    Globals.LogSystem.WriteLog(String.Format("Fin déchargement code {0} => RefreshDoubles RefreshIso", value), true);
                            }
                            break;
                    }
                }
            }
        }
        #endregion

        #region MessageDNC

        /// <summary>
        /// Returns true when a message about nodeName should refresh the views for the current
        /// selection, or when that cannot be decided: an empty node name, no selection, no current
        /// pot, a MainEntreprise, or an unknown type. All name comparisons ignore case. For
        /// example, with a DncGroupe "G1" holding machines M1 and M2 selected, "m2" gives true and
        /// "M3" gives false.
        /// </summary>
        private bool DoRefreshInContext(string nodeName)
        {
            bool result = false;

            if (String.IsNullOrWhiteSpace(nodeName))
            {
                if (Globals.PluginParams.Debug)
                    Globals.LogSystem.WriteLog("[DoRefreshInContext] Paramètre nodeName n'est pas renseigné.", true);

                result = true;
            }
            else if (this.selectedObject == null)
            {
                if (Globals.PluginParams.Debug)
                    Globals.LogSystem.WriteLog("[DoRefreshInContext] Variable selectedObject n'est pas renseigné.", true);

                result = true;
            }
            else
            {
                if (Globals.PluginParams.Debug)
                    Globals.LogSystem.WriteLog("[DoRefreshInContext] Paramètre nodeName a la valeur " + nodeName + ".", true);

                // For a selected machine, the node is compared with the name of currentPot, not
                // with the machine object's own name.
                if (this.selectedObject is MainMachine)
                {
                    if (this.currentPot == null)
                    {
                        if (Globals.PluginParams.Debug)
                            Globals.LogSystem.WriteLog("[DoRefreshInContext] selectedObject is MainMachine : variable currentPot n'est pas renseigné.", true);

                        result = true;
                    }
                    else
                    {
                        result = nodeName.Equals(this.currentPot.Name, StringComparison.OrdinalIgnoreCase);
                    }
                }
                else
                    if (this.selectedObject is DncPotCommun)
                    {
                        DncPotCommun potCommun = (this.selectedObject as DncPotCommun);

                        if (potCommun == null)
                        {
                            if (Globals.PluginParams.Debug)
                                Globals.LogSystem.WriteLog("[DoRefreshInContext] selectedObject is DncPotCommun n'est pas renseigné.", true);
                            result = true;
                        }
                        else
                        {
                            // A common pot matches either on its own name or on the name of any of
                            // its machines. A null machine list leaves the result false.
                            result = nodeName.Equals(potCommun.Name, StringComparison.OrdinalIgnoreCase);
                            if (!result)
                            {
                                ListMachines potCommunMachines = potCommun.Machines;
                                if (potCommunMachines != null)
                                    result = potCommunMachines.Values.FirstOrDefault(m => nodeName.Equals(m.Name, StringComparison.OrdinalIgnoreCase)) != null;
                            }
                        }
                    }
                    else
                        if (this.selectedObject is MainAtelier)
                        {
                            MainAtelier entreprise = (this.selectedObject as MainAtelier);

                            if (entreprise == null)
                            {
                                if (Globals.PluginParams.Debug)
                                    Globals.LogSystem.WriteLog("[DoRefreshInContext] selectedObject is MainAtelier n'est pas renseigné.", true);
                                result = true;
                            }
                            else
                            {
                                // For an atelier only its machines' names count, never its own
                                // name. A null machine list leaves the result false.
                                ListMachines entrepriseMachines = entreprise.Machines;
                                if (entrepriseMachines != null)
                                    result = entrepriseMachines.Values.FirstOrDefault(m => nodeName.Equals(m.Name, StringComparison.OrdinalIgnoreCase)) != null;
                            }
                        }
                        else
                            if (this.selectedObject is MainServeur)
                            {
                                MainServeur serveur = (this.selectedObject as MainServeur);

                                if (serveur == null)
                                {
                                    if (Globals.PluginParams.Debug)
                                        Globals.LogSystem.WriteLog("[DoRefreshInContext] selectedObject is MainServeur n'est pas renseigné.", true);
                                    result = true;
                                }
                                else
                                {
                                    // For a server, too, only machine names are checked, so a
                                    // message naming the server itself gives false.
                                    ListMachines serveurMachines = serveur.Machines;
                                    if (serveurMachines != null)
                                        result = serveurMachines.Values.FirstOrDefault(m => nodeName.Equals(m.Name, StringComparison.OrdinalIgnoreCase)) != null;
                                }
                            }
                            else
                                if (this.selectedObject is DncGroupe)
                                {
                                    DncGroupe groupe = (this.selectedObject as DncGroupe);

                                    if (groupe == null)
                                    {
                                        if (Globals.PluginParams.Debug)
                                            Globals.LogSystem.WriteLog("[DoRefreshInContext] selectedObject is DncGroupe n'est pas renseigné.", true);
                                        result = true;
                                    }
                                    else
                                    {
                                        // A group matches on its own name first, then on any of
                                        // its machines.
                                        result = nodeName.Equals(groupe.Name, StringComparison.OrdinalIgnoreCase);
                                        if (!result)
                                        {
                                            ListMachines groupeMachines = groupe.Machines;
                                            if (groupeMachines != null)
                                                result = groupeMachines.Values.FirstOrDefault(m => nodeName.Equals(m.Name, StringComparison.OrdinalIgnoreCase)) != null;
                                        }
                                    }
                                }
                                else if (this.selectedObject is MainEntreprise)
                                {
                                    // An enterprise selection accepts every node.
                                    if (Globals.PluginParams.Debug)
                                        Globals.LogSystem.WriteLog("[DoRefreshInContext] selectedObject is MainEntreprise.", true);
                                    result = true;
                                }
                                else
                                {
                                    if (Globals.PluginParams.Debug)
                                        Globals.LogSystem.WriteLog("[DoRefreshInContext] selectedObject est de type " + this.selectedObject.GetType().Name + ".", true);
                                    result = true;
                                }
            }

            return result;
        }

        /// <summary>
        /// Maps a DNC icon code to the views it affects, once DoRefreshInContext accepts the node.
        /// Codes 2, 3, 4, 12 and 36 rebuild the iso grid and then the duplicates. Code 11 refreshes
        /// anonymous files, 13 refreshes errors and 99 refreshes the grid only. Codes 150 and 151
        /// rebuild duplicates first and then the grid. Any other code does nothing. The signature
        /// matches WriteDncMessageHandler so it can be invoked with the same arguments as the
        /// message writer.
        /// </summary>
        private void RefreshInfoDncMessage(Serveur serveur, string user, string nodeName, string msg, int code, char specialCase)
        {
            if (DoRefreshInContext(nodeName))
            {
                switch (code)
                {
                    case 2:
                    case 3:
                    case 4:
                    case 12:
                    case 36:
                        RefreshIso(true);
                        RefreshDoubles();
                        break;
                    case 11:
                        RefreshAnonymes();
                        break;
                    case 13:
                        RefreshErreurs();
                        break;
                    case 99:
                        RefreshIso(true);
                        break;
                    case 150:
                        RefreshDoubles();
                        RefreshIso(true);
                        break;
                    case 151:
                        RefreshDoubles();
                        RefreshIso(true);
                        break;
                }
            }
        }
        #endregion

        #endregion

        #region Refresh User interface functions

        /// <summary>
        /// Picks the tree root for the current pot: DataDir combined with RootName for an archive
        /// directory, otherwise DncPath. With no pot the path stays empty, and the tree is only
        /// cleared.
        /// </summary>
        private void RefreshTree()
        {
            string dncPath = string.Empty;
            if (this.currentPot != null)
            {
                if (currentPot.IsArchiveDir)
                    dncPath = Path.Combine(this.currentPot.DataDir, this.currentPot.RootName);
                else
                    dncPath = this.currentPot.DncPath;
            }
            RefreshTree(dncPath);
        }

        private void RefreshTree(string dncPath)
        {
            // Layout and painting are held off while nodes are added one by one. The finally block
            // resumes both even if enumerating directories throws.
            trvDirTree.Parent.SuspendLayout();
            trvDirTree.BeginUpdate();
            try
            {
                trvDirTree.Nodes.Clear();
                if (!String.IsNullOrEmpty(dncPath))
                {
                    // The root label is the last backslash-separated segment, so "C:\dnc\POT1"
                    // gives "POT1". The label is also the node key, and Tag keeps the full path.
                    string rootNode = dncPath.Split("\\".ToCharArray()).Last();
                    TreeNode tnd = trvDirTree.Nodes.Add(rootNode);
                    tnd.Name = rootNode;
                    tnd.Tag = dncPath;

                    if (Directory.Exists(dncPath))
                        GetNextTreeLevel(tnd, dncPath);
                    // Walks hierarchicalPathToPot by node key, skipping its first segment, which
                    // stands for the root itself. It stops at the first missing child and selects
                    // the deepest node found. For example, "POT1\SUB\X" with no X child selects
                    // SUB.
                    if (!String.IsNullOrEmpty(this.hierarchicalPathToPot))
                    {
                        String[] hierarchicalPotNames = this.hierarchicalPathToPot.Split(new string[] { "\\" }, StringSplitOptions.None);
                        TreeNode parentNode = tnd;
                        for (int pos = 1; pos < hierarchicalPotNames.Length; pos++)
                        {
                            TreeNode childNode = parentNode.Nodes[hierarchicalPotNames[pos]];
                            if (childNode == null)
                                break;
                            parentNode = childNode;
                        }
                        trvDirTree.SelectedNode = parentNode;
                    }

                    // ExpandAll runs after selection, so the whole tree is shown open whatever was
                    // selected.
                    trvDirTree.ExpandAll();
                }
            }
            finally
            {
                trvDirTree.EndUpdate();
                trvDirTree.Parent.ResumeLayout();
            }
        }

        /// <summary>
        /// Adds every subdirectory of path under actNode recursively, at all depths. Folders named
        /// exactly DOC, IMG or LOG are skipped, case-sensitively, together with everything below
        /// them. The name is taken after the last '\' or '/', and it becomes the node key so
        /// Nodes[key] and IndexOfKey lookups work.
        /// </summary>
        private void GetNextTreeLevel(TreeNode actNode, string path)
        {
            foreach (string dir in Directory.GetDirectories(path))
            {
                string newNode = dir.Split("\\/".ToCharArray()).Last();
                if (!newNode.Equals("DOC") && !newNode.Equals("IMG") && !newNode.Equals("LOG"))
                {
                    TreeNode tnd = actNode.Nodes.Add(newNode);
                    tnd.Name = newNode;
                    tnd.Tag = dir;
                    GetNextTreeLevel(tnd, dir);
                }
            }
        }

        /// <summary>
        /// Builds the list of node Names from the root down to node by inserting each ancestor at
        /// the front. For node C under B under A, the result is [A, B, C]. The do-while reads
        /// node.Name before any check, so node must not be null.
        /// </summary>
        private List<string> GetHierarchyList(TreeNode node)
        {
            List<string> hierarchyList = new List<string>();
            TreeNode n = node;
            do
            {
                hierarchyList.Insert(0, n.Name);
                n = n.Parent;
            }
            while (n != null);

            return hierarchyList;
        }

        /// <summary>
        /// Rebuilds the iso grid from currentPot while trying to keep the user's place. A pending
        /// selectedIsoFile wins and is consumed here; otherwise the current row's cIso is
        /// remembered when exactly one row is selected. The list is then reloaded with the force
        /// flag, and the remembered name, the saved current row and the saved selected rows are
        /// restored in that order.
        /// </summary>
        private void RefreshIso(bool force)
        {
            var dgvSelectedRows = dgvIso.SelectedRows;
            List<int> rowIndexes = new List<int>(dgvSelectedRows.Count);
            foreach (DataGridViewRow r in dgvSelectedRows)
            {
                int rowIndex = r.Index;
                rowIndexes.Add(rowIndex);
            }
            int currentRowIndex = -1;
            if (dgvIso.CurrentRow != null)
            {
                currentRowIndex = dgvIso.CurrentRow.Index;
            }

            string isoFileWhithRelativePath = String.Empty;
            if (String.IsNullOrEmpty(this.selectedIsoFile))
            {
                if (dgvIso.CurrentRow != null && dgvIso.SelectedRows.Count == 1)
                {
                    isoFileWhithRelativePath = (string)dgvIso.CurrentRow.Cells["cIso"].Value;
                }
            }
            else
            {
                isoFileWhithRelativePath = selectedIsoFile;
                this.selectedIsoFile = String.Empty;
            }

            try
            {
                if (currentPot != null)
                {
                    // SelectionChanged is detached so the rebinding and reselection below do not
                    // fire the handler for each step; the finally block reattaches it. The grid is
                    // also unbound before the pot rebuilds its list.
                    dgvIso.SelectionChanged -= dgvIso_SelectionChanged;
                    dgvIso.DataSource = null;
                    currentPot.SetListIsoFiles(force, true);
                    DisplayIsoFiles(currentPot.IsoFilesTable, false);

                    // A backslash in the remembered name means the file sits in a subfolder. The
                    // tree is rebuilt from the parent of DncPath, and the first-level node named
                    // before the backslash is selected. The rest of the name is used for the row
                    // lookup. For example, "SUB\A.iso" selects node "SUB" and looks for row
                    // "A.iso".
                    int subDirSeparatorPos = isoFileWhithRelativePath.IndexOf("\\");
                    if (subDirSeparatorPos >= 0)
                    {
                        string dirPath = Path.GetDirectoryName(currentPot.DncPath);
                        RefreshTree(dirPath);
                        string rootNode = isoFileWhithRelativePath.Substring(0, subDirSeparatorPos);
                        int index = trvDirTree.Nodes[0].Nodes.IndexOfKey(rootNode);
                        if (index >= 0)
                        {
                            trvDirTree.SelectedNode = trvDirTree.Nodes[0].Nodes[index];
                        }
                        // The flag is raised only for the duration of
                        // OpenSplitContainerFilesIsoList and is always lowered in finally, even if
                        // that call throws.
                        ignoreEventDirTree_AfterSelect = true;
                        try
                        {
                            OpenSplitContainerFilesIsoList();
                        }
                        finally
                        {
                            ignoreEventDirTree_AfterSelect = false;
                        }
                        isoFileWhithRelativePath = isoFileWhithRelativePath.Substring(subDirSeparatorPos + 1);
                    }
                }
                else
                {
                    DisplayIsoFiles(null, false);
                }

                FilterIsoFiles();

                if (dgvIso.Rows.Count > 0)
                {
                    // A row whose cIso equals the remembered name takes precedence. It becomes
                    // current, and the saved row indexes and current index are discarded so they
                    // do not override it.
                    if (!String.IsNullOrWhiteSpace(isoFileWhithRelativePath))
                    {
                        foreach (DataGridViewRow r in dgvIso.Rows)
                        {
                            if (isoFileWhithRelativePath.Equals(r.Cells["cIso"].Value))
                            {
                                rowIndexes.Clear();
                                dgvIso.CurrentCell = r.Cells["cIso"];
                                currentRowIndex = -1;
                                break;
                            }
                        }
                    }

                    // The saved current row index is clamped to the new row count. For example,
                    // index 10 with 7 rows left selects row 6.
                    if (currentRowIndex != -1)
                    {
                        if (currentRowIndex >= dgvIso.Rows.Count)
                            currentRowIndex = dgvIso.Rows.Count - 1;
                        DataGridViewRow r = dgvIso.Rows[currentRowIndex];
                        if (r != null)
                            dgvIso.CurrentCell = r.Cells["cIso"];
                    }

                    // Each saved selected index is re-selected after the same clamping. Several
                    // indexes past the end therefore all land on the last row.
                    foreach (int i in rowIndexes)
                    {
                        int j = i;
                        if (j >= dgvIso.Rows.Count)
                            j = dgvIso.Rows.Count - 1;
                        DataGridViewRow r = dgvIso.Rows[j];
                        if (r != null)
                            r.Selected = true;
                    }

                    if (dgvIso.CurrentRow != null)
                    {
                        // The value in column 0 of the final current row is passed on to
                        // IsoSelectRow.
                        IsoSelectRow(dgvIso[0, dgvIso.CurrentRow.Index].Value.ToString());
                    }
                }
                // The file splitter is refreshed even when the grid ends up empty.
                RefreshSplitterFiles();
            }
            catch (Exception)
            {
            }
            finally
            {
                dgvIso.SelectionChanged += dgvIso_SelectionChanged;
            }
        }

        /// <summary>
        /// Rebuilds the duplicate list only when the selected object's server bin directory equals
        /// currentServer.BinDir, using an exact string comparison. A fresh Doubles object built
        /// from the server replaces the doubles field each time. The ShowAllDoubleFiles setting, a
        /// single-server enterprise, or a selected server lists every duplicate. A machine,
        /// atelier, group or common pot restricts the list to the pots under it.
        /// </summary>
        private void RefreshDoubles()
        {
            if (this.currentServer != null && this.currentServer.BinDir.Equals(GetSelectedObjectBinDir(this.selectedObject)))
            {
                DrawingControl drawingControl = new DrawingControl(this.lbDouble);

                // Suspend and Resume bracket the whole rebuild; Resume sits in finally so it runs
                // even when loading the files throws.
                drawingControl.Suspend();
                try
                {
                    object selectedItem = this.lbDouble.SelectedItem;
                    int selectedIndex = this.lbDouble.SelectedIndex;
                    this.lbDouble.Items.Clear();
                    this.lbDouble.DisplayMember = "FileNameWithoutExt";
                    doubles = new Doubles(this.currentServer);

                    DblFile selectedDblFile;

                    // && binds tighter than ||, so this reads as (enterprise with exactly one
                    // server) or server or ShowAllDoubleFiles.
                    if ((this.selectedObject is MainEntreprise) && ((brideRia.MainEntreprise)this.selectedObject).ServeurList.Count == 1 || (this.selectedObject is MainServeur) || Globals.PluginParams.ShowAllDoubleFiles)
                    {
                        this.lbDouble.Items.AddRange(this.doubles.ListDblFiles.Values.ToArray<DblFile>());
                    }
                    else
                        if (this.selectedObject is MainAtelier || selectedObject is DncGroupe || this.selectedObject is DncPotCommun)
                        {
                            // Pots are matched by comparing DncPath strings. A selection of any
                            // other type leaves the list empty.
                            List<DncPot> machineList = GetPotAndMachineTreeList(this.selectedObject);
                            foreach (KeyValuePair<string, DblFile> kvp in this.doubles.ListDblFiles)
                            {
                                if (machineList.Where(pot => pot.DncPath == kvp.Value.DncPot.DncPath).Count() > 0)
                                    this.lbDouble.Items.Add(kvp.Value);
                            }
                        }
                        else
                            if (this.selectedObject is MainMachine)
                            {
                                foreach (KeyValuePair<string, DblFile> kvp in this.doubles.ListDblFiles)
                                {
                                    if (kvp.Value.DncPot.DncPath == this.currentPot.DncPath)
                                        this.lbDouble.Items.Add(kvp.Value);
                                }
                            }

                    // Reselects the previous item by FileName, ignoring case. Failing that, it
                    // falls back to the old index clamped to the new count: index 4 with 3 items
                    // selects index 2. With nothing previously selected, nothing is selected.
                    selectedDblFile = selectedItem as DblFile;
                    if (selectedDblFile != null)
                    {
                        bool selected = false;
                        string fileName = selectedDblFile.FileName;
                        for (int i = 0; i < this.lbDouble.Items.Count; i++)
                        {
                            DblFile item = this.lbDouble.Items[i] as DblFile;
                            if (item != null && fileName.Equals(item.FileName, StringComparison.OrdinalIgnoreCase))
                            {
                                this.lbDouble.SetSelected(i, true);
                                selected = true;
                                break;
                            }
                        }

                        if (!selected
                            && this.lbDouble.Items != null && this.lbDouble.Items.Count > 0)
                            this.lbDouble.SelectedIndex = Math.Min(selectedIndex, this.lbDouble.Items.Count - 1);
                    }
                }
                finally
                {
                    drawingControl.Resume();
                }
            }
        }

        /// <summary>
        /// Same flow as RefreshDoubles for anonymous files, with two differences.
        /// ShowAllDoubleFiles is not consulted here, and pots are matched by DncPot equality
        /// (Contains and ==) instead of by DncPath.
        /// </summary>
        internal void RefreshAnonymes()
        {
            if (this.currentServer != null && this.currentServer.BinDir.Equals(GetSelectedObjectBinDir(this.selectedObject)))
            {
                DrawingControl drawingControl = new DrawingControl(this.lbAnonym);

                drawingControl.Suspend();
                try
                {
                    object selectedItem = this.lbAnonym.SelectedItem;
                    int selectedIndex = this.lbAnonym.SelectedIndex;
                    this.lbAnonym.Items.Clear();
                    this.lbAnonym.DisplayMember = "FileNameWithoutExt";
                    if (this.currentServer != null)
                    {
                        this.anonymes = new Anonymes(this.currentServer);
                        AnoFile selectedAnoFile;

                        if ((this.selectedObject is MainEntreprise) && ((brideRia.MainEntreprise)this.selectedObject).ServeurList.Count == 1 || (this.selectedObject is MainServeur))
                        {
                            this.lbAnonym.Items.AddRange(this.anonymes.ListDblFiles.Values.ToArray<AnoFile>());
                        }
                        else
                            if (this.selectedObject is MainAtelier || this.selectedObject is DncGroupe || this.selectedObject is DncPotCommun)
                            {
                                List<DncPot> machineList = GetPotAndMachineTreeList(this.selectedObject);
                                foreach (KeyValuePair<string, AnoFile> kvp in this.anonymes.ListDblFiles)
                                {
                                    if (machineList.Contains(kvp.Value.DncPot))
                                        this.lbAnonym.Items.Add(kvp.Value);
                                }
                            }
                            else
                                if (this.selectedObject is MainMachine)
                                {
                                    foreach (KeyValuePair<string, AnoFile> kvp in this.anonymes.ListDblFiles)
                                    {
                                        if (kvp.Value.DncPot == this.currentPot)
                                            this.lbAnonym.Items.Add(kvp.Value);
                                    }
                                }

                        // Restores the previous selection by file name, or by the old index
                        // clamped to the new item count.
                        selectedAnoFile = selectedItem as AnoFile;
                        if (selectedAnoFile != null)
                        {
                            bool selected = false;
                            string fileName = selectedAnoFile.FileName;
                            for (int i = 0; i < this.lbAnonym.Items.Count; i++)
                            {
                                AnoFile item = this.lbAnonym.Items[i] as AnoFile;
                                if (item != null && fileName.Equals(item.FileName, StringComparison.OrdinalIgnoreCase))
                                {
                                    this.lbAnonym.SetSelected(i, true);
                                    selected = true;
                                    break;
                                }
                            }

                            if (!selected
                                && this.lbAnonym.Items != null && this.lbAnonym.Items.Count > 0)
                                this.lbAnonym.SelectedIndex = Math.Min(selectedIndex, this.lbAnonym.Items.Count - 1);
                        }
                    }
                }
                finally
                {
                    drawingControl.Resume();
                }
            }
        }

        /// <summary>
        /// Returns the BinDir of the server that owns the selection. It returns an empty string for
        /// a MainEntreprise, any other type, or null, since "is" is false for null.
        /// </summary>
        private string GetSelectedObjectBinDir(MainObject selectedObject)
        {
            if (selectedObject is MainServeur)
                return ((MainServeur)selectedObject).BinDir;
            else if (selectedObject is MainAtelier)
                return ((MainAtelier)selectedObject).Serveur.BinDir;
            else if (selectedObject is DncGroupe)
                return ((DncGroupe)selectedObject).Serveur.BinDir;
            else if (selectedObject is DncPotCommun)
                return ((DncPotCommun)selectedObject).Serveur.BinDir;
            else if (selectedObject is MainMachine)
                return ((MainMachine)selectedObject).Serveur.BinDir;

            return string.Empty;
        }

        /// <summary>
        /// Unlike the duplicate and anonymous lists, this has no bin-directory gate and no
        /// filtering by selection: all error files of currentServer are listed. Without a server
        /// the list is just left empty.
        /// </summary>
        private void RefreshErreurs()
        {
            DrawingControl drawingControl = new DrawingControl(this.lbError);

            drawingControl.Suspend();
            try
            {
                object selectedItem = this.lbError.SelectedItem;
                int selectedIndex = this.lbError.SelectedIndex;
                this.lbError.Items.Clear();
                if (this.currentServer != null)
                {
                    this.erreurs = new Erreurs(this.currentServer);
                    foreach (KeyValuePair<string, ErrFile> kvp in this.erreurs.ListErrFiles)
                    {
                        this.lbError.Items.Add(kvp.Value);
                    }

                    // Restores the previous selection by file name, or by the old index clamped to
                    // the new item count.
                    ErrFile selectedErrFile = selectedItem as ErrFile;
                    if (selectedErrFile != null)
                    {
                        bool selected = false;
                        string fileName = selectedErrFile.FileName;
                        for (int i = 0; i < this.lbError.Items.Count; i++)
                        {
                            ErrFile item = this.lbError.Items[i] as ErrFile;
                            if (item != null && fileName.Equals(item.FileName, StringComparison.OrdinalIgnoreCase))
                            {
                                this.lbError.SetSelected(i, true);
                                selected = true;
                                break;
                            }
                        }

                        if (!selected
                            && this.lbError.Items != null && this.lbError.Items.Count > 0)
                            this.lbError.SelectedIndex = Math.Min(selectedIndex, this.lbError.Items.Count - 1);
                    }
                }
            }
            finally
            {
                drawingControl.Resume();
            }
        }
        #endregion

        #region Functions to calculate the hierarchical liste of PotList

        /// <summary>
        /// Resolves the machines under an atelier, group or common pot to DncPot objects of
        /// currentServer by name, skipping names that do not resolve. For a common pot, currentPot
        /// is added first, ahead of its machines. Any other selection type returns an empty list.
        /// </summary>
        private List<DncPot> GetPotAndMachineTreeList(brideRia.MainObject selectedObject)
        {
            List<DncPot> result = new List<DncPot>();
            if (selectedObject is MainAtelier)
            {
                foreach (brideRia.MainMachine m in ((brideRia.MainAtelier)selectedObject).Machines.Values.ToList())
                {
                    DncPot p = currentServer.GetDncPotByName(m.Name);
                    if (p != null)
                        result.Add(p);
                }
            }
            else
                if (selectedObject is DncGroupe)
                {
                    foreach (var m in ((brideRia.DncGroupe)selectedObject).Machines)
                    {
                        DncPot p = currentServer.GetDncPotByName(m.Value.Name);
                        if (p != null)
                            result.Add(p);
                    }
                }
                else
                    if (selectedObject is DncPotCommun)
                    {
                        result.Add(currentPot);
                        foreach (var m in ((brideRia.DncPotCommun)selectedObject).Machines)
                        {
                            DncPot p = currentServer.GetDncPotByName(m.Value.Name);
                            if (p != null)
                                result.Add(p);
                        }
                    }
            return result;
        }
        #endregion

        /// <summary>
        /// The runtime type of listIsoFiles chooses only the column setup. The bound view always
        /// comes from currentPot.IsoFilesTable or searchPot.IsoFilesTable, never from the passed
        /// object itself. Passing null unbinds the grid. A non-null value that is neither a
        /// DataTable nor the dictionary type leaves the grid as it was. AutoGenerateColumns is
        /// turned off so the grid keeps its predefined columns, such as cIso and cSousPot.
        /// </summary>
        private void DisplayIsoFiles(object listIsoFiles, bool isFormSearchInPot)
        {
            if (listIsoFiles != null)
            {
                if (listIsoFiles is DataTable)
                {
                    // La table en cours de visualisation est la table principale des fichiers d'un pot
                    this.dgvIso.Columns["cSousPot"].Visible = false;
                    this.dgvIso.Columns["cIso"].SortMode = DataGridViewColumnSortMode.Automatic;
                    this.dgvIso.Columns["cSousPot"].SortMode = DataGridViewColumnSortMode.Automatic;
                    this.dgvIso.AutoGenerateColumns = false;
                    this.dgvIso.DataSource = null; // Mono ne lie pas un type (NotSupportedException)
                    this.dgvIso.DataSource = this.currentPot.IsoFilesTable.DefaultView;
                }
                else if (listIsoFiles is IDictionary<String, PotFile>)
                {
                    this.dgvIso.AutoGenerateColumns = false;
                    this.dgvIso.DataSource = null;
                    if (isFormSearchInPot)
                    {
                        // The sub-pot column is shown only while the search form is open, not
                        // closing, and reports an active sub-pool search.
                        bool isSubPoolSearchActif = false;
                        if (this.frmSearchPot != null && !this.frmSearchPot.IsClosing)
                            isSubPoolSearchActif = this.frmSearchPot.IsSubPoolSearchActif;
                        // La table en cours de visualisation est la liste des fichiers iso sous un pot cherchés par la fonction rechercher
                        this.dgvIso.Columns["cSousPot"].Visible = isSubPoolSearchActif;
                        // Sorting becomes programmatic for search results, so header clicks do not
                        // reorder the rows automatically.
                        this.dgvIso.Columns["cIso"].SortMode = DataGridViewColumnSortMode.Programmatic;
                        this.dgvIso.Columns["cSousPot"].SortMode = DataGridViewColumnSortMode.Programmatic;
                        this.dgvIso.DataSource = this.searchPot.IsoFilesTable.DefaultView;
                    }
                    else
                    {
                        // La table en cours de visualisation est la liste des fichiers principaux d'un pot
                        this.dgvIso.Columns["cSousPot"].Visible = false;
                        this.dgvIso.Columns["cIso"].SortMode = DataGridViewColumnSortMode.Automatic;
                        this.dgvIso.Columns["cSousPot"].SortMode = DataGridViewColumnSortMode.Automatic;
                        this.dgvIso.DataSource = this.currentPot.IsoFilesTable.DefaultView;
                    }
                }
            }
            else
                this.dgvIso.DataSource = null;
        }
    }
}
