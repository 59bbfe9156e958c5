using System;
using System.Collections.Generic;
using System.IO;
using System.Data;
using System.Linq;
using System.Text;
using System.Windows.Forms;

using syreTix;

namespace DncnetPlugin
{
    /// <summary>
    /// Parent class for all an ICAMnet dnc Pot
    /// </summary>
    public class DncPot
    {
        #region Public Constants
        /// <summary>
        /// Sub-directory names under a pot; EnabledToSearchInSubPool also uses them to keep
        /// searches out of these folders.
        /// </summary>
        public const string DOCDIRNAME = "DOC";
        public const string IMGDIRNAME = "IMG";
        /// <summary>
        /// Driver value that switches the pot to NFS naming, where the file id keeps its full name
        /// and double files carry a "&lt;pot name&gt;-" prefix.
        /// </summary>
        public const string NFSDRIVER = "NFS";
        public const string LOGDIRNAME = "LOG";
        #endregion

        #region Properties

        /// <summary>
        /// Driver of the pot
        /// </summary>
        public string Driver
        {
            get { return fDriver; }
        }

        /// <summary>
        /// Pot's server
        /// </summary>
        public Serveur Serveur
        {
            get { return fServeur; }
        }

        /// <summary>
        /// Pot name
        /// </summary>
        public string DncPath
        {
            get { return fDncPath; }
        }

        public string DataDir
        {
            get { return fServeur.DataDir; }
        }

        /// <summary>
        /// Path of the Doc sub-directory
        /// </summary>
        public string DncDocPath
        {
            get { return fDncPath + @"\" + DOCDIRNAME; }
        }

        /// <summary>
        /// Path of the Img sub-directory
        /// </summary>
        public string DncImgPath
        {
            get { return fDncPath + @"\" + IMGDIRNAME; }
        }  

        public string DncLogPath
        {
            get { return fDncPath + @"\" + LOGDIRNAME; }
        }

        /// <summary>
        /// Pot's name
        /// </summary>
        public string Name
        {
            get { return fName; }
        }

        /// <summary>
        /// Pot's parameters from file PrgInfo.txt
        /// </summary>
        public string[] DncParams
        {
            get { return fDncParams; }
        }

        /// <summary>
        /// Table with files infos
        /// </summary>
        public DataTable IsoFilesTable
        {
            get { return fTable; }
        }

        /// <summary>
        /// Setting the dictionary rebuilds IsoFilesTable from scratch, so each PotFile's
        /// InfoObjects must hold at least 19 entries, in the column order of CreateTable.
        /// </summary>
        public IDictionary<string, PotFile> ListIsoFilesObj {
            get { return fListIsoFilesObj; }
            set {
                fListIsoFilesObj = value;
                //Update IsoFilesTable
                fTable.Clear();
                // Rows are added in dictionary order; a duplicate cId among the values throws,
                // because cId is the primary key.
                foreach (var potFile in fListIsoFilesObj.Values)
                {
                    fTable.Rows.Add(new object[] {
                                potFile.InfoObjects[0],
                                potFile.InfoObjects[1],
                                potFile.InfoObjects[2],
                                potFile.InfoObjects[3],
                                potFile.InfoObjects[4],
                                potFile.InfoObjects[5],
                                potFile.InfoObjects[6],
                                potFile.InfoObjects[7],
                                potFile.InfoObjects[8],
                                potFile.InfoObjects[9],
                                potFile.InfoObjects[10],
                                potFile.InfoObjects[11],
                                potFile.InfoObjects[12],
                                potFile.InfoObjects[13],
                                potFile.InfoObjects[14],
                                potFile.InfoObjects[15],
                                potFile.InfoObjects[16],
                                potFile.InfoObjects[17],
                                potFile.InfoObjects[18],
                            });
                }//End_foreach (PotFile potFile in fListIsoFilesObj.Values)
            }
        }

        /// <summary>
        /// characters string begin of machine line
        /// </summary>
        public string StartComm
        {
            get { return fStartComm; }
        }

        /// <summary>
        /// characters string end of machine line
        /// </summary>
        public string EndComm
        {
            get { return fEndComm; }
        }

        /// <summary>
        /// Les séparateurs additionnels d'identification sont séparés par des séparateurs de début
        /// et de fin d'identification
        /// 
        /// &lt;COMMENTAIRE_DEBUT&gt; &lt;IDENT1&gt;  @ &lt;IDENT2&gt; @ &lt;IDENT3&gt; &lt;COMMENTAIRE_FIN&gt;
        /// 
        /// </summary>
        public List<string> AddIdentSeparators
        {
            get { return fAddIdentSeparators; }
        }

        /// <summary>
        /// ligne du début des informations dans la fiche NC (paramètre LNFRN dans PrgInfo.txt)
        /// </summary>
        public int Lnfrn
        {
            get { return fLnfrn; }
        }

        /// <summary>
        /// Dernière ligne de scan de la fiche NC (paramètre LNMAXA dans PrgInfo.txt)
        /// </summary>
        public int Lnmaxa
        {
            get { return fLnmaxa; }
        }

        /// <summary>
        /// True : les droits RW sont tenus compte.
        /// </summary>
        public bool MergeRightRO
        {
            get { return fMergeRightRO; }
        }

        /// <summary>
        /// true if we want to manage the table Decocodes associated
        /// </summary>
        public int TbDecoAssoc
        {
            get { return fTbDecoAssoc; }
        }

        /// <summary>
        /// Level used to edit machine program files in Archive mode.
        /// </summary>
        public int EditLevelInArchive
        {
            get { return fEditLevelInArchive; }
        }

        /// <summary>
        /// Flag sate whether the current DncPot is an archived directory or not.
        /// </summary>
        public bool IsArchiveDir
        {
            get { return fIsArchiveDir; }
        }

        /// <summary>
        /// Return the root name, if the current dncpot is archive then the name doesn't include directory tree, otherwise (online), the rootName = Name.
        /// </summary>
        public string RootName
        {
            get { return fRootName; }
        }

        /// <summary>
        /// State whether a plugin is searching on something.
        /// </summary>
        public bool InSearchMode 
        {
            get { return fInSearchMode; }
            set { fInSearchMode = value; }
        }

        /// <summary>
        /// Return the last id (ntfs) that is associated to the DncPot.
        /// </summary>
        public LastIdToMachine LastIdToMachine {
            get { return fLastIdToMachine; }
        }

        /// <summary>
        /// True when the pot is a machine, otherwise false
        /// </summary>
        public bool IsMachinePot
        {
            get { return fIsMachine; }
        }

        /// <summary>
        /// True when the historic for the file was already loaded.
        /// </summary>
        public bool IsHistoricDataAlreadyLoaded
        {
            get { return fHistoricDataLoaded; }
        }

        /// <summary>
        /// Returns the count of log files in the LOG sub-directory.
        /// This can be used to found untracked relationship in Historic data
        /// </summary>
        public int DncLogCount
        {
            // Enumerates the LOG folder on every read, so the value always reflects the disk and
            // costs a directory scan each call.
            get { return FastDirectoryEnumerator.EnumerateFiles(DncLogPath).Count(); }
        }
        #endregion
        #region Private members
        private string fDriver;
        private Serveur fServeur;
        private string fDncPath;
        private string fName;
        private string[] fDncParams;
        private DataTable fTable;
        private IDictionary<string, PotFile> fListIsoFilesObj;
        private string fStartComm; //machine line begin comment
        private string fEndComm;  //machine line end comment
        private List<string> fAddIdentSeparators = new List<string>(); // machine line additional separators
        private int fLnfrn; //PrgInfo.txt first line to scann in program
        private int fLnmaxa; //PrgInfo.txt line to finish scanning
        private bool fMergeRightRO; //Merge right is enable
        private int fTbDecoAssoc; //display Decocodes associated
        private int fEditLevelInArchive; //level used to edit machine program files in Archive.
        private bool fIsArchiveDir; // the current dncpot is an archived directory.
        private string fRootName = string.Empty; // the root name, for archive case.
        private bool fInSearchMode; // a plugin is searching on data
        private bool fIsMachine;
        private LastIdToMachine fLastIdToMachine;
        private bool fHistoricDataLoaded = false;
        #endregion

        #region Constructors


        /// <summary>
        /// Online pot: the root name is empty and the hierarchy name equals the pot name, so the
        /// pot lives at DataDir\name.
        /// </summary>
        public DncPot(string name, string[] aDncParams, Serveur aServer)
        {
            InitDncPot(name, aDncParams, aServer, string.Empty, name);
        }

        /// <summary>
        /// A non-empty rootName marks the pot as an archive; hierarchyName gives the path below
        /// DataDir.
        /// </summary>
        public DncPot(string name, string[] aDncParams, Serveur aServer, string rootName, string hierarchyName)
        {
            InitDncPot(name, aDncParams, aServer, rootName, hierarchyName);
        }

        // rootName = '' if the Dncpot is in Online Mode and contains the root name if the Dncpot is out Archive (hist)
        private void InitDncPot(string name, string[] aDncParams, Serveur aServer, string rootName, string hierarchyName)
        {
            // rootName = '' if the Dncpot is in Online Mode and contains the root name if the Dncpot is out Archive (hist)
            fRootName = rootName;
            // Archive mode is decided only by rootName being non-empty, not by the path.
            fIsArchiveDir = !string.IsNullOrEmpty(rootName);

            fServeur = aServer;
            fName = name;

            // A null parameter array becomes an empty one, so every later Length check simply
            // falls back to its default.
            if (aDncParams != null)
                fDncParams = aDncParams;
            else
                fDncParams = new string[0];

            // Parameters must be parsed before the path is built and the directories checked,
            // because fIsMachine and fDriver are used afterwards.
            SetParamsDnc();

            fDncPath = fServeur.DataDir + @"\" + hierarchyName;

            // Archive folders are only touched if they already exist, so DOC and IMG are never
            // created inside a missing archive path; online pots always get them.
            if (fIsArchiveDir)
            {
                if (Directory.Exists(fDncPath))
                {
                    CheckDirectories();
                }
            }
            else
            {
                CheckDirectories();
            }

            fTable = CreateTable();

            // Only online machine pots track the last id from disk; the others get an empty
            // tracker.
            if (fIsMachine && !fIsArchiveDir)
                fLastIdToMachine = new LastIdToMachine(fDncPath);
            else
                fLastIdToMachine = new LastIdToMachine();
        }

        /// <summary>
        /// Read the pot's parameters from PrgInfo.txt values
        /// </summary>
        private void SetParamsDnc()
        {
            fDriver = "";
            // Parameter indices are fixed positions in PrgInfo.txt; an array too short for an
            // index leaves that setting at its default.
            if (fDncParams.Length > 7)
                fDriver = fDncParams[7];

            GetStartAndEndCommentStrings(out fStartComm, out fEndComm, out fAddIdentSeparators);

            fLnfrn = 0;
            // TryParse writes 0 on a parse failure, so a non-numeric LNFRN or LNMAXA reads as 0.
            if (fDncParams.Length > 19)
                int.TryParse(fDncParams[19], out fLnfrn);

            fLnmaxa = 0;
            if (fDncParams.Length > 28)
                int.TryParse(fDncParams[28], out fLnmaxa);

            fMergeRightRO = true;
            // Reversed flag: a value of "1" at index 62 turns merge rights off, and any other
            // value or a missing entry keeps them on.
            if (fDncParams.Length > 62)
                fMergeRightRO = !fDncParams[62].Equals("1");

            fTbDecoAssoc = 0;
            fEditLevelInArchive = 3;
            // Index 73 packs two settings into one number: the units and tens give TbDecoAssoc,
            // and the hundreds give the archive edit level, but only for 100..299. For example,
            // 205 gives TbDecoAssoc 5 and edit level 2, while 305 gives 5 and keeps the default
            // level 3.
            if (fDncParams.Length > 73)
            {
                int value = 0;
                int.TryParse(fDncParams[73], out value);
                fTbDecoAssoc = value % 100;
                if (value >= 100 && value <= 299)
                    fEditLevelInArchive = value / 100;
            }

            fIsMachine = false;
            // A pot is a machine unless its second parameter starts with "0."; a null value also
            // counts as not a machine.
            if (fDncParams.Length > 1)
            {
                string machineParam = fDncParams[1];
                if (machineParam != null && !machineParam.StartsWith("0."))
                    fIsMachine = true;
            }
        }

        /// <summary>
        /// Get the begin and end comment strings of the machine line, from the IdentLine file
        /// or else from the pot's parameters
        /// </summary>
        /// <param name="startComm">Begin comment string</param>
        /// <param name="endComm">End comment string</param>
        /// <param name="addIdentSeparators">Additional identification separators</param>
        private void GetStartAndEndCommentStrings(out string startComm, out string endComm, out List<string> addIdentSeparators)
        {
            // Outputs are set before the try block, so any failure leaves empty comment strings
            // and no extra separators.
            startComm = string.Empty;
            endComm = string.Empty;
            addIdentSeparators = new List<string>();
            try
            {
                string identLinePath = fServeur.DataDir + @"\" + fName + @"\IdentLine" + fServeur.ExtDnc;
                // The IdentLine file, when enabled and present, takes priority over the comment
                // strings at parameter indices 20 and 21.
                if (Globals.PluginParams.ReadIdentLineFormat && File.Exists(identLinePath))
                {
                    string[] lines = Utils.WriteSafeFileReadAllLines(identLinePath, Encoding.Default);
                    if (lines.Length != 0)
                    {
                        // The first line has the form start@ident@...@end; fewer than three parts
                        // is ignored and keeps the empty defaults.
                        string[] parts = lines[0].Trim().Split("@".ToCharArray());
                        if (parts.Length >= 3)
                        {
                            startComm = parts[0];
                            endComm = parts[parts.Length - 1];
                            // With more than three parts, every part from index 2 to the one
                            // before last is an extra separator. For example, "(@A@#@$@)" gives
                            // start "(", end ")" and separators "#" and "$".
                            if (parts.Length > 3)
                            {
                                for (int i = 2; i < parts.Length - 1; i++)
                                    addIdentSeparators.Add(parts[i]);
                            }
                        }
                    }
                }
                else if (fDncParams.Length > 21)
                {
                    startComm = fDncParams[20];
                    endComm = fDncParams[21];
                }
            }
            catch (Exception ex)
            {
                string error = ex.Message;
            }
        }

        /// <summary>
        /// Create the DOC and IMG sub-directories if they don't exist
        /// </summary>
        private void CheckDirectories()
        {
            // Creation runs if either folder is missing, and the IMG folder is attempted only
            // after the DOC folder is created successfully.
            if (!Directory.Exists(DncDocPath) || !Directory.Exists(DncImgPath))
            {
                try
                {
                    string error;
                    bool created = Globals.CreateDirectoryFromServer(DncDocPath, out error);
                    if (created)
                        created = Globals.CreateDirectoryFromServer(DncImgPath, out error);
                }
                catch
                {
                }
            }
        }

        #endregion

        #region Public members

        /// <summary>
        /// Get InfoFile
        /// </summary>
        /// <param name="id">file id of the file</param>
        /// <returns>PotFile object instantiated if found</returns>
        public PotFile GetIsoFileById(string id)
        {
            PotFile res = null;
            try
            {
                // Builds the list lazily in light mode, which fills only the table; the dictionary
                // stays empty, so lookups go through the row search below.
                if (fListIsoFilesObj == null)
                    SetListIsoFiles(false, true);

                if (fListIsoFilesObj.ContainsKey(id))
                    return fListIsoFilesObj[id];
                else
                {
                    // THE NFS FILE IN pot LOCATED IN DBL DIR MUST BE MANAGED
                    //Check wether the file exists in IsoFilesTable and creates a new object if not already existing in the map
                    if (fTable.Rows.Count > 0)
                    {
                        // Row match ignores case; the new PotFile is cached under its FileName so
                        // the next lookup hits the dictionary.
                        foreach (DataRow row in fTable.Rows)
                        {
                            if (row[0].ToString().Equals(id, StringComparison.InvariantCultureIgnoreCase))
                            {
                                res = new PotFile(this, fDncPath + @"\" + id);
                                fListIsoFilesObj.Add(res.FileName, res);
                                break;
                            }
                        }
                    }
                    
                    //use the file path with absolute path: fDncPath + '\' + id. This allows to manage the file even it is a double
                    return res;
                }

            }
            catch
            {
                // Any failure, including a duplicate key on Add, is reported as "not found".
                return null;
            }
        }

        /// <summary>
        /// Refresh info iso file object
        /// </summary>
        /// <param name="id">file id</param>
        /// <returns>True if refreshed,otherwise FALSE</returns>
        public bool RefreshInfoIsoFile(string id)
        {
            try
            {
                // Throws, and is caught as false, if the list was never built.
                if (fListIsoFilesObj.Count > 0 && fListIsoFilesObj.ContainsKey(id))
                {
                    fListIsoFilesObj[id].RefreshInfo();
                    return true;
                }
                return false;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Update the list of iso files objects and the datatable
        /// </summary>
        /// <param name="force">true to force the update, otherwise false to update if needed</param>
        /// <param name="lightSearch">true to enumerate the iso files datas, otherwise false to give an instance of PotFile in value of the dictionary</param>
        public void SetListIsoFiles(bool force, bool lightSearch = true)
        {
            //save local variable to avoid to call a property multiple times
            DataDisplayModes dataDisplayMode = Globals.DataDisplayMode;            
            bool fullViewMode = Globals.PluginParams.FullViewMode;

            // Display settings are read once here, so a single refresh uses consistent values even
            // if the globals change.
            SetListIsoFiles(force, dataDisplayMode, fullViewMode, lightSearch, true);    
        }
        /// <summary>
        /// Update the list of iso files objects and the datatable
        /// </summary>
        /// <param name="force">true to force the update, otherwise false to update if needed</param>
        public void SetListIsoFilesForSearch(bool force, bool lightSearch = true)
        {
            // Search mode always uses the InfoFile view without full-view flags, so no double,
            // DOC, IMG, lock or note lookups are made.
            SetListIsoFiles(force, DataDisplayModes.InfoFile, false, lightSearch, true);
        }
        /// <summary>
        /// Update the datatable associated to this
        /// </summary>
        /// <param name="lightSearch">true to enumerate the iso files datas, otherwise false to give an instance of PotFile in value of the dictionary</param>
        public void SetIsoFilesTables(bool lightSearch)
        {
            // Rebuilds the table only: force is set, and the dictionary is emptied but not
            // refilled.
            SetListIsoFiles(true, DataDisplayModes.InfoFile, false, lightSearch, false);
        }
        /// <summary>
        /// Update the list of iso files objects and the datatable
        /// </summary>
        /// <param name="force">true to force the update, otherwise false to update if needed</param>
        /// <param name="dataDisplayMode">Mode used to display pot's file</param>
        /// <param name="fullViewMode">configuration to be display all files</param>
        /// <param name="lightSearch">true to enumerate the iso files datas, otherwise false to give an instance of PotFile in value of the dictionary</param>
        /// <param name="loadListIsoFiles">true to enumerate the iso files data and add this data in the current ListIsoFile object</param>
        private void SetListIsoFiles(bool force, DataDisplayModes dataDisplayMode, bool fullViewMode, bool lightSearch, bool loadListIsoFiles)
        {            
            // Forcing clears the table, so the row count differs from the file count below and a
            // full rebuild is guaranteed.
            if (force)
            {
                fTable.Clear();
                fHistoricDataLoaded = false;
            }

            // A non-short-circuit "|"; force also disposes the cached PotFile objects before
            // replacing the dictionary.
            if (fListIsoFilesObj == null | force)
            {
                Dispose();
                fListIsoFilesObj = new Dictionary<string, PotFile>(StringComparer.InvariantCultureIgnoreCase);
            }
                        
            // The table is rebuilt only when the row count differs from the file count; a rename
            // that keeps the count unchanged is not detected unless force is set.
            var posClassicFiles = FastDirectoryEnumerator.EnumerateFiles(fDncPath);
            bool update = (fTable.Rows.Count != posClassicFiles.Count());
            if (update)
            {
                fTable.Clear();
                fHistoricDataLoaded = false;
                string nfsPrefix = fDriver.Equals(NFSDRIVER) ? Name + "-" : string.Empty;

                //Optimization to loop faster in files list
                bool showHistoricAccessLog = Globals.PluginParams.ShowHistoricAccessLog;

                //Get log files on LOG sub dir if exist -> This will used to Count Uploads/Downloads and last date
                HashSet<string> logHistoricFiles = null;
                if (showHistoricAccessLog && dataDisplayMode == DataDisplayModes.Historic)
                {
                    logHistoricFiles = GetFilesFromPath(DncLogPath, true);
                }

                HashSet<string> doubleFiles = null;
                DirectoryFiles docFiles;
                DirectoryFiles imgFiles;
                List<string> potObjects = new List<string>();
                List<string> notObjects = new List<string>();
                // Outside full view, docFiles, imgFiles and doubleFiles stay null; they are
                // dereferenced only under the same fullViewMode check below.
                if (fullViewMode)
                {
                    doubleFiles = GetFilesFromPath(fServeur.DoubleDir);
                    docFiles = new DirectoryFiles(FastDirectoryEnumerator.EnumerateFiles(DncDocPath));
                    imgFiles = new DirectoryFiles(FastDirectoryEnumerator.EnumerateFiles(DncImgPath));
                }
                else
                {
                    docFiles = null;
                    imgFiles = null;
                }
                bool found;
                bool foundDoc;
                bool foundImg;
                List<HistoricLogProcessor.InputData> historicData = new List<HistoricLogProcessor.InputData>(1024);

                foreach (FileData fileData in posClassicFiles)
                {
                    //Indexing pointing objects
                    if (dataDisplayMode == DataDisplayModes.InfoFile && fullViewMode)
                    {
                        if (string.Equals(Path.GetExtension(fileData.Name), Serveur.ExtEdt, StringComparison.OrdinalIgnoreCase))
                        {
                            potObjects.Add(Path.GetFileNameWithoutExtension(fileData.Name));
                        }
                        else if (string.Equals(Path.GetExtension(fileData.Name), Serveur.ExtNot, StringComparison.OrdinalIgnoreCase))
                        {
                            notObjects.Add(Path.GetFileNameWithoutExtension(fileData.Name));
                        }

                    }

                    string filenameWOExt = fDriver.Equals(NFSDRIVER) ? fileData.Name : Path.GetFileNameWithoutExtension(fileData.Name);
                    string rawFilenameWOExt = filenameWOExt;

                    if (dataDisplayMode == DataDisplayModes.InfoFile && fullViewMode)
                    {
                        found = doubleFiles.Contains(nfsPrefix + filenameWOExt, StringComparer.OrdinalIgnoreCase);
                        foundDoc = docFiles.Contains(rawFilenameWOExt);
                        foundImg = imgFiles.Contains(rawFilenameWOExt);
                    }
                    else
                    {
                        found = false;
                        foundDoc = false;
                        foundImg = false;
                    }
                    

                    // Values must follow CreateTable's column order exactly; the historic columns
                    // start empty and are filled later by ProcessHistoricLogData.
                    DataRow row = fTable.Rows.Add(new object[]{
                        fileData.Name,
                        fDriver.Equals(NFSDRIVER) ? fileData.Name : Path.GetFileNameWithoutExtension(fileData.Name),
                        fileData.Size,
                        fileData.CreationTime,
                        fileData.LastWriteTime,
                        false, //cVerrou
                        found, //cDouble
                        false, //cNote
                        foundImg, //cImg
                        foundDoc, //cDoc 
                        HistoricLogFile.EMPTY_HISTORIC_LOG_FILE.LastImportDate, //cDateDernierImport
                        HistoricLogFile.EMPTY_HISTORIC_LOG_FILE.UserLastImport, //cUserDernierImport
                        HistoricLogFile.EMPTY_HISTORIC_LOG_FILE.UploadCounter, //cNbreChargement
                        HistoricLogFile.EMPTY_HISTORIC_LOG_FILE.LastUploadDate, //cDateDernierChargement
                        HistoricLogFile.EMPTY_HISTORIC_LOG_FILE.DownloadCounter, //cNbreDechargement
                        HistoricLogFile.EMPTY_HISTORIC_LOG_FILE.LastDownloadDate, //cDateDernierDechargement
                        string.Empty, //cSousPot
                        fName, //cPotName
                        fDriver // cPotDriver
                    });

                    // A file gets historic processing only if a matching log name exists in LOG
                    // and the file has the DNC extension.
                    string filenameWOExtWithHisto = filenameWOExt + Serveur.ExtHistoric;
                    //optimized search to see if a file has a log entry to display
                    if (showHistoricAccessLog
                        && dataDisplayMode == DataDisplayModes.Historic
                        && logHistoricFiles!=null
                        && logHistoricFiles.Contains(filenameWOExtWithHisto, StringComparer.OrdinalIgnoreCase)
                        && string.Equals(Path.GetExtension(fileData.Name), Serveur.ExtDnc, StringComparison.OrdinalIgnoreCase))
                    {
                        #region $ Historic data loading to upgrade (CNC-20)
                        var input = new HistoricLogProcessor.InputData();
                        input.filename = fileData.Name;
                        input.dataRow = row;

                        historicData.Add(input);
                        #endregion
                    }

                    if (loadListIsoFiles && !lightSearch)
                    {
                        // Throws on a duplicate name, because the dictionary was just reset and
                        // the keys ignore case.
                        fListIsoFilesObj.Add(fileData.Name, new PotFile(this, fileData.Path));
                    }
                }//End_foreach (var fileData in files)

                // The historic view and the lock/note flagging exclude each other; a historic
                // refresh leaves cVerrou and cNote false.
                if (dataDisplayMode == DataDisplayModes.Historic)
                {
                    ProcessHistoricLogData(historicData);
                }
                else if (fullViewMode)
                {
                    string extDnc = fDriver.Equals(NFSDRIVER) ? string.Empty : Serveur.ExtDnc;

                    //Supposed potObjects >notObjects>
                    foreach (var potObject in potObjects)
                    {
                        try
                        {
                            // Rows.Find goes through the cId primary key; a marker with no
                            // matching program is simply skipped.
                            var potRow = fTable.Rows.Find(potObject + extDnc);
                            if (potRow != null)
                                potRow["cVerrou"] = true;
                        }
                        catch (Exception ex)
                        {
                            string error = ex.Message;
                        }
                    }

                    //Notice files processing
                    foreach (var notObject in notObjects)
                    {
                        try
                        {
                            var noteRow = fTable.Rows.Find(notObject + extDnc);
                            if (noteRow != null)
                                noteRow["cNote"] = true;
                        }
                        catch (Exception ex)
                        {
                            string error = ex.Message;
                        }
                    }
                }                
            }
            else if (Globals.DataDisplayMode == DataDisplayModes.Historic && posClassicFiles.Count() != 0 
                && !fHistoricDataLoaded)
            {
                //Apply historic log content on file already displayed in list only and only if it's not already loaded

                //Only *.DNC files
                List<HistoricLogProcessor.InputData> historicData = new List<HistoricLogProcessor.InputData>(fTable.Rows.Count);
                foreach (DataRow row in fTable.Rows)
                {
                    string filename = (string)row["cId"];
                    if (string.Equals(Path.GetExtension(filename), Serveur.ExtDnc, StringComparison.OrdinalIgnoreCase))
                    {
                        HistoricLogProcessor.InputData input = new HistoricLogProcessor.InputData();
                        input.filename = filename;
                        input.dataRow = row;
                        
                        historicData.Add(input);
                    }                    
                }//End_foreach (DataRow row in historicData)

                if (historicData.Count > 0)
                    ProcessHistoricLogData(historicData);
            }
        }
        #region $ HISTORIC DATA (CNC-20)

        /// <summary>
        /// Process historic data 
        /// </summary>
        /// <param name="historicDataList">List of historic entries</param>
        private void ProcessHistoricLogData(List<HistoricLogProcessor.InputData> historicDataList)
        {
            //Parallel computing
            //Read whole content on memory because the log file size is quite small (< 100ko thru tests)
            // and so to avoid concurrency issue while reading files.

            if (historicDataList.Count > 0)
            {
                // Worker count is clamped to 4..8 whatever the machine has. For example, 2 cores
                // give 4 and 16 cores give 8.
                int procCount = Environment.ProcessorCount;
                if (procCount < 4) procCount = 4;
                if (procCount > 8) procCount = 8;

                HistoricLogProcessor hlp = new HistoricLogProcessor(
                    DncLogPath,
                    Serveur.ExtHistoric,
                    procCount);

                hlp.Run(historicDataList);

                hlp.ApplyResult();

                // Set only when there was work to do, so an empty list lets a later call try
                // again.
                fHistoricDataLoaded = true;
            }
        }

        #endregion
        /// <summary>
        /// Get the list of files in a directory
        /// </summary>
        /// <param name="path">path of the directory</param>
        /// <returns>List of files</returns>
        private List<string> GetDblDocImgFiles(string path)
        {
            List<string> res = new List<string>();

            var posClassicFiles = FastDirectoryEnumerator.EnumerateFiles(path);
            foreach (var fileData in posClassicFiles)
            {
                string fileNameWOExt = Path.GetFileNameWithoutExtension(fileData.Name);

                res.Add(fileNameWOExt);
            }//End_foreach (string fileName in files)
            return res;
        }
        /// <summary>
        /// Get the list of files in the directory
        /// </summary>
        /// <param name="path">path of the directory</param>
        /// <returns>List of the filenames without extension in the directory</returns>
        private HashSet<string> GetFilesFromPath(string path, bool withExtension = false)
        {
            HashSet<string> res = new HashSet<string>();

            var posClassicFiles = FastDirectoryEnumerator.EnumerateFiles(path);
            foreach (var fileData in posClassicFiles)
            {
                string fileNameWOExt;
                if (withExtension)
                {
                    fileNameWOExt = Path.GetFileName(fileData.Name);
                }
                else
                {
                    fileNameWOExt = Path.GetFileNameWithoutExtension(fileData.Name);
                }
                res.Add(fileNameWOExt);
            }//End_foreach (string fileName in files)
            return res;
        }

        /// <summary>
        /// Disposes and removes every cached PotFile but keeps the dictionary instance; the table
        /// is left untouched.
        /// </summary>
        public void Dispose()
        {
            if (fListIsoFilesObj != null)
            {
                foreach (KeyValuePair<string, PotFile> kvp in fListIsoFilesObj)
                    kvp.Value.Dispose();
                fListIsoFilesObj.Clear();
            }
        }

        /// <summary>
        /// Update detail column in the data table associate to this.
        /// </summary>
        /// <param name="cId">Id of the row</param>
        /// <param name="colName">Name of the column</param>
        /// <param name="newValue">New value</param>
        public void UpdateTableRowDetail(string cId, string colName, bool newValue)
        {
            // Single quotes are doubled so the id is a valid literal in the DataTable filter
            // expression.
            DataRow[] rows = fTable.Select(string.Format("cId = '{0}'", (cId ?? string.Empty).Replace("'", "''")));
            if (rows.Length > 0)
                rows[0][colName] = newValue;
        }

        /// <summary>
        /// Update column cDouble from the pot associated to the doubles files
        /// </summary>
        /// <param name="doubleFilenames">Collection of filenames</param>
        public void UpdateTableRowDouble(List<string> doubleFilenames)
        {
            PotFile potFile = null;
            // First pass: rows flagged as doubles that are no longer in the list are cleared, and
            // their cached PotFile is refreshed.
            DataRow[] selectedDataRow = fTable.Select("cDouble = 1");
            foreach (DataRow row in selectedDataRow)
            {
                if (!doubleFilenames.Contains((string)row["cId"], StringComparer.InvariantCultureIgnoreCase))
                {
                    row["cDouble"] = false;
                    if (fListIsoFilesObj.TryGetValue((string)row["cId"], out potFile))
                    {
                        potFile.RefreshInfo();
                    }
                }
            }
            //Optimized : remove already synchronized names (cached PlugIn Data)
            List<string> filteredDataRow = selectedDataRow.Where(row => (bool)row["cDouble"]).Select(row => (string)row["cId"]).ToList();
            foreach (var doubleFilename in doubleFilenames)
            {
                if (!filteredDataRow.Contains(doubleFilename, StringComparer.InvariantCultureIgnoreCase))
                {
                    UpdateTableRowDetail(doubleFilename, "cDouble", true);
                    if (fListIsoFilesObj.TryGetValue(doubleFilename, out potFile))
                    {
                        potFile.RefreshInfo();
                    }
                }
            }

        }

        #endregion

        #region Public static members

        /// <summary>
        /// Say whether or not a searching operation could be executed in SubPool.
        /// </summary>
        /// <param name="subPoolName"></param>
        /// <returns></returns>
        public static bool EnabledToSearchInSubPool(string subPoolName)
        {
            // JOB, DOC, IMG and LOG folders are never searched; the comparison ignores case.
            return !Array.Exists(new string[] { "JOB", DOCDIRNAME, IMGDIRNAME, LOGDIRNAME },
                delegate(string item) {
                    return item.Equals(subPoolName, StringComparison.OrdinalIgnoreCase);
                });
        }
        #endregion
        #region DNCPARAMS Prop

        public string GetOverwriteFileStartName()
        {
            string fileName = string.Empty;
            if (fDncParams.Length > 51)
            {
                fileName = fDncParams[51];
            }
            return fileName;
        }

        /// <summary>
        /// Say whether the filename is displayable in a pot
        /// </summary>
        /// <param name="filename">Filename</param>
        /// <returns>True if displayable, otherwise false</returns>
        public bool IsDisplayable(string filename)
        {
            // The IdentLine and ErrMsg control files, the overwrite file and the "<pot>-SMS" file
            // are hidden; on non-NFS pots only files with the DNC extension are shown.
            bool result = !filename.StartsWith("IDENTLINE", StringComparison.OrdinalIgnoreCase)
                && !filename.StartsWith("ERRMSG", StringComparison.OrdinalIgnoreCase);
            
            if(result && !string.IsNullOrEmpty(GetOverwriteFileStartName()))
            {
                // This prefix check is case-sensitive, unlike the others.
                result = !filename.StartsWith(Name + "-" + GetOverwriteFileStartName());
            }
            string ext = BaseFile.GetExtension(Driver, filename);
            if (result)
            {
                result = !filename.StartsWith(Name + "-SMS" + ext, StringComparison.OrdinalIgnoreCase);
            }
            if (result && !Driver.Equals(NFSDRIVER, StringComparison.OrdinalIgnoreCase))
            {
                result = ext.Equals(this.Serveur.ExtDnc, StringComparison.OrdinalIgnoreCase);
            }
            return result;
        }

        /// <summary>
        /// Return the path of the note file.
        /// </summary>
        /// <param name="filenameWOExt">FileName without extension</param>
        /// <returns>Path of the note file</returns>
        public string GetNoteFilePath(string filenameWOExt)
        {
            return Path.Combine(DncPath, filenameWOExt + this.Serveur.ExtNot);
        }
        #endregion

        #region Private members

        #region CreateTables
        /// <summary>
        /// Creates table with infos about iso files
        /// </summary>
        /// <returns> DataTable</returns>
        private DataTable CreateTable()
        {
            DataTable dt = new DataTable();
            dt.Columns.Add("cId", typeof(string));                      // file ident
            dt.Columns.Add("cIso", typeof(string));                     // file without extension
            dt.Columns.Add("cTaille", typeof(Int64));                   // size in bytes
            dt.Columns.Add("cDateCreat", typeof(DateTime));             // creation date
            dt.Columns.Add("cDateModif", typeof(DateTime));             // Last modif date
            dt.Columns.Add("cVerrou", typeof(bool));                    //flag: File lock
            dt.Columns.Add("cDouble", typeof(bool));                    //flag: File is selected as double
            dt.Columns.Add("cNote", typeof(bool));                      //flag: attached note
            dt.Columns.Add("cImg", typeof(bool));                       //flag: File exist in IMG sub-directory
            dt.Columns.Add("cDoc", typeof(bool));                       //flag: file exist in DOC sub-directory
            dt.Columns.Add("cDateDernierImport", typeof(DateTime));     //Historic file: History date of import
            dt.Columns.Add("cUserDernierImport", typeof(string));       //Historic file: User name of import
            dt.Columns.Add("cNbreChargement", typeof(int));             //Historic file: Count of uploads
            dt.Columns.Add("cDateDernierChargement", typeof(DateTime)); //Historic file: History date of last upload
            dt.Columns.Add("cNbreDechargement", typeof(int));           //Historic file: Count of downloads
            dt.Columns.Add("cDateDernierDechargement", typeof(DateTime));//Historic file: History date of last download
            dt.Columns.Add("cSousPot", typeof(string));                 //onClientData: SubPool name : cName ( JOB;DOC;LOG;IMG;DBL)
            dt.Columns.Add("cPotName", typeof(string));                 //onClientData: Pool Name
            dt.Columns.Add("cPotDriver", typeof(string));               //onClientData: Pool driver
            // cId is the primary key; Rows.Find relies on it and duplicate file names cannot be
            // added.
            dt.PrimaryKey = new DataColumn[] { dt.Columns["cId"] };
            return dt;
        }
        #endregion

        private void UpdateValueLastIdToMachine()
        {
            fLastIdToMachine.Update();
        }

        public override string ToString()
        {
            return fName;
        }
        #endregion
    }

    /// <summary>
    /// Class providing a list of ICAMnet dnc pots.
    /// </summary>
    public class ListDncPots : Dictionary<string, DncPot>
    {
        public void AddPot(DncPot pot)
        {
            // Pots with null parameters are silently dropped; a duplicate name throws from
            // Dictionary.Add.
            if (pot.DncParams != null)
                Add(pot.Name, pot);
        }

        public void Dispose() {
            foreach (KeyValuePair<string,DncPot> kvp in this) {
                kvp.Value.Dispose();
            }
        }
    }


}
