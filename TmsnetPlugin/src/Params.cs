/*
 * Loads the plugin's settings from three INI files: a per-user file in the user data folder, the
 * plugin's base file in the general configuration folder, and bdenet.ini in the server bin folder.
 * The constructor reads the user file and then the base file. InitServerParams must be called
 * afterwards to set BinDir and DataDir and to open bdenet.ini. Failures are not thrown. They are
 * appended to ErrorMsg and recorded in ErrorCode as Minor or Fatal, and callers must check these.
 * A Fatal code is never lowered by later steps, and it stops the optional base values from being
 * read, so their defaults remain.
 */
using syreTix;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Reflection;

namespace TmsnetPlugin
{
    class Params
    {
        #region Attributs
        private Init userInit; // fichier user de Plugin
        private Init pluginInit; // fichier de base de Plugin
        private Init bdenetInit; // fichier de bdenet

        private string userDataPath;
        private string generalConfigPath;
        #endregion

        #region Champs
        private bool fDebug;
        private string fStartupPath;
        private string fPluginName;
        private string fErrorMsg;
        private ErrCode fErrorCode;

        private string fBinDir;
        private string fDataDir;

        private string fLangFilePath;
        private string fLanguage;

        private string fDbParamsFile;

        private string fViewModules;

        private bool fIsCO;
        private string fExeNameCO;

        private int fRefreshInterval;
        private string fGridFont;
        private bool fMachineNameNumericSort;

        private List<string> fServerBinDirList;
        #endregion

        #region Proprietes
        internal bool Debug { get { return fDebug; } }
        internal string StartupPath { get { return fStartupPath; } }
        internal string PluginName { get { return fPluginName; } }
        internal string ErrorMsg { get { return fErrorMsg; } }
        internal ErrCode ErrorCode { get { return fErrorCode; } }

        internal string BinDir { get { return fBinDir; } set { fBinDir = value; } }
        internal string DataDir { get { return fDataDir; } set { fDataDir = value; } }
        internal string UserDataPath { get { return userDataPath; } set { userDataPath = value; } }

        internal string LangFilePath { get { return fLangFilePath; } }
        internal string Language { get { return fLanguage; } }

        internal string DbParamsFile { get { return fDbParamsFile; } }

        internal string ViewModules { get { return fViewModules; } }

        internal bool IsCO { get { return fIsCO; } }
        internal string ExeNameCO { get { return fExeNameCO; } }

        internal int RefreshInterval { get { return fRefreshInterval; } }
        internal List<string> ServerBinDirList { get { return fServerBinDirList; } set { fServerBinDirList = value; } }

        /// <summary>
        /// Setting the font also writes GRIDFONT to the user file. That value then takes precedence
        /// over the base file at the next load.
        /// </summary>
        internal string GridFont { get { return fGridFont; } set { fGridFont = value; userInit.SetParamValue("GRIDFONT", fGridFont); } }

        internal bool MachineNameNumericSort { get { return fMachineNameNumericSort; } }

        internal Init UserInit { get { return userInit; } }
        internal Init PluginInit { get { return pluginInit; } }
        #endregion

        #region Methodes
        /// <summary>
        /// Both paths are stored before InitParams because the INI file paths are built from them.
        /// </summary>
        internal Params(string aUserDataPath, string aGeneralConfigPath)
        {
            userDataPath = aUserDataPath;
            generalConfigPath = aGeneralConfigPath;
            InitParams();
        }

        /// <summary>
        /// Overwrites any BinDir and DataDir already set with the server's values. bdenet.ini is
        /// then opened from the new BinDir.
        /// </summary>
        internal void InitServerParams(brideRia.MainServeur serveur)
        {
            fBinDir = serveur.BinDir;
            fDataDir = serveur.DataDir;
            GetBdenetParams();
        }

        /// <summary>
        /// Keys are trimmed and upper-cased, so " gridFont " reads the same GRIDFONT entry that the
        /// class writes itself.
        /// </summary>
        public string GetUserParam(string name)
        {
            string result;
            userInit.GetParamValue(name.Trim().ToUpper(), out result);
            return result;
        }

        public void SetUserParam(string name, string value)
        {
            userInit.SetParamValue(name.Trim().ToUpper(), value);
        }

        /// <summary>
        /// Accepts three forms. "R,G,B" uses the first three parts, ignores any extra parts and
        /// clamps each part to 0..255, so "10, 300,-5" gives (10,255,0). A part that is not an
        /// integer throws ArgumentException. A single integer is taken as packed ARGB, so "255"
        /// gives blue with alpha 0. Anything else, including a two-part "1,2", is passed to
        /// Color.FromName.
        /// </summary>
        public static Color GetColorFrom(string valueStr)
        {
            Color result;

            string[] values = valueStr.Split(',');
            if (values.Length >= 3)
            {
                int[] valuesRGB = new int[3];
                if (Int32.TryParse(values[0], out valuesRGB[0]) && Int32.TryParse(values[1], out valuesRGB[1]) && Int32.TryParse(values[2], out valuesRGB[2]))
                {
                    //Contrainte des valeurs RGB, il n'y a pas d'exception dans framework
                    //Si l'on traite nous-méme la contrainte, c'est pour ne pas bloquer le reste de l'initialisation
                    valuesRGB[0] = Math.Min(255, Math.Max(0, valuesRGB[0]));
                    valuesRGB[1] = Math.Min(255, Math.Max(0, valuesRGB[1]));
                    valuesRGB[2] = Math.Min(255, Math.Max(0, valuesRGB[2]));
                    result = Color.FromArgb(valuesRGB[0], valuesRGB[1], valuesRGB[2]);
                }
                else
                    throw new ArgumentException(string.Format("{0} is not a respresentation of a color", valueStr), "valueStr");
            }
            else
            {
                int valueInt;
                if (Int32.TryParse(valueStr, out valueInt))
                {
                    result = Color.FromArgb(valueInt);
                }
                else
                {
                    result = Color.FromName(valueStr);
                }
            }

            return result;
        }
        #endregion

        #region Methodes prives
        private void InitParams()
        {
            // The plugin name is the assembly file name without extension. It names both INI files
            // and the language file.
            fStartupPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
            fPluginName = Path.GetFileNameWithoutExtension(Assembly.GetExecutingAssembly().Location);
            fErrorMsg = "";
            fErrorCode = ErrCode.None;

            GetUserParams();
            GetPluginParams();
        }

        private void GetUserParams()
        {
            userInit = new Init(userDataPath + "\\" + fPluginName + ".ini");

            // "F" is the default language. When the user file is missing, the default is written
            // out, which creates the file.
            fLanguage = "F";
            if (userInit.FileExists)
            {
                try
                {
                    userInit.GetParamValue("LANGUAGE", out fLanguage);
                    fLanguage = fLanguage.Trim().ToUpper();
                }
                catch (Exception e)
                {
                    fErrorMsg += e.Message + "\r\n";
                    fErrorCode = ErrCode.Minor;
                }
            }
            else
            { // si le fichier user n'existe pas on le crée avec les valeurs actuelles
                userInit.SetParamValue("LANGUAGE", fLanguage);
            }

        }

        private void GetPluginParams()
        {
            // These paths are only built here. Their existence is not checked.
            fLangFilePath = generalConfigPath + "\\" + fPluginName + "Lang.txt";
            fDbParamsFile = generalConfigPath + "\\icamnetclient.dbparams";

            try
            {
                pluginInit = new Init(generalConfigPath + "\\" + fPluginName + ".ini");
                // A missing base file is Fatal, unlike problems in the user file.
                if (!pluginInit.FileExists)
                {
                    fErrorMsg += "File " + generalConfigPath + "\\" + fPluginName + ".ini doesn't exists !\r\n";
                    fErrorCode = ErrCode.Fatal;
                }
            }
            catch (Exception e)
            {
                fErrorMsg += e.Message + "\r\n";
                fErrorCode = ErrCode.Fatal;
            }
            // Defaults are assigned after the file check so that they hold even when the base file
            // failed.
            fDebug = false;
            fIsCO = false;
            fExeNameCO = "TMSClientCO.exe";
            fViewModules = "";
            fRefreshInterval = 180;
            fGridFont = "Microsoft Sans Serif; 8.25pt";
            fMachineNameNumericSort = false;
            fServerBinDirList = new List<string>();

            if (fErrorCode != ErrCode.Fatal)
            {
                string valueStr;
                try
                {
                    // DEBUG is read with GetParamValue, so a failure is recorded as Minor. The
                    // later keys use TryGetParamValue and keep their defaults silently when
                    // absent.
                    pluginInit.GetParamValue("DEBUG", out valueStr);
                    fDebug = valueStr.ToUpper() == "TRUE";
                }
                catch (Exception e)
                {
                    fErrorMsg += e.Message + "\r\n";
                    fErrorCode = ErrCode.Minor;
                }

                if (pluginInit.TryGetParamValue("VIEWMODULES", out valueStr))
                {
                    fViewModules = valueStr;
                }

                if (pluginInit.TryGetParamValue("ISCO", out valueStr))
                {
                    fIsCO = valueStr.ToUpper() == "TRUE";
                }

                if (pluginInit.TryGetParamValue("EXENAMECO", out valueStr))
                {
                    fExeNameCO = valueStr;
                }

                //Lecture de la valeur "REFRESHINTERVAL" dans le fichier TmsnetPlugin.ini
                if (pluginInit.TryGetParamValue("REFRESHINTERVAL", out valueStr))
                {
                    try
                    {
                        int refreshInterval = Int32.Parse(valueStr);
                        // Negative values are raised to 0, so "-30" gives 0. A value that does not
                        // parse leaves the default of 180.
                        fRefreshInterval = Math.Max(0, refreshInterval);
                    }
                    catch { }
                }

                // The user file's GRIDFONT wins. The base file is consulted only when the user
                // file has no entry.
                if (userInit.TryGetParamValue("GRIDFONT", out valueStr))
                {
                    fGridFont = valueStr;
                }
                else if (pluginInit.TryGetParamValue("GRIDFONT", out valueStr))
                {
                    fGridFont = valueStr;
                }

                if (pluginInit.TryGetParamValue("MACHINENAMENUMERICSORT", out valueStr))
                {
                    fMachineNameNumericSort = valueStr.Equals("True", StringComparison.OrdinalIgnoreCase);
                }

                //Lecture de la valeur "SERVERBINDIRLIST" dans le fichier TmsnetPlugin.ini
                if (pluginInit.TryGetParamValue("SERVERBINDIRLIST", out valueStr))
                {
                    // For example, "C:\a , D:\b" gives "C:\a" and "D:\b". A trailing comma adds an
                    // empty entry, because ParseList keeps empty pieces.
                    fServerBinDirList.AddRange(ParseList(valueStr, ','));
                }
            }
        }

        private void GetBdenetParams()
        {
            try
            {
                // A failure here is Fatal. It is added to any earlier errors and does not clear
                // them.
                bdenetInit = new Init(fBinDir + "\\bdenet.ini", true, true);
            }
            catch (Exception e)
            {
                fErrorMsg += e.Message + "\r\n";
                fErrorCode = ErrCode.Fatal;
            }
        }

        /// <summary>
        /// Splits on the separator and trims each piece without dropping empty ones, so the count
        /// is always the number of separators plus one.
        /// </summary>
        private List<string> ParseList(string list, char separator)
        {
            string[] tmp = list.Split(separator);
            List<string> result = new List<string>(tmp.Length);
            foreach (string t in tmp)
            {
                result.Add(t.Trim());
            }
            return result;
        }

        #endregion
    }
}
