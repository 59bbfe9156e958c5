/*
 * Loads the server-side display settings from bdenet.ini and rebutcauses.txt under the server's
 * bin directory and exposes them. It also offers helpers that turn status codes, causes and team
 * numbers into texts and colours, and that cut time into production days. The constructor copies
 * paths from the MainServeur. GetBdenetParams then fills the colour tables, state texts, icons,
 * graph cause details, article part labels and the tokenised machine status lines. InitRebutCauses
 * then reads reject texts, and InitArticlePartsToDisplayInDetail builds the detail list from what
 * GetBdenetParams read, so that order must hold. Load failures in GetBdenetParams are not thrown:
 * they are appended to the error message with ErrCode.Fatal, which GetErrorMsg returns and clears.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using syreTix;
using brideRia;

namespace GarbeNex
{
    /// <summary>
    /// Outside the initialisation methods, only GetErrorMsg changes any field; everything else is
    /// read through the properties and lookup helpers.
    /// </summary>
    internal class ServerParams
    {
        /// <summary>
        /// Reader for bdenet.ini, created at the start of GetBdenetParams and kept in the field
        /// after loading.
        /// </summary>
        private Init bdenetInit;
        private MainServeur serveur;
        /// <summary>
        /// Messages are appended rather than replaced, so several failures during loading
        /// accumulate until GetErrorMsg clears them together with the code.
        /// </summary>
        private string fErrorMsg;
        private ErrCode fErrorCode;
        private string fIpAdress;
        private int fPort;
        private string fBinDir;
        private string fDataDir;
        private string fAteliersDir;
        private string fAppDir;
        /// <summary>
        /// Win32 colour values as text, one per state; when more than 13 are read, an empty entry
        /// is inserted at index 13 and later entries move up by one.
        /// </summary>
        private string[] fCouleurs;
        /// <summary>
        /// State texts by state number; when more than 13 are read, index 13 becomes "Start " plus
        /// the text of state 1 and later entries move up by one.
        /// </summary>
        private string[] fEtatsTxt;
        private string[] fIcoButtonTem;
        private Image[] fIcoImgButtonTem;
        /// <summary>
        /// Holds 12 null slots when CODETOFF is missing.
        /// </summary>
        private string[] fCodeTOff;
        /// <summary>
        /// Keyed by position in fCouleurs, so the key is the state number used after taking a code
        /// modulo 50.
        /// </summary>
        private Dictionary<int, System.Drawing.Color> fListColorCodes;
        /// <summary>
        /// Keyed from 0 by position in CALCOLOREQUIPE, so team n is stored under key n - 1, as
        /// GetColorEquipe expects.
        /// </summary>
        private Dictionary<int, System.Drawing.Color> fListColorEquipes;
        /// <summary>
        /// Maps a graph cause to the detail numbers configured for it, in the order they appear in
        /// GRAPHCAUSEDETAIL.
        /// </summary>
        private Dictionary<int, List<int>> fListGraphCauseDetails;
        /// <summary>
        /// Keyed by cause * 1000 + detail, e.g. cause 3 with detail 12 is stored under 3012; the
        /// text and image tables below use the same keys.
        /// </summary>
        private Dictionary<int, Color> fListGraphCauseDetailsColor;
        private Dictionary<int, string> fListGraphCauseDetailsText;
        private Dictionary<int, string> fListRebutCausesText;
        private ImageList fStatesImgList;
        private Dictionary<int, Image> fListGraphCauseDetailImages;
        /// <summary>
        /// Offset from midnight at which a production day starts; it is TimeSpan.Zero when
        /// CALShowLineBeginTime is missing or unparsable.
        /// </summary>
        private TimeSpan fBeginTime;
        private int fCalEquipeBeginRoundMinutes;
        private bool fDbTablesYear;
        private List<string> fArticlePartLabels;
        /// <summary>
        /// Parallel with fTokenListLines: entry i here is the label for the token list at entry i
        /// there, one pair per MACHINESTATUSLINE setting read.
        /// </summary>
        private List<string> fLabelLines;
        private List<List<Token>> fTokenListLines;
        /// <summary>
        /// Raw part names from ARTICLEPARTSTODISPLAYINDETAIL, later matched by exact text against
        /// fArticlePartLabels.
        /// </summary>
        private List<string> fArticlePartsToDisplayInDetail;
        private List<ArticlePartsTDID> fArticlePartsToDisplayInDetailList;
        private bool fStatusLogToXX06;
        /// <summary>
        /// Default of 7 days, kept when the setting is missing or not a number.
        /// </summary>
        private int fCALShowNumberDays = 7;
        /// <summary>
        /// A single backslash by default; an empty separator makes
        /// InitArticlePartsToDisplayInDetail add nothing.
        /// </summary>
        private string fArticleLineSeparator = "\\";
        private string fLogExportDbPrefix = string.Empty;

        /// <summary>
        /// ErrorCode
        /// </summary>
        internal ErrCode ErrorCode => fErrorCode;

        /// <summary>
        /// ErrorMsg
        /// </summary>
        internal string ErrorMsg => fErrorMsg;

        /// <summary>
        /// IpAdress
        /// </summary>
        internal string IpAdress => fIpAdress;

        /// <summary>
        /// Port
        /// </summary>
        internal int Port => fPort;

        /// <summary>
        /// BinDir
        /// </summary>
        internal string BinDir => fBinDir;

        /// <summary>
        /// DataDir
        /// </summary>
        internal string DataDir => fDataDir;

        /// <summary>
        /// AteliersDir
        /// </summary>
        internal string AteliersDir => fAteliersDir;

        /// <summary>
        /// AppDir
        /// </summary>
        internal string AppDir => fAppDir;

        /// <summary>
        /// Couleurs
        /// </summary>
        internal string[] Couleurs => fCouleurs;

        /// <summary>
        /// EtatsTxt
        /// </summary>
        internal string[] EtatsTxt => fEtatsTxt;

        /// <summary>
        /// Icones boutons semiEdit
        /// </summary>
        internal string[] IcoButtonTem => fIcoButtonTem;

        /// <summary>
        /// Images des icones boutons semiEdit
        /// </summary>
        internal Image[] IcoImgButtonTem => fIcoImgButtonTem;

        /// <summary>
        /// Codes turbine off
        /// </summary>
        internal string[] CodeTOff => fCodeTOff;

        /// <summary>
        /// Liste de mde + couleurs
        /// </summary>
        internal Dictionary<int, System.Drawing.Color> ListColorCodes => fListColorCodes;

        /// <summary>
        /// Liste d'Equipes + couleurs
        /// </summary>
        internal Dictionary<int, System.Drawing.Color> ListColorEquipes => fListColorEquipes;

        /// <summary>
        /// Liste des détails des mdes
        /// </summary>
        internal Dictionary<int, List<int>> ListGraphCauseDetails => fListGraphCauseDetails;

        /// <summary>
        /// Liste des couleurs des détails des mdes
        /// </summary>
        internal Dictionary<int, Color> ListGraphCauseDetailsColor => fListGraphCauseDetailsColor;

        /// <summary>
        /// Liste des textes des détails des mdes
        /// </summary>
        internal Dictionary<int, string> ListGraphCauseDetailsText => fListGraphCauseDetailsText;

        /// <summary>
        /// Liste de rebuts + textes
        /// </summary>
        internal Dictionary<int, string> ListRebutCausesText => fListRebutCausesText;

        /// <summary>
        ///StatesImgList
        /// </summary>
        internal ImageList StatesImgList => fStatesImgList;

        /// <summary>
        ///ListGraphCauseDetailImages
        /// </summary>
        internal Dictionary<int, Image> ListGraphCauseDetailImages => fListGraphCauseDetailImages;

        /// <summary>
        /// Décalage de jour pour bdenet
        /// </summary>
        internal TimeSpan BeginTime
        {
            get
            {
                return fBeginTime;
            }
        }

        /// <summary>
        /// Nombre de jour à charger par défaut
        /// </summary>
        internal int CALShowNumberDays
        {
            get
            {
                return fCALShowNumberDays;
            }
        }

        /// <summary>
        /// Temps équipe en minutes
        /// </summary>
        internal int CalEquipeBeginRoundMinutes
        {
            get
            {
                return fCalEquipeBeginRoundMinutes;
            }
        }

        /// <summary>
        /// Les tables EV* et TT* séparées par année
        /// </summary>
        internal bool DbTablesYear => fDbTablesYear;

        /// <summary>
        /// Le carcatère séparateur des articles
        /// </summary>
        internal string ArticleLineSeparator => fArticleLineSeparator;

        /// <summary>
        /// Liste des libellés des parties de ID_DNC_Ref
        /// </summary>
        internal List<string> ArticlePartLabels => fArticlePartLabels;

        /// <summary>
        /// Liste des libellés pour les postes
        /// </summary>
        internal List<string> LabelLines => fLabelLines;

        /// <summary>
        /// Liste de token pour les lignes de chaque poste
        /// </summary>
        internal List<List<Token>> TokenListLines => fTokenListLines;
        
        /// <summary>
        /// Les parties de l'article à afficher dans le détail
        /// </summary>
        internal List<ArticlePartsTDID> ArticlePartsToDisplayInDetailList => fArticlePartsToDisplayInDetailList;

        /// <summary>
        /// Le préfixe pour l'exportation des logs
        /// </summary>
        internal string LogExportDbPrefix => fLogExportDbPrefix;

        /// <summary>
        /// Pour faire apparaître les status dans la table XXMCamDT#0x06
        /// </summary>
        internal bool StatusLogToXX06 => fStatusLogToXX06;

        private string labelTokenPattern = @"(?<whitespace>\s+)|" +
                                           @"(?<text>[a-zâãäåæçèéêëìíîïðñòóôõøùúûüýþÿı:._$-/]" +
                                           @"[ a-zâãäåæçèéêëìíîïðñòóôõøùúûüýþÿı:.0-9_$-/]*)|" +
                                           @"(?<articlepart>@ArticlePart\[[0-9]+\])|" +
                                           @"(?<newline>@NewLine)|" +
                                           @"(?<invalid>[^\s]+)";

        /// <summary>
        /// Uses the same text rules as the label pattern plus the data placeholders. It is applied
        /// without IgnoreCase, so the placeholders only match in the exact case shown, and a run
        /// starting with an uppercase letter matches the invalid group.
        /// </summary>
        private string dataTokenPattern =
            @"(?<whitespace>\s+)|" +
            @"(?<text>[a-zâãäåæçèéêëìíîïðñòóôõøùúûüýþÿı:._$-/]" +
            @"[ a-zâãäåæçèéêëìíîïðñòóôõøùúûüýþÿı:.0-9_$-/]*)|" +
            @"(?<statuslog>@StatusLog\[[0-9]+\])|" + // StatusLogX
            @"(?<data4715>@Data4715\[[0-9]+\])|" + // Data4715X
            @"(?<articlepart>@ArticlePart\[[0-9]+\])|" + // ArticlePartX
            @"(?<machinename>@MachineName)|" + // MachineName
            @"(?<dncdescription>@DncDescription)|" + // DncDescription
            @"(?<statuscode>@StatusCode)|" + // StatusCode
            @"(?<statustext>@StatusText)|" + // StatusText
            @"(?<causecode>@CauseCode)|" + // CauseCode
            @"(?<causetext>@CauseText)|" + // CauseText
            @"(?<newline>@NewLine)|" +
            @"(?<invalid>[^\s]+)";
        /// <summary>
        /// Initiation du lien vers les paramètres BDEnet serveur
        /// </summary>
        /// <param name="aServeur">Référence vers un server MDE.NET</param>
        internal ServerParams(MainServeur aServeur)
        {
            // Must be set before InitParams, which reads every path from it; problems with
            // bdenet.ini surface through ErrorCode and ErrorMsg, not as an exception from the
            // constructor.
            serveur = aServeur;
            InitParams();
        }

        /// <summary>
        /// Retourne le messages erreurs et le met à zéro
        /// </summary>
        /// <returns></returns>
        internal string GetErrorMsg()
        {
            // Read-and-clear: a second call returns an empty string until a new error is recorded.
            string tmp = fErrorMsg;
            fErrorMsg = "";
            fErrorCode = ErrCode.None;
            return tmp;
        }

        /// <summary>
        /// Retourne la date de début d'un jour à partir de la date en paramètre
        /// </summary>
        /// <param name="dateNow">Date de reférence</param>
        /// <returns>Date de début du jour</returns>
        internal DateTime GetDateBeginTime(DateTime dateNow)
        {
            // Always the same calendar date at the offset, whatever the time of day: with a 06:00
            // offset, 05:30 still gives 06:00 of that date, unlike GetDayStartDate.
            return dateNow.Date.Add(fBeginTime);
        }

        /// <summary>
        /// Returns the date of the production day a moment belongs to: with a 06:00 offset, 05:30
        /// belongs to the previous date, while exactly 06:00 belongs to the same date.
        /// </summary>
        internal DateTime GetDayDate(DateTime DateNow)
        {
            if (DateNow < DateNow.Date.Add(fBeginTime))
            {
                return DateNow.Date.AddDays(-1);
            }
            else
            {
                return DateNow.Date;
            }
        }

        /// <summary>
        /// Start of the production day containing DateNow: with a 06:00 offset, 05:30 gives 06:00
        /// of the previous date and 14:00 gives 06:00 of the same date.
        /// </summary>
        internal DateTime GetDayStartDate(DateTime DateNow)
        {
            if (DateNow < DateNow.Date.Add(fBeginTime))
            {
                return DateNow.Date.AddDays(-1).Add(fBeginTime);
            }
            else
            {
                return DateNow.Date.Add(fBeginTime);
            }
        }
        /// <summary>
        /// Last whole second of the production day containing DateNow, one second before the next
        /// start. With a 06:00 offset, 05:30 gives 05:59:59 of the same date and 14:00 gives
        /// 05:59:59 of the next date; with a zero offset the result is 23:59:59 of the same date.
        /// </summary>
        internal DateTime GetDayStopDate(DateTime DateNow)
        {
            if (DateNow < DateNow.Date.Add(fBeginTime))
            {
                return DateNow.Date.Add(fBeginTime).AddSeconds(-1);
            }
            else
            {
                return DateNow.Date.AddDays(1).Add(fBeginTime).AddSeconds(-1);
            }
        }

        /// <summary>
        /// Retourne le texte du code MDe
        /// </summary>
        /// <param name="code">code mde</param>
        /// <returns>le texte du code</returns>
        internal string GetCodeMde(int code)
        {
            // Code 51 gets the text of state 1 plus a suffix, every code above 51 shares one generic
            // message, and code 50 (state 0 out of team) reads the text of state 0.
            if (code % 50 < fEtatsTxt.Length)
            {
                // Example: code 12 returns fEtatsTxt[12], while code 63 reaches the generic
                // message only when fEtatsTxt has more than 13 entries, because 63 % 50 = 13 must
                // pass the length test first; otherwise "63" is returned.
                if (code == 51)
                    return fEtatsTxt[1] + Globals.Lang.GetMsg("msg_2");
                else if (code > 51)
                    return Globals.Lang.GetMsg("msg_3");
                else
                    return fEtatsTxt[code % 50];
            }
            else
                return code.ToString();
        }

        /// <summary>
        /// Retourne le texte du rebut
        /// </summary>
        /// <param name="code">code causerebut</param>
        /// <returns>le texte du code</returns>
        internal string GetRebutCauses(int code)
        {
            // Unknown causes, and every cause when rebutcauses.txt was missing, come back as their
            // number, e.g. 7 gives "7".
            if (fListRebutCausesText.Keys.Contains(code))
                return fListRebutCausesText[code];
            else
                return code.ToString();
        }

        /// <summary>
        /// Retourne la couleur du code MDe
        /// </summary>
        /// <param name="code">code mde</param>
        /// <returns>la couleur du code</returns>
        internal System.Drawing.Color GetColorMde(bool useDiffCauses, int code, int cause)
        {
            // The base colour comes from the remainder, so 51 starts from the plain colour of
            // state 1 and 50 from state 0; a state with no configured colour starts as
            // Transparent.
            System.Drawing.Color color = fListColorCodes.ContainsKey(code % 50) ? GetColorMde(code % 50) : System.Drawing.Color.Transparent;

            System.Drawing.Color resultColor = color;
            // Precedence: codes above 51 are gray, then a GRAPHCAUSEDETAIL colour for code * 1000
            // + cause, then, only with useDiffCauses, the base colour lightened by cause. Example:
            // code 2 with cause 13, no detail entry and useDiffCauses true gives the state 2
            // colour lightened by 0.4.
            if (code > 51)
                resultColor = System.Drawing.Color.Gray;
            else if (fListGraphCauseDetailsColor.ContainsKey(1000 * code + cause))
                resultColor = fListGraphCauseDetailsColor[1000 * code + cause];
            else if(useDiffCauses)
            {
                resultColor = GetLightenColor(code, cause, color);
            }

            return resultColor;
        }

        /// <summary>
        /// Only the last digit of cause sets the amount: cause -1 gives 0.1, cause 13 gives 3 * 0.1
        /// + 0.1 = 0.4, and cause 0 or any other negative cause gives 0, which returns the colour
        /// unchanged.
        /// </summary>
        internal static System.Drawing.Color GetLightenColor(int code, int cause, System.Drawing.Color color)
        {
            double percent = 0;
            if (cause == -1)
            {
                percent = 0.1;
            }
            else if (cause > 0)
            {
                percent = (cause % 10) * 0.1 + 0.1;
            }

            return Lighten(color, percent);
        }

        /// <summary>
        /// Adds 255 * inAmount to each channel, capped at 255, and keeps alpha; a colour equal to
        /// Color.White is darkened by the same amount instead. Example: RGB 100, 50, 200 with 0.3
        /// adds 76.5 and gives 176, 126, 255 after truncation and the cap.
        /// </summary>
        internal static System.Drawing.Color Lighten(System.Drawing.Color inColor, double inAmount)
        {
            if (inColor.Equals(System.Drawing.Color.White))
            {
                return System.Drawing.Color.FromArgb(inColor.A,
                            (int)Math.Max(0, inColor.R - 255 * inAmount),
                            (int)Math.Max(0, inColor.G - 255 * inAmount),
                            (int)Math.Max(0, inColor.B - 255 * inAmount));
            }
            else
            {
                return System.Drawing.Color.FromArgb(inColor.A,
                            (int)Math.Min(255, inColor.R + 255 * inAmount),
                            (int)Math.Min(255, inColor.G + 255 * inAmount),
                            (int)Math.Min(255, inColor.B + 255 * inAmount));
            }
        }

        /// <summary>
        /// Retourne la couleur du détail du code MDe
        /// </summary>
        /// <param name="code">code mde</param>
        /// <param name="cause">code cause</param>
        /// <returns>la couleur du code</returns>
        internal System.Drawing.Color GetSpecificColorMde(int code, int cause)
        {
            // Reads the detail colour directly. Code 51 takes state 1's detail colour for the
            // cause through Globals.AddTransparence with 180, codes above 51 are gray, and the
            // rest use key code * 1000 + cause. The dictionary indexer throws KeyNotFoundException
            // when that pair has no GRAPHCAUSEDETAIL entry, so callers must pass configured pairs
            // only.
            if (fListColorCodes.ContainsKey(code % 50))
            {
                if (code == 51)
                    return Globals.AddTransparence(fListGraphCauseDetailsColor[1000 + cause], 180);
                else if (code > 51)
                    return System.Drawing.Color.Gray;
                else
                    return fListGraphCauseDetailsColor[code * 1000 + cause];
            }
            else
                return System.Drawing.Color.Transparent;
        }

        /// <summary>
        /// Retourne la couleur du code MDe
        /// </summary>
        /// <param name="code">code mde</param>
        /// <returns>la couleur du code</returns>
        internal System.Drawing.Color GetColorMde(int code)
        {
            // Code 50 (state 0 out of team) reads the colour of state 0.
            if (fListColorCodes.ContainsKey(code % 50))
            {
                // Example: 12 returns fListColorCodes[12], and 62 passes the check only when state
                // 12 has a colour, then comes back gray.
                if (code == 51)
                    return Globals.AddTransparence(fListColorCodes[1], 180);
                else if (code > 51)
                    return System.Drawing.Color.Gray;
                else
                    return fListColorCodes[code % 50];                
            }
            else
                return System.Drawing.Color.Transparent;
        }

        /// <summary>
        /// Retourne la couleur du code MDe
        /// </summary>
        /// <param name="code">code mde</param>
        /// <param name="cause">code cause</param>
        /// <returns>la couleur du code</returns>
        internal System.Drawing.Color GetColorMde(int code, int cause)
        {
            // The cause-lightening switch is read from Globals.PluginParams.DiffCauses on every
            // call.
            return GetColorMde(Globals.PluginParams.DiffCauses, code, cause);
        }

        /// <summary>
        /// Retourne la couleur de la ligne d'équipe
        /// </summary>
        /// <param name="code">code équipe</param>
        /// <returns>la couleur du code</returns>
        internal System.Drawing.Color GetColorEquipe(int code)
        {
            // Team numbers start at 1 while keys start at 0: team 1 reads the first CALCOLOREQUIPE
            // entry, and team 0 or an unconfigured team is Transparent.
            if (fListColorEquipes.ContainsKey(code - 1))
                return fListColorEquipes[code - 1];
            else
                return System.Drawing.Color.Transparent;
        }

        private void InitParams()
        {
            // Created before GetBdenetParams because it appends to these lists; if loading fails
            // they stay empty rather than null.
            fArticlePartsToDisplayInDetail = new List<string>();
            fArticlePartLabels = new List<string>();
            fLabelLines = new List<string>();
            fTokenListLines = new List<List<Token>>();
            //Init MdeNetTools
            fIpAdress = serveur.IpAdr;
            fPort = serveur.Port;
            fDataDir = serveur.DataDir;
            // Paths must be copied before GetBdenetParams and InitRebutCauses, which build their
            // file paths from fBinDir.
            fBinDir = serveur.BinDir;
            fAteliersDir = serveur.AteliersDir;
            fAppDir = serveur.AppDir;

            //Init ErrorMsg
            fErrorMsg = string.Empty;
            fErrorCode = ErrCode.None;

            //Get Bdenet Params
            GetBdenetParams();

            InitRebutCauses();

            // Must run after GetBdenetParams, since it reads the labels and display names loaded
            // there.
            InitArticlePartsToDisplayInDetail();
        }

        /// <summary>
        /// Builds the detail entries as key, zero-based index and label; nothing is added when the
        /// separator is empty or no ARTICLEPARTLABEL was read.
        /// </summary>
        private void InitArticlePartsToDisplayInDetail()
        {
            fArticlePartsToDisplayInDetailList = new List<ArticlePartsTDID>();

            if (!string.IsNullOrEmpty(fArticleLineSeparator) && fArticlePartLabels.Count > 0)
            {
                int counter = 0;
                if (fArticlePartsToDisplayInDetail.Count > 0)
                {
                    counter = fArticlePartsToDisplayInDetail.Count;
                }
                else
                {
                    counter = fArticlePartLabels.Count;
                }

                // With ARTICLEPARTSTODISPLAYINDETAIL set, only the named parts are listed, in that
                // setting's order; otherwise every label is listed in its own order.
                if (fArticlePartsToDisplayInDetail.Count > 0)
                {
                    //Display in detail the configured articleparts
                    for (int i = 0; i < counter; i++)
                    {
                        string actPartLabel = fArticlePartsToDisplayInDetail[i];
                        // Exact, case-sensitive match, where the first equal label wins and
                        // unknown names are skipped. Example: labels A, B, C with display names C,
                        // A give (articlepart3, 2, C) then (articlepart1, 0, A).
                        int index = fArticlePartLabels.FindIndex(a => a == actPartLabel);
                        if (index >= 0)
                        {
                            string label = fArticlePartLabels[index];
                            // The key is 1-based to match the ARTICLEPARTLABELn numbering, while
                            // the stored index stays 0-based.
                            string key = $"articlepart{index + 1}";
                            fArticlePartsToDisplayInDetailList.Add(new ArticlePartsTDID(key, index, label));
                        }
                    }
                }
                else
                {
                    //Display in detail all articlepart
                    for (int i = 0; i < counter && i < fArticlePartLabels.Count; i++)
                    {
                        string label = fArticlePartLabels[i];
                        string key = $"articlepart{i + 1}";
                        fArticlePartsToDisplayInDetailList.Add(new ArticlePartsTDID(key, i, label));
                    }
                }
            }
        }

        /// <summary>
        /// Reads fBinDir\MDENET_INI\rebutcauses.txt, one cause per line as a number, a space and
        /// the text. Lines without text or with a non-numeric first word are ignored, and a missing
        /// file leaves the table empty.
        /// </summary>
        private void InitRebutCauses()
        {
            string rebutCausesINI = fBinDir + @"\MDENET_INI\rebutcauses.txt";
            fListRebutCausesText = new Dictionary<int, string>();

            if (System.IO.File.Exists(rebutCausesINI))
            {
                foreach (string line in Utils.WriteSafeFileReadAllLines(rebutCausesINI, System.Text.Encoding.Default))
                {
                    int reb = 0;
                    // At most two parts, so everything after the first separator stays together as
                    // the cause text, inner spaces included.
                    string[] strs = line.Split(" ".ToCharArray(), 2, StringSplitOptions.RemoveEmptyEntries);
                    if (strs.Length > 1)
                    {
                        if (int.TryParse(strs[0], out reb))
                        {
                            // A repeated cause number keeps the text of its last line.
                            fListRebutCausesText[reb] = strs[1];
                        }
                    }
                }
            }
        }


        /// <summary>
        /// Reads each bdenet.ini setting in a fixed order inside one try. The first exception stops
        /// all later settings, appends its message and sets ErrCode.Fatal, so tables filled before
        /// it keep their values and later ones keep their defaults.
        /// </summary>
        private void GetBdenetParams()
        {
            try
            {
                // The outer catch also covers a failure while constructing this reader.
                bdenetInit = new Init(fBinDir + @"\bdenet.ini", true, true);

                fListColorCodes = new Dictionary<int, System.Drawing.Color>();
                fListColorEquipes = new Dictionary<int, System.Drawing.Color>();
                fListGraphCauseDetails = new Dictionary<int, List<int>>();
                fListGraphCauseDetailsColor = new Dictionary<int, Color>();
                fListGraphCauseDetailsText = new Dictionary<int, string>();

                fIcoButtonTem = new string[12];
                fCodeTOff = new string[12];
                string[] strColorEquipe = new string[12];

                // A missing bdenet.ini is recorded as fatal and leaves the colour and cause
                // dictionaries empty.
                if (bdenetInit.FileExists)
                {
                    try
                    {
                        string[] strGraphCauseDetails;
                        int cint;

                        string dbTablesYear = string.Empty;
                        bdenetInit.GetParamValue("DBTABLESYEAR", out dbTablesYear);
                        fDbTablesYear = dbTablesYear.Equals("yes", StringComparison.CurrentCultureIgnoreCase);

                        List<string> strList = new List<string>();
                        bdenetInit.GetParamValue("COLORLABEL", out fCouleurs);
                        // Index 13 is reserved for a state derived from state 1. The inserted
                        // empty colour parses to 0, which FromWin32 reads as black, and the state
                        // image drawn for index 13 uses state 1's colour instead.
                        if (fCouleurs.Length > 13)
                        {
                            strList.AddRange(fCouleurs);
                            strList.Insert(13, "");
                            fCouleurs = strList.ToArray();
                        }

                        bdenetInit.GetParamValue("CODEMDE", out fEtatsTxt);
                        if (fEtatsTxt.Length > 13)
                        {
                            // Cleared because strList still holds the colour entries from the step
                            // above.
                            strList.Clear();
                            strList.AddRange(fEtatsTxt);
                            strList.Insert(13, "Start " + fEtatsTxt[1]);
                            fEtatsTxt = strList.ToArray();
                        }

                        bdenetInit.TryGetParamValue("ICOBUTTONTEM", out fIcoButtonTem);
                        // Icons are loaded right away, so a missing icon file makes the whole load
                        // fatal.
                        fIcoImgButtonTem = GetImagesFromIds(fIcoButtonTem);

                        // The out argument replaces the 12-slot array whatever the result, so the
                        // array is rebuilt when the setting is absent.
                        if (!bdenetInit.TryGetParamValue("CODETOFF", out fCodeTOff))
                        {
                            fCodeTOff = new string[12];
                        }

                        string str = "";

                        bdenetInit.TryGetParamValue("CALShowLineBeginTime", out str);
                        // TryParse writes TimeSpan.Zero on failure, so a missing or bad value
                        // makes production days start at midnight.
                        TimeSpan.TryParse(str, out fBeginTime);

                        str = "";
                        bdenetInit.TryGetParamValue("CALShowNumberDays", out str);
                        // When the value is missing or cannot be parsed, the default of 7 is kept.
                        int showNumberDays;
                        if (int.TryParse(str, out showNumberDays))
                            fCALShowNumberDays = showNumberDays;

                        str = "";
                        bdenetInit.TryGetParamValue("CALEQUIPEBEGINROUNDMINUTES", out str);
                        // A missing or bad value leaves 0, since TryParse writes 0 on failure.
                        int.TryParse(str, out fCalEquipeBeginRoundMinutes);

                        bdenetInit.TryGetParamValue("CALCOLOREQUIPE", out strColorEquipe);

                        // Keys follow positions, so key 13 is the inserted slot when more than 13
                        // colours were read; an unparsable entry becomes 0 and so black.
                        for (int i = 0; i < fCouleurs.Length; i++)
                        {
                            int.TryParse(fCouleurs[i], out cint);
                            fListColorCodes.Add(i, ColorTranslator.FromWin32(cint));
                        }

                        for (int i = 0; i < strColorEquipe.Length; i++)
                        {
                            int.TryParse(strColorEquipe[i], out cint);
                            // Team colours are stored already passed through
                            // Globals.AddTransparence with 180.
                            fListColorEquipes.Add(i, Globals.AddTransparence(ColorTranslator.FromWin32(cint), 180));
                        }

                        //fStatesImgList
                        fStatesImgList = new ImageList();
                        // Each 32 by 32 drawing is scaled by the ImageList to MachineBtnSize.
                        // Image i follows state i, except image 13, which shows state 1's colour
                        // with a blue centre.
                        fStatesImgList.ImageSize = new Size(Globals.PluginParams.MachineBtnSize, Globals.PluginParams.MachineBtnSize);
                        for (int i = 0; i < fListColorCodes.Count; i++)
                        {
                            Bitmap btm = new Bitmap(32, 32);
                            Graphics g = Graphics.FromImage(btm);
                            if (i == 13)
                            {
                                g.FillEllipse(new System.Drawing.SolidBrush(fListColorCodes[1]), 4, 4, 24, 24);
                                g.FillEllipse(new System.Drawing.SolidBrush(System.Drawing.Color.Blue), 10, 10, 12, 12);
                            }
                            else
                                g.FillEllipse(new System.Drawing.SolidBrush(fListColorCodes[i]), 4, 4, 24, 24);

                            g.DrawEllipse(new Pen(Color.Black, 2), 4, 4, 24, 24);
                            fStatesImgList.Images.Add(btm);
                        }

                        fListGraphCauseDetailImages = new Dictionary<int, Image>();
                        if (bdenetInit.TryGetParamValue("GRAPHCAUSEDETAIL", out strGraphCauseDetails))
                        {
                            for (int i = 0; i < strGraphCauseDetails.Length; i++)
                            {
                                // Each entry reads cause_detail_colour_text; empty parts from
                                // doubled underscores are dropped. Entries without exactly four
                                // parts, or with any of the three numbers unparsable, are skipped.
                                string[] cValues = strGraphCauseDetails[i].Split("_".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                                if (cValues.Length == 4)
                                {
                                    int graphCause = 0;
                                    int graphCauseDetail = 0;
                                    int cono = 0;
                                    if (int.TryParse(cValues[0], out graphCause) && int.TryParse(cValues[1], out graphCauseDetail)
                                        && int.TryParse(cValues[2], out cono))
                                    {
                                        if (fListGraphCauseDetails.ContainsKey(graphCause))
                                        {
                                            List<int> list = fListGraphCauseDetails[graphCause];
                                            list.Add(graphCauseDetail);
                                            fListGraphCauseDetails[graphCause] = list;
                                        }
                                        else
                                        {
                                            fListGraphCauseDetails.Add(graphCause, new List<int>() { graphCauseDetail });
                                        }
                                        Color cLight = Globals.AddTransparence(ColorTranslator.FromWin32(cono), 0);

                                        // Add throws on a repeated cause and detail pair, which
                                        // ends loading as fatal. Details of 1000 or more would
                                        // share keys with the next cause, e.g. cause 1 detail 1005
                                        // and cause 2 detail 5 both give 2005.
                                        fListGraphCauseDetailsColor.Add(graphCause * 1000 + graphCauseDetail, cLight);
                                        // The text is cut to its first four characters, e.g.
                                        // "LONGTEXT" is stored as "LONG".
                                        fListGraphCauseDetailsText.Add(graphCause * 1000 + graphCauseDetail, cValues[3].Substring(0, Math.Min(4, cValues[3].Length)));

                                        //fListGraphCauseDetailImages
                                        Bitmap btm = new Bitmap(Globals.PluginParams.MachineBtnSize, Globals.PluginParams.MachineBtnSize);
                                        Graphics g = Graphics.FromImage(btm);
                                        // A 24-pixel circle fits 32-pixel buttons; any other size
                                        // gets a 12-pixel circle at offset 2.
                                        if (Globals.PluginParams.MachineBtnSize == 32)
                                        {
                                            g.FillEllipse(new System.Drawing.SolidBrush(cLight), 4, 4, 24, 24);
                                            g.DrawEllipse(new Pen(Color.Black, 2), 4, 4, 24, 24);
                                        }
                                        else
                                        {
                                            g.FillEllipse(new System.Drawing.SolidBrush(cLight), 2, 2, 12, 12);
                                            g.DrawEllipse(new Pen(Color.Black, 1), 2, 2, 12, 12);
                                        }
                                        fListGraphCauseDetailImages.Add(graphCause * 1000 + graphCauseDetail, btm);
                                    }
                                }
                            }
                        }

                        if (bdenetInit.TryGetParamValue("ARTICLELINESEPARATOR", out str))
                        {
                            fArticleLineSeparator = str;
                        }

                        // Reads ARTICLEPARTLABEL1 to ARTICLEPARTLABEL10 and stops at the first
                        // missing number, so a gap hides every later label; label n lands at list
                        // index n - 1.
                        for (int i = 1; i < 11; i++)
                        {
                            string sval = string.Empty;
                            if (!bdenetInit.TryGetParamValue($"ARTICLEPARTLABEL{i}", out sval))
                            {
                                break;
                            }
                            else
                            {
                                //ArticlePartX = ArticlePartLabelX
                                fArticlePartLabels.Add(sval);
                            }
                        }

                        // strGraphCauseDetails is reused here only as a holder for the part names.
                        if (bdenetInit.TryGetParamValue("ARTICLEPARTSTODISPLAYINDETAIL", out strGraphCauseDetails))
                        {
                            fArticlePartsToDisplayInDetail = strGraphCauseDetails.ToList();
                        }

                        // Reads MACHINESTATUSLINE1 to MACHINESTATUSLINE20 and stops at the first
                        // missing number, as with the article part labels.
                        for (int i = 1; i < 21; i++)
                        {
                            string val = string.Empty;
                            if (!bdenetInit.TryGetParamValue($"MACHINESTATUSLINE{i}", out val))
                            {
                                break;
                            }
                            else
                            {
                                // Splits at the first comma only: "label,data" gives a tokenised
                                // label and the data, so "a,b,c" keeps "b,c" as data. With no
                                // comma, or nothing before it, the whole value is data and the
                                // label comes from the language message FormDataMachineLblLine{i}.
                                string[] strs = val.Split(",".ToCharArray(), 2, StringSplitOptions.RemoveEmptyEntries);
                                string lineLabel = string.Empty;
                                string lineData = string.Empty;
                                if (strs.Length == 2)
                                {
                                    lineLabel = GetLabel(strs[0]);
                                    lineData = strs[1];
                                }
                                else
                                {
                                    lineLabel = Globals.Lang.GetMsg($"FormDataMachineLblLine{i}");
                                    lineData = strs[0];
                                }

                                // Both lists grow together so their entries stay paired by index.
                                fLabelLines.Add(lineLabel);
                                List<Token> tokens = GetDataTokenList(lineData);
                                fTokenListLines.Add(tokens);
                            }
                        }

                        if (bdenetInit.TryGetParamValue("LOGEXPORTDBPREFIX", out str))
                        {
                            fLogExportDbPrefix = str;
                        }

                        if (bdenetInit.TryGetParamValue("STATUSLOGTOXX06", out str))
                        {
                            fStatusLogToXX06 = str.Equals("yes", StringComparison.CurrentCultureIgnoreCase);
                        }

                        return;
                    }
                    catch (Exception e)
                    {
                        // Appended so that messages recorded earlier are kept.
                        fErrorMsg += e.Message + "\r\n";
                        fErrorCode = ErrCode.Fatal;
                        return;
                    }
                }
                else
                {
                    fErrorMsg += "File " + fBinDir + @"\bdenet.ini doesn't exists !";
                    fErrorCode = ErrCode.Fatal;
                    return;
                }
            }
            catch (Exception e)
            {
                fErrorMsg += e.Message + "\r\n";
                fErrorCode = ErrCode.Fatal;
            }
        }

        /// <summary>
        /// Returns one image per id at the same index: null for an empty id or "0", otherwise the
        /// file Globals.GeneralConfigPath\img\A{id}.ico. A missing file makes ReadAllBytes throw,
        /// which GetBdenetParams records as fatal.
        /// </summary>
        private Image[] GetImagesFromIds(string[] fIcoButtonTem)
        {
            Image[] result = new Image[fIcoButtonTem.Length];
            int i = 0;
            foreach (string id in fIcoButtonTem)
            {
                if (!string.IsNullOrEmpty(id) && !id.Equals("0"))
                {
                    // Read as a stream: GDI+ under Mono opens a file path itself, without MONO_IOMAP.
                    result[i] = Image.FromStream(new System.IO.MemoryStream(System.IO.File.ReadAllBytes(Globals.GeneralConfigPath + "\\img\\A" + id + ".ico")));
                }
                else
                {
                    result[i] = null;
                }
                i++;
            }
            return result;
        }

        private string GetContent(List<Token> tokens)
        {
            StringBuilder res = new StringBuilder();
            foreach (Token token in tokens)
            {
                switch (token.Name)
                {
                    case "whitespace":
                        res.Append(" ");
                        break;
                    case "newline":
                        res.Append(Environment.NewLine);
                        break;
                    case "text":
                        res.Append(token.Value);
                        break;
                    case "articlepart":
                        if (token.Index < fArticlePartLabels.Count)
                        {
                            res.Append(fArticlePartLabels[token.Index]);
                        }
                        break;
                }
            }
            return res.ToString(); ;
        }

        /// <summary>
        /// Tokenises a label with the case-insensitive label pattern and returns its rebuilt
        /// content followed by " :".
        /// </summary>
        private string GetLabel(string lineLabel)
        {
            Regex regex = new Regex(labelTokenPattern, RegexOptions.IgnoreCase);
            MatchCollection matchList = regex.Matches(lineLabel);
            List<Token> tokens = new List<Token>();
            foreach (Match match in matchList)
            {
                int idx = 0;
                // Group 0 is the whole match and is skipped by the idx test. Only one named group
                // succeeds per match, so each match yields one token, named through
                // GroupNameFromNumber.
                foreach (Group item in match.Groups)
                {
                    string cVal = item.Value;
                    if (item.Success && idx >= 1)
                    {
                        int arrayCount = 0;
                        string key = regex.GroupNameFromNumber(idx);
                        switch (key)
                        {
                            case "articlepart":
                                // Skips the 13 characters of "@ArticlePart[" and the closing
                                // bracket: "@ArticlePart[12]" has length 16, giving Substring(13,
                                // 2), which is 12.
                                arrayCount = int.Parse(cVal.Substring(13, cVal.Length - 1 - 13));
                                break;
                            default:
                                break;
                        }
                        tokens.Add(new Token(key, cVal, arrayCount));
                    }
                    idx++;
                }
            }
            return $"{GetContent(tokens)} :";
        }

        /// <summary>
        /// Tokenises status line data with the same group walk as GetLabel. Whitespace and invalid
        /// tokens are kept, and the bracket numbers of StatusLog, Data4715 and ArticlePart are
        /// parsed into each token's count; the result is stored in fTokenListLines.
        /// </summary>
        private List<Token> GetDataTokenList(string lineData)
        {
            Regex regex = new Regex(dataTokenPattern);
            MatchCollection matchList = regex.Matches(lineData);
            List<Token> tokens = new List<Token>();
            foreach (Match match in matchList)
            {
                int idx = 0;
                foreach (Group item in match.Groups)
                {
                    string val = item.Value;
                    if (item.Success && idx >= 1)
                    {
                        int arrayCount = 0;
                        string key = regex.GroupNameFromNumber(idx);
                        switch (key)
                        {
                            case "statuslog":
                                // "@StatusLog[" is 11 characters and "@Data4715[" is 10; for
                                // example "@StatusLog[3]" has length 13 and gives Substring(11,
                                // 1), which is 3.
                                arrayCount = int.Parse(val.Substring(11, val.Length - 1 - 11));
                                break;
                            case "data4715":
                                arrayCount = int.Parse(val.Substring(10, val.Length - 1 - 10));
                                break;
                            case "articlepart":
                                arrayCount = int.Parse(val.Substring(13, val.Length - 1 - 13));
                                break;
                            default:
                                break;
                        }
                        tokens.Add(new Token(key, val, arrayCount));
                    }
                    idx++;
                }
            }
            return tokens;
        }
    }
}
