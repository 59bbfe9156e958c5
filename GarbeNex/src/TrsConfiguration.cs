/*
 * Loads the TRS settings of one server from TRSConfiguration.ini in BinDir\MDENET_INI. If the file
 * is missing, it first writes a default one built from the server's state texts and the code/cause
 * array. The constructor turns each T code line into TrsCategory entries: one main entry, plus one
 * sub-entry for each cause/category pair. It then reads the objectives and the boolean flags. The
 * Objective and ObjectiveLow getters prefer a non-zero template value over the file value. An
 * exception part-way through the reading leaves the settings not yet read at 0 or false.
 */
namespace GarbeNex
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Windows.Forms;

    using syreTix;

    using Enumerations;

    /// <summary>
    /// Machine trs configuration
    /// </summary>
    public class TrsConfiguration
    {
        #region CONST
        /// <summary>
        /// File Name
        /// </summary>
        public const string TRS_CONFIGURATION_FILENAME = "TRSConfiguration.ini";

        /// <summary>
        /// Config name for objective
        /// </summary>
        public const string OBJECTIVE = "OBJECTIVE";

        /// <summary>
        /// Config name for low objective
        /// </summary>
        public const string OBJECTIVELOW = "OBJECTIVELOW";

        /// <summary>
        /// Config name for bonus night prod
        /// </summary>
        public const string BONUSNIGHTPROD = "BONUSNIGHTPROD";

        /// <summary>
        /// Config name for night trs
        /// </summary>
        public const string NIGHTTRS = "NIGHTTRS";

        /// <summary>
        /// Config name for weeks trs
        /// </summary>
        public const string SHOWWEEKSTRS = "SHOWWEEKSTRS";

        /// <summary>
        /// Config name for prod without count
        /// </summary>
        public const string PRODWITHOUTCOUNT = "PRODWITHOUTCOUNT";

        /// <summary>
        /// Config name for cycle game time
        /// </summary>
        public const string WITH_TCG = "TEMPSCYCLEGAME";
        #endregion

        #region PROPERTIES
        /// <summary>
        /// Set only when the file exists after the constructor's creation step; GetCodeConfig reads
        /// every T code through it.
        /// </summary>
        private Init trsConfigurationInit;

        private int fObjective;
        private int fObjectiveLow;
        /// <summary>
        /// Assigned from outside. A value of 0 means unset, and GetObjective then falls back to the
        /// file value.
        /// </summary>
        private int fObjectiveFromTemplate;
        /// <summary>
        /// Uses the same rule with 0 as unset, here for GetObjectiveLow.
        /// </summary>
        private int fObjectiveLowFromTemplate;
        private bool fBonusNightProd;
        private bool fNightTrs;
        private bool fShowWeeksTrs;
        private bool fProdWithoutCount;
        private bool fWithTCG;

        private Server server;
        /// <summary>
        /// Each row holds a code in column 0 and a cause in column 1; GetMdeCodeCauseList reads it
        /// only while building the default file.
        /// </summary>
        private int[,] codeCauseArray;

        private List<TrsCategory> fTrsCategories = new List<TrsCategory>();
        public List<TrsCategory> TrsCategories => fTrsCategories;

        /// <summary>
        /// Recomputed on every read, so a template value set later takes effect at once.
        /// </summary>
        public int Objective => GetObjective();
        public int ObjectiveLow => GetObjectiveLow();

        public int ObjectiveFromTemplate
        {
            get { return fObjectiveFromTemplate; }
            set { fObjectiveFromTemplate = value; }
        }

        public int ObjectiveLowFromTemplate
        {
            get { return fObjectiveLowFromTemplate; }
            set { fObjectiveLowFromTemplate = value; }
        }

        public bool BonusNightProd => fBonusNightProd;
        public bool NightTrs => fNightTrs;
        public bool ShowWeeksTrs => fShowWeeksTrs;
        public bool ProdWithoutCount => fProdWithoutCount;

        public bool WithTCG => fWithTCG;
        #endregion

        #region CONTRUCTORS
        public TrsConfiguration(Server aServer, int[,] aCodeCauseArray)
        {            
            server = aServer;
            codeCauseArray = aCodeCauseArray;

            // The path is built from BinDir, so every machine of the same server shares this one
            // file.
            var trsConfigurationFilePath = string.Format("{0}\\MDENET_INI\\{1}", server.SrvParams.BinDir, TRS_CONFIGURATION_FILENAME);

            // On the server the TRS file configuration does not exist yet
            if (!File.Exists(trsConfigurationFilePath))
            {
                // We create a default one
                this.CreateDefaultConfigFile(trsConfigurationFilePath);
            }
            
            // TRS Config exists
            if (File.Exists(trsConfigurationFilePath))
            {
                trsConfigurationInit = new Init(trsConfigurationFilePath, true, true);
                try
                {
                    // Goes from T3 up to T15, capped at EtatsTxt.Length - 1. For example, a length
                    // of 10 gives T3 to T9. T13 is skipped, as it is in the default file.
                    for (var i = 3; i <= Math.Min(15, server.SrvParams.EtatsTxt.Length - 1); i++)
                    {
                        // T13
                        if (i == 13)
                            continue;
                        // The label for T15 comes from EtatsTxt[16] when that entry exists, which
                        // matches the default file, where index 16 is written as T15.
                        GetCodeConfig(string.Format(@"T{0}", i), i, i == 15 && server.SrvParams.EtatsTxt.Length > 16 ? server.SrvParams.EtatsTxt[i + 1] : server.SrvParams.EtatsTxt[i]);
                    }

                    // T100 cycle game, not defined by user
                    GetCodeConfig(@"T100", 100, Globals.Lang.GetMsg("msg_3"));

                    // One variable is reused for every lookup; each block changes its field only
                    // when the key is present.
                    var configValue = string.Empty;

                    // OBJECTIF
                    if (trsConfigurationInit.TryGetParamValue(OBJECTIVE, out configValue))
                    { 
                        // A value that is not numeric makes int.Parse throw, which ends the
                        // reading at this point.
                        fObjective = int.Parse(configValue);
                    }

                    // OBJECTIF BAS
                    if (trsConfigurationInit.TryGetParamValue(OBJECTIVELOW, out configValue))
                    {
                        fObjectiveLow = int.Parse(configValue);
                    }

                    // BONUSNIGHTPROD
                    if (trsConfigurationInit.TryGetParamValue(BONUSNIGHTPROD, out configValue))
                    {
                        // Only "true", in any letter case, gives true; any other text gives false.
                        fBonusNightProd = configValue.ToUpper().Equals("TRUE");
                    }

                    // NIGHTTRS
                    if (trsConfigurationInit.TryGetParamValue(NIGHTTRS, out configValue))
                    {
                        fNightTrs = configValue.ToUpper().Equals("TRUE");
                    }

                    // SHOWWEEKSTRS
                    if (trsConfigurationInit.TryGetParamValue(SHOWWEEKSTRS, out configValue))
                    {
                        fShowWeeksTrs = configValue.ToUpper().Equals("TRUE");
                    }

                    // PRODWITHOUTCOUNT
                    if (trsConfigurationInit.TryGetParamValue(PRODWITHOUTCOUNT, out configValue))
                    {
                        fProdWithoutCount = configValue.ToUpper().Equals("TRUE");
                    }

                    // WITH_TCG
                    if (trsConfigurationInit.TryGetParamValue(WITH_TCG, out configValue))
                    {
                        fWithTCG = configValue.ToUpper().Equals("TRUE");
                    }

                }
                catch (Exception)
                {
                }
            }
        }
        #endregion

        #region METHODS

        /// <summary>
        /// Create default config file
        /// </summary>
        private void CreateDefaultConfigFile(string trsConfigurationFilePath)
        {
            // Get all MDE Code and Cause
            var mdeCodeCauseList = this.GetMdeCodeCauseList();

            // One line per T code, followed by the objective and flag lines, joined with newlines.
            var trsConfigFileContent = string.Join(Environment.NewLine, mdeCodeCauseList.ToArray());

            if (File.Exists(trsConfigurationFilePath))
            {
                try
                {
                    // A failure to delete is ignored; the StreamWriter below overwrites the file
                    // in any case.
                    File.Delete(trsConfigurationFilePath);
                }
                catch { }
            }

            // Written with StreamWriter's default encoding, which is UTF-8.
            var trsConfigurationFile = new StreamWriter(trsConfigurationFilePath);
            trsConfigurationFile.Write(trsConfigFileContent);
            trsConfigurationFile.Close();            
        }

        /// <summary>
        /// Get the code/cause list of Mde.ini - WORKS ONLY FOR ICAM NET
        /// </summary>
        /// <returns></returns>
        private List<string> GetMdeCodeCauseList()
        {
            List<string> mdeCodeCauseList = new List<string>();

            // codeMde is the index into EtatsTxt, advanced once for every entry, whether or not
            // that entry was skipped.
            int codeMde = 0;
            var previousKey = string.Empty;
            foreach (var mdeValue in server.SrvParams.EtatsTxt)
            {
                // Workaround
                int codeWorkaround = codeMde;
                // From index 16 on, the written code is one lower; for example, index 16 is
                // written as T15.
                if (codeMde >= 16)
                    codeWorkaround = codeMde - 1;

                var key = mdeValue;

                // Skips indices 0 to 2, index 13, empty texts and a text equal to the one just
                // before it.
                if (!string.IsNullOrEmpty(key) && codeMde > 2 && codeMde != 13 && key != previousKey)
                {
                    // Finds the rows whose column 0 equals the code, pairs each row index with its
                    // cause and sorts the pairs by cause.
                    var codeCauselist = Enumerable.Range(0, this.codeCauseArray.GetLength(0))
                                                        .Where(index => this.codeCauseArray[index, 0] == codeWorkaround)
                                                        .Select(index => new KeyValuePair<int, int>(index, this.codeCauseArray[index, 1]))
                                                        .OrderBy(x => x.Value).ToArray();

                    // A code with no causes gets DOAI as its main category; otherwise the main
                    // category is None and each cause gets DOAI. For example, causes 2, -1 and 1
                    // give "T5=None,1,DOAI,2,DOAI,-1,DOAI", because -1 is skipped in the loop and
                    // then appended last.
                    var trsConfigLine = string.Format("T{0}={1}", codeWorkaround, codeCauselist.Length == 0 ? TrsCategoryType.DOAI : TrsCategoryType.None);
                    foreach (var codeCause in codeCauselist)
                    {
                        if (codeCause.Value != -1)
                        {
                            trsConfigLine += string.Format(",{0},{1}", codeCause.Value, TrsCategoryType.DOAI);
                        }
                    }

                    if (codeCauselist.Length != 0)
                    {
                        trsConfigLine += string.Format(",{0},{1}", -1, TrsCategoryType.DOAI);
                    }

                    mdeCodeCauseList.Add(trsConfigLine);
                }
                codeMde++;
                previousKey = key;
            }
            
            // Default values written after all the T code lines: an objective of 65, a low
            // objective of 0, three flags set to True and TEMPSCYCLEGAME set to False.
            mdeCodeCauseList.Add(string.Format("{0}={1}", OBJECTIVE, 65));
            mdeCodeCauseList.Add(string.Format("{0}={1}", OBJECTIVELOW, 0));
            mdeCodeCauseList.Add(string.Format("{0}=True", BONUSNIGHTPROD));
            mdeCodeCauseList.Add(string.Format("{0}=True", NIGHTTRS));
            mdeCodeCauseList.Add(string.Format("{0}=True", SHOWWEEKSTRS));
            mdeCodeCauseList.Add(string.Format("{0}=True", PRODWITHOUTCOUNT));
            mdeCodeCauseList.Add(string.Format("{0}=False", WITH_TCG));

            return mdeCodeCauseList;
        }

        /// <summary>
        /// Return the good objective from template or for the TRS
        /// </summary>
        /// <returns></returns>
        private int GetObjective()
        {
            // Recherche objective from template
            if (fObjectiveFromTemplate != 0)
                return fObjectiveFromTemplate;

            // Return value
            return this.fObjective;
        }

        /// <summary>
        /// Return the good low objective from template or for the TRS
        /// </summary>
        /// <returns></returns>
        private int GetObjectiveLow()
        {
            // Recherche objective from template
            if (fObjectiveLowFromTemplate != 0)
                return fObjectiveLowFromTemplate;

            // Return value
            return this.fObjectiveLow;
        }

        /// <summary>
        /// Set T code config
        /// </summary>
        /// <param name="tCode">T Code</param>
        /// <param name="code">Code</param>
        /// <param name="text">Text</param>
        private void GetCodeConfig(string tCode, int code, string text)
        {
            // Category
            string[] category;
            TrsCategoryType categoryType = TrsCategoryType.None;

            // Item 0 of the value is the main category; cause/category pairs follow it, as in the
            // default file format.
            if (trsConfigurationInit.TryGetParamValue(tCode, out category) && category.Length > 0)
            {
                // Type
                if (!Enum.TryParse(category[0], out categoryType))
                {
                    // A name that is not in the enum maps to TM when it is TQ, TP or DO, and to
                    // None otherwise.
                    categoryType = category[0].Equals("TQ") || category[0].Equals("TP") || category[0].Equals("DO") ? TrsCategoryType.TM : TrsCategoryType.None;
                }

                // Add to main list
                fTrsCategories.Add(new TrsCategory(false, code, 0, text, server.SrvParams.ListColorCodes[code == 100 ? 12 : code], categoryType));

                // Sous état
                var categoryLengthIsEven = category.Length % 2 == 0;
                // The main entry is always added. Code 100 takes colour slot 12, and every other
                // code uses its own index.
                if (category.Length > 1)
                {
                    // The pairs start at item 1. With an even length, the last item is left out of
                    // the pairs. For example, lengths 7 and 8 both read the pairs (1,2), (3,4) and
                    // (5,6), and item 7 is left over.
                    var n = categoryLengthIsEven ? category.Length - 1 : category.Length;
                    for (int i = 1; i < n; i += 2)
                    {
                        //  Type
                        if (!Enum.TryParse(category[i + 1], out categoryType))
                        {
                            categoryType = category[i + 1].Equals("TQ") || category[i + 1].Equals("TP") || category[i + 1].Equals("DO") ? TrsCategoryType.TM : TrsCategoryType.None;
                        }

                        // Add sous catagory
                        int cause;
                        // A sub-entry is added only when the cause is numeric and its category is
                        // not None.
                        if (int.TryParse(category[i], out cause) && !categoryType.Equals(TrsCategoryType.None))
                        {
                            var key = MenuCode.GetLibelle(server, code, cause);
                            
                            // Check if its the last item where the category is not defined
                            if (cause == -1)
                            {
                                // With an even length, the -1 pair at i = Length - 3 takes the
                                // leftover last item as its label; otherwise the label is the
                                // TRSReste message.
                                if (i == category.Length - 3)
                                {
                                    key = category[i + 2];
                                }
                                else
                                {
                                    key = Globals.Lang.GetMsg("TRSReste");
                                }
                            }

                            // The colour is looked up from the code and the cause, with true as
                            // the first argument.
                            var sousEtatColor = server.SrvParams.GetColorMde(true, code, cause);

                            fTrsCategories.Add(new TrsCategory(true, code, cause, key, sousEtatColor, categoryType));
                        }
                    }
                }
            }
        }
        #endregion
    }
}
