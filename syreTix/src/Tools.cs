using System;
using System.Text;
using System.Diagnostics;
using System.Threading;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Security;
using System.Collections.Generic;
using System.Security.AccessControl;
using System.Security.Principal;
using System.Drawing;// color
using System.Windows.Forms;

using OfficeOpenXml;// EPPlus

/// <summary>
/// Contient des fonctions Utilisées par les applications Tools , Comm, Term , Admin
/// ecritures dans tools seulement 
/// </summary>
namespace syreTix
{
    /// <summary>
    /// Classe utilitaire
    /// </summary>
    public class Utils
    {
        #region Régions diverses
        #region sendLogStr2

        /// <summary>
        /// The DLL is loaded from the root of the current drive because of the leading backslash.
        /// </summary>
        [DllImport(@"\IcamTerm.dll", SetLastError = false)]
        static private extern int sendLogStr2(string aString, string ipPort, string binDir);
        #endregion
        #region SendStateFileTransfert
        public enum TTypeTransfert
        {
            //enum des accusés de reception transferts CN vers DNC
            StartDncToCn = 0,
            StopDncToCn = 1,
            StartCnToDnc = 2,
            StopCnToDnc = 3
        }

        /// <summary>
        /// Fonction d'envoi d'état de transfert vers la cn spécifiée par aMachName
        /// </summary>
        /// <param name="aMachName"></param>
        /// <param name="aMachIp"></param>
        /// <param name="aMachPort"></param>
        /// <param name="aProgID"></param>
        /// <param name="aTypeTransfert"></param>
        static public void SendStateFileTransfert(string aMachName, string aMachIp, int aMachPort, string aProgID, TTypeTransfert aTypeTransfert, string binDir)
        {
            // Each message is two records, each opening with the character U+00B0 and fields
            // separated by ':', and ending with a NUL.
            string File;

            switch (aTypeTransfert)
            {
                case TTypeTransfert.StartDncToCn:
                    // The type codes and numbers here are sent as is to the controller; their
                    // meaning is set by the receiver.
                    File = '\u00B0' + aMachName + ":" + aProgID + ":T:40:" + '\u00B0' + aMachName + ":" + aProgID + ":A:0:" + '\u0000'; // début de transfert dnc vers cn (40 : accusé de reception)(0 : passe)
                    break;
                case TTypeTransfert.StartCnToDnc:
                    File = '\u00B0' + aMachName + ":" + aProgID + ":T:44:" + '\u00B0' + aMachName + ":" + aProgID + ":R:0:" + '\u0000'; // debut de transfert de la cn vers le dnc
                    break;
                case TTypeTransfert.StopDncToCn:
                    File = '\u00B0' + aMachName + ":" + aProgID + ":T:43:" + '\u00B0' + aMachName + ":" + aProgID + ":E:0:" + '\u0000'; // fin de transfert dnc vers cn
                    break;
                case TTypeTransfert.StopCnToDnc:
                    File = '\u00B0' + aMachName + ":" + aProgID + ":T:46:" + '\u00B0' + aMachName + ":" + aProgID + ":E:0:" + '\u0000'; // fin de transfert de la cn vers le dnc
                    break;
                default:
                    // An out-of-range enum value sends an empty string.
                    File = "";
                    break;
            }
            // evite le cas où le connecteur est occupé
            for (int i = -1, j = 0; ((i == -1) && (j < 4)); j++)
            {
                i = sendLogStr2(File, aMachIp + "," + aMachPort.ToString(), binDir);
            }
        }
        #endregion
        #region FileExtentionInfo

        public enum AssocStr
        {
            Command = 1,
            Executable,
            FriendlyDocName,
            FriendlyAppName,
            NoOpen,
            ShellNewValue,
            DDECommand,
            DDEIfExec,
            DDEApplication,
            DDETopic
        }

        [Flags]
        public enum AssocF
        {
            Init_NoRemapCLSID = 0x1,
            Init_ByExeName = 0x2,
            Open_ByExeName = 0x2,
            Init_DefaultToStar = 0x4,
            Init_DefaultToFolder = 0x8,
            NoUserSettings = 0x10,
            NoTruncate = 0x20,
            Verify = 0x40,
            RemapRunDll = 0x80,
            NoFixUps = 0x100,
            IgnoreBaseClass = 0x200
        }

        [DllImport("Shlwapi.dll", CharSet = CharSet.Auto, SetLastError = true)]
        private static extern uint AssocQueryString(AssocF flags, AssocStr str, string pszAssoc, string pszExtra, [Out] StringBuilder pszOut, [In][Out] ref uint pcchOut);

        /// <summary>
        /// The first call only gets the needed length in pcchOut, which includes the terminating
        /// NUL; the second fills a buffer of that size.
        /// </summary>
        public static string FileExtentionInfo(AssocStr assocStr, string extType)
        {
            //Used to get Info of a files' extension.
            uint pcchOut = 0;
            // Return codes are not checked; on failure the result is an empty string.
            AssocQueryString(AssocF.Verify, assocStr, extType, null, null, ref pcchOut);

            StringBuilder pszOut = new StringBuilder((int)pcchOut);
            AssocQueryString(AssocF.Verify, assocStr, extType, null, pszOut, ref pcchOut);

            return pszOut.ToString();
        }
        #endregion
        #region WriteSafeFile
        /// <summary>
        /// The method name says "WriteSafe", but both readers only read. FileShare.ReadWrite lets
        /// another process keep the file open for writing.
        /// </summary>
        public static string[] WriteSafeFileReadAllLines(string path, Encoding encoding)
        {
            /*
                This method opens a text file using a FileShare mode that does not cause IOExceptions, if the file is already
                opened by another process for writing. We return an array of strings, just like File.ReadAllLines does.

                by reading all the available lines when the file is opened in order to avoid locking the file for more than necessary
            */

            using (FileStream fileStream = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            using (StreamReader streamReader = new StreamReader(fileStream, encoding))
            {
                List<string> fileLines = new List<string>();

                while (!streamReader.EndOfStream)
                {
                    fileLines.Add(streamReader.ReadLine());
                }

                return fileLines.ToArray();
            }
        }

        public static string WriteSafeFileReadAllText(string path, Encoding encoding)
        {
            /*
                This method opens a text file using a FileShare mode that does not cause IOExceptions, if the file is already
                opened by another process for writing.

                by reading all content when the file is opened in order to avoid locking the file for more than necessary
            */

            using (FileStream fileStream = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            using (StreamReader streamReader = new StreamReader(fileStream, encoding))
            {
                return streamReader.ReadToEnd();
            }
        }
        #endregion
        #region SameFiles
        /// <summary>
        /// Vérifie si les deux fichiers passés en paramètres ont exactement le même contenu.
        /// Retourne vrai si le nbr de lignes, les caractères et sauts de lignes sont identiques. 
        /// </summary>
        /// <param name="aFirstFile">Chemin complet du premier fichier à comparé.</param>
        /// <param name="aSecondFile">Chemin complet du second fichier à comparé.</param>
        /// <returns>Vrai si le contenu des deux fichiers est identique, sinon faux.</returns>
        static public bool SameFiles(string aFirstFile, string aSecondFile)
        {
            StreamReader s1 = null;
            StreamReader s2 = null;
            bool identique = true;
            try
            {
                s1 = new StreamReader(aFirstFile);
                s2 = new StreamReader(aSecondFile);
                if (s1.EndOfStream && s2.EndOfStream)
                {
                    identique = true;
                }
                else
                {
                    //on vérifie la taille des deux fichiers afin d'accélérer la comparaison
                    if (s1.BaseStream.Length != s2.BaseStream.Length)
                        identique = false;
                    // comparaison ligne à ligne tant que les fichiers ne sont pas fini
                    while (!(s1.EndOfStream || s2.EndOfStream) && identique)
                        identique = s1.ReadLine() == s2.ReadLine();
                }
            }
            catch
            {
                throw new Exception("Fonction SameFiles : Erreur lors de la lecture d'un fichier");
            }
            finally
            {
                if (s1 != null) s1.Close();
                if (s2 != null) s2.Close();
            }

            return identique;
        }
        #endregion
        #region LastIndexOf
        /// <summary>
        /// When the substring is absent, this returns aString.Length instead of -1, so the result
        /// can be used directly as a Substring length.
        /// </summary>
        static public int LastIndexOf(string aString, string aSubStr)
        {
            int index = aString.LastIndexOf(aSubStr);
            if (index == -1)
                return aString.Length;
            else
                return index;
        }

        static public int LastIndexOf(string aString, char aChar)
        {
            int index = aString.LastIndexOf(aChar);
            if (index == -1)
                return aString.Length;
            else
                return index;
        }
        #endregion
        #region IndexOf
        /// <summary>
        /// Returns the first matching index, or -1. The counter has already moved past the match,
        /// which the decrement undoes.
        /// </summary>
        public static int IndexOf(string[] aArray, string aValue)
        {
            int index = 0;
            bool found = false;
            while (!found && index < aArray.Length)
            {
                found = aArray[index] == aValue;
                index++;
            }
            if (found)
                return (--index);//décrémentation pour que l'index soit bon
            else
                return -1;
        }

        public static int IndexOf(int[] aArray, int aValue)
        {
            int index = 0;
            bool found = false;
            while (!found && index < aArray.Length)
            {
                found = aArray[index] == aValue;
                index++;
            }
            if (found)
                return (--index);//décrémentation pour que l'index soit bon
            else
                return -1;
        }

        /// <summary>
        /// The comparison is exact, so NaN is never found and values differing by rounding do not
        /// match.
        /// </summary>
        public static int IndexOf(double[] aArray, double aValue)
        {
            int index = 0;
            bool found = false;
            while (!found && index < aArray.Length)
            {
                found = aArray[index] == aValue;
                index++;
            }
            if (found)
                return (--index);//décrémentation pour que l'index soit bon
            else
                return -1;
        }
        #endregion
        #region TrimStringArray
        /// <summary>
        /// A null element throws NullReferenceException.
        /// </summary>
        static public void TrimStringArray(ref string[] aArray)
        {
            //efface les espaces à gauche et à droite de chaque case du tableau.
            for (int idx = 0; idx < aArray.Length; idx++)
                aArray[idx] = aArray[idx].Trim();
        }
        #endregion
        #region TimeSpanToString
        /// <summary>
        /// Adding the span to day one shows hours 0 to 23 of the last day. For example, 26:30 gives
        /// 02:30 with format "HH:mm". Parsing "01.01.0001" depends on the current culture's date
        /// format.
        /// </summary>
        static public string TimeSpanToString24(TimeSpan aTimeSpan, string Format)
        {
            //Conversion d'un TimeSpan en string en forçant un affichage de l'heure de 0 à 23
            DateTime aDate = DateTime.Parse("01.01.0001"); // on positionne le jour par défaut
            aDate = aDate.Add(aTimeSpan);
            return aDate.ToString(Format);
        }
        #endregion
        #region ArrayContains
        /// <summary>
        /// A null array returns false. The case-insensitive branch uses ToUpper with the current
        /// culture.
        /// </summary>
        static public bool IsInStringArray(string aString, string[] aStrArray, bool CaseSensitive)
        {
            bool found = false;
            int idx = 0;
            if (aStrArray != null)
            {
                while (!found && idx < aStrArray.Length)
                {
                    if (CaseSensitive)
                        found = aString == aStrArray[idx];
                    else
                        found = aString.ToUpper() == aStrArray[idx].ToUpper();
                    idx++;
                }
            }
            return found;
        }
        #endregion
        #region GetFiles
        /// <summary>
        /// Both lists are comma separated. Extensions to exclude must include the dot, such as
        /// ".bak", and match case exactly. A file matched by two patterns is added twice.
        /// </summary>
        static public List<string> GetFiles(string path, string searchPattern, string excludeExtension, SearchOption searchOption)
        {
            List<string> files = new List<string>();
            string[] SearchPatterns = searchPattern.Split(',');
            TrimStringArray(ref SearchPatterns);
            string[] excludeExtensions = excludeExtension.Split(',');
            TrimStringArray(ref excludeExtensions);
            foreach (string pattern in SearchPatterns)
            {
                foreach (string fichier in Directory.GetFiles(path, pattern, searchOption))
                {
                    if (!ArrayContains(excludeExtensions, Path.GetExtension(fichier)))
                        files.Add(fichier);
                }
            }
            return files;
        }

        public static bool ArrayContains(string[] aArray, string aValue)
        {
            bool found = false;
            int idx = 0;
            while (!found && idx < aArray.Length)
            {
                found = aArray[idx] == aValue;
                idx++;
            }
            return found;
        }
        #endregion
        #region CmdShell
        /// <summary>
        /// Returns true once cmd.exe has started; the command's own result is not awaited. The
        /// command and arguments go into the cmd line as is, so quoting is up to the caller.
        /// </summary>
        static public bool CmdShell(string command, string arguments)
        {
            bool retour = false;
            Process proc = new Process();
            try
            {
                ProcessStartInfo startInfo = new ProcessStartInfo();
                startInfo.WindowStyle = ProcessWindowStyle.Hidden;
                startInfo.FileName = "cmd.exe";
                startInfo.Arguments = string.Format("/C {0} {1}", command, arguments);
                proc.StartInfo = startInfo;
                proc.Start();
                retour = true;
            }
            catch
            {
                retour = false;
            }

            return retour;
        }
        #endregion
        #region Shell
        //Mise en attente + retour ExitCode
        static public int Shell(string app, string args)
        {
            // Returns the started process id, 1 if the id cannot be read (for example when no new
            // process was created), or -1 if the start fails. It does not wait.
            Process proc = new Process();
            int procId;

            try
            {
                // Mono's shell opens no document, URL or mail on Unix: the desktop's opener gets them, with '/'.
                if (Environment.OSVersion.Platform == PlatformID.Unix && args == "" && !app.EndsWith(".exe", StringComparison.OrdinalIgnoreCase))
                {
                    args = "\"" + app.Replace('\\', '/') + "\"";
                    app = "xdg-open";
                }
                proc.StartInfo.FileName = app;
                if (args != "")
                {
                    proc.StartInfo.Arguments = args;
                }
                proc.Start();
                try
                {
                    procId = proc.Id;
                }
                catch
                {
                    procId = 1;
                }
                proc.Close();
                return procId;
            }
            catch
            {
                return -1;
            }
        }

        /// <summary>
        /// The parts are joined with single spaces and are not quoted, so a part containing a space
        /// becomes two arguments.
        /// </summary>
        static public int Shell(string app, params string[] args)
        {
            string sep = "";
            StringBuilder parameters = new StringBuilder();
            foreach (string s in args)
            {
                parameters.Append(sep);
                parameters.Append(s);
                sep = " ";
            }
            return Shell(app, parameters.ToString());
        }
        #endregion
        #region Shell WithUserCredentials
        /// <summary>
        /// Starting with a user name requires UseShellExecute false. The password is copied
        /// character by character into a SecureString.
        /// </summary>
        static public int Shell(string app, string args, string userName, string password)
        {
            Process proc = new Process();
            int procId;

            try
            {
                proc.StartInfo.FileName = app;
                if (args != "")
                {
                    proc.StartInfo.Arguments = args;
                }
                proc.StartInfo.UserName = userName;
                proc.StartInfo.Password = new System.Security.SecureString();
                foreach (char c in password)
                {
                    proc.StartInfo.Password.AppendChar(c);
                }
                proc.StartInfo.UseShellExecute = false;
                proc.Start();
                try
                {
                    procId = proc.Id;
                }
                catch
                {
                    procId = 1;
                }
                proc.Close();
                return procId;
            }
            catch
            {
                return -1;
            }
        }

        static public int Shell(string app, string userName, string password, params string[] args)
        {
            string sep = "";
            StringBuilder parameters = new StringBuilder();
            foreach (string s in args)
            {
                parameters.Append(sep);
                parameters.Append(s);
                sep = " ";
            }
            return Shell(app, parameters.ToString(), userName, password);
        }
        #endregion
        #region ShellAndWait
        /// <summary>
        /// Blocks the caller until the process exits; returns -1 when the start fails.
        /// </summary>
        static public int ShellAndWait(string App, string Args)
        {
            Process proc = new Process();
            try
            {
                proc.StartInfo.FileName = App;
                if (Args != "")
                {
                    proc.StartInfo.Arguments = Args;
                }
                proc.Start();
                proc.WaitForExit();//On attend la fin du processus
                int ExitCode = proc.ExitCode;
                proc.Close();
                return ExitCode;
            }
            catch
            {
                return -1;
            }
        }
        #endregion
        #region KillProcess
        /// <summary>
        /// A missing process or one that cannot be killed is ignored without error.
        /// </summary>
        static public void KillProcess(int ProcessId)
        {
            try
            {
                Process proc = Process.GetProcessById(ProcessId);
                proc.Kill();
                proc.Close();
            }
            catch
            {

            }
        }
        #endregion
        #region ProcessRunning
        /// <summary>
        /// The name is given without ".exe"; the current process counts if its name matches.
        /// </summary>
        static public bool ProcessRunning(string aProcessName)
        {
            //retourne vrai si il y a au moins 1 processus en cours
            return Process.GetProcessesByName(aProcessName).Length != 0;
        }
        #endregion
        #region NewerVersion
        static public bool NewerVersion(string checkVersionPath, string assemblyFilePath)
        {
            //check la nouvelle version en comparant les versions des Assembly ( version réseau > actuelle)
            int maxPart = 4;
            int[] netVersion = new int[maxPart];
            int[] localVersion = new int[maxPart];
            string fileName = Path.GetFileName(assemblyFilePath);
            string netFilePath = checkVersionPath + "\\" + fileName;
            FileVersionInfo localFileVersion;
            FileVersionInfo netFileVersion;

            if (File.Exists(netFilePath))
            {
                netFileVersion = FileVersionInfo.GetVersionInfo(netFilePath);
                localFileVersion = FileVersionInfo.GetVersionInfo(assemblyFilePath);

                //on place les 4 parts de la version dans un tableau
                netVersion[0] = netFileVersion.ProductMajorPart;
                netVersion[1] = netFileVersion.ProductMinorPart;
                netVersion[2] = netFileVersion.ProductBuildPart;
                netVersion[3] = netFileVersion.ProductPrivatePart;

                localVersion[0] = localFileVersion.ProductMajorPart;
                localVersion[1] = localFileVersion.ProductMinorPart;
                localVersion[2] = localFileVersion.ProductBuildPart;
                localVersion[3] = localFileVersion.ProductPrivatePart;

                //comparaison des version réseaux et locale
                int idx = 0;
                bool greater = false;
                bool Smaller = false;
                while (idx < maxPart && !greater && !Smaller)
                {
                    //V1.0.0.0 < V1.1.0.0
                    greater = netVersion[idx] > localVersion[idx];
                    Smaller = netVersion[idx] < localVersion[idx];
                    idx++;
                }
                return greater;
            }
            else
                return false;
        }

        /// <summary>
        /// The local file is renamed before the copy, since a running assembly can be renamed but
        /// not overwritten. If the copy fails, the file stays under "_old" and the original path is
        /// empty.
        /// </summary>
        static public bool GetNewerVersion(string checkVersionPath, string assemblyFilePath, out string errMsg)
        {
            errMsg = "";
            string fileName = Path.GetFileName(assemblyFilePath);
            string LocalOldPath = Path.GetDirectoryName(assemblyFilePath) + "\\" + fileName + "_old";
            try
            {
                //effacement de l'ancien fichier
                if (File.Exists(LocalOldPath))
                {
                    File.Delete(LocalOldPath);
                }
                // on renomme le local
                File.Move(assemblyFilePath, LocalOldPath);
                //et dans on copie le nouveau
                File.Copy(checkVersionPath + "\\" + fileName, assemblyFilePath);
                return true;
            }
            catch (Exception ex)
            {
                errMsg = ex.Message;
                return false;
            }
        }
        #endregion
#endregion
        #region InputStringToByteArray
        /// <summary>
        /// Convertit un string '0' et '1' en binaire sous forme de tableau de byte de mêmes longueur
        /// </summary>
        /// <param name="aString"></param>
        /// <returns></returns>
        static public byte[] InputStringToByteArrayBin(string aString)
        {
            string strBin = "";
            string strDim = "";
            byte[] retour;
            int idx;

            foreach (Char c in aString)
            {
                //on met chaque caractère en binaire de 4 digits

                if (Char.IsNumber(c))
                {
                    strDim = Convert.ToString(byte.Parse(c.ToString()), 2);
                }
                if (Char.IsLetter(c))
                {
                    // A letter maps to its position plus 10, so 'A' is 10 and 'F' is 15. Letters
                    // past 'F' give more than 4 bits and lengthen the result.
                    strDim = Convert.ToString(Char.ToUpper(c) - 65 + 10, 2);
                }
                // A character that is neither a digit nor a letter reuses the previous strDim, and
                // at the start that is an empty string padded to "0000".
                strBin = strBin + strDim.PadLeft(4, '0');
                //pour chaque case, on répète la valeur de la case précédente si elle n'a pas le bon nombre de digit
            }
            retour = new byte[strBin.Length];
            idx = strBin.Length - 1;
            // on met le retour dans l'ordre inverse de la string du string
            foreach (Char c in strBin)
            {
                retour[idx] = byte.Parse(c.ToString());
                idx--;
            }
            return retour;
        }
        #endregion
        #region GetForeColorFromBackColor
        public static System.Drawing.Color GetForeColorFromBackColor(System.Drawing.Color backColor)
        {
            // Pure red, green or blue also get black text even though their sum is below 350. For
            // example, (255,0,0) has a sum of 255 but still gives black.
            bool isRouge = (backColor.R > 250 && backColor.G < 5 && backColor.B < 5);
            bool isVert = (backColor.R < 5 && backColor.G > 250 && backColor.B < 5);
            bool isBleu = (backColor.R < 5 && backColor.G < 5 && backColor.B > 250);

            bool bCouleurFoncee = (isRouge || isVert || isBleu);
            //On test les couleurs claires.
            if ((backColor.R + backColor.G + backColor.B > 350) || bCouleurFoncee)
                return System.Drawing.Color.Black;
            else
                return System.Drawing.Color.White;
        }
        #endregion
        #region GetFiles
        /// <summary>
        /// Retourne le contenu d'un répertoire, rechercher par l'extension aExt.
        /// </summary>
        /// <param name="path"></param>
        /// <param name="searchPattern"></param>
        /// <param name="searchOption"></param>
        /// <returns></returns>
        public static string[] GetFiles(string path, string searchPattern, string[] exts)
        {
            // Each extension is appended to the pattern; for example, "*" and ".nc" give "*.nc". A
            // file matching several extensions is listed once for each.
            List<string> retour = new List<string>();
            foreach (string ext in exts)
            {
                retour.AddRange(Directory.GetFiles(path, searchPattern + ext));
            }
            return retour.ToArray();
        }
        #endregion
        #region GetImageFromFile
        /// <summary>
        /// The file is copied to a memory stream that stays open with the image, because GDI+ may
        /// still read from the stream when the image is drawn or saved.
        /// </summary>
        public static Image GetImageFromFile(string imagePath)
        {
            Image l_image;
            using (FileStream a_Stream = new FileStream(imagePath, FileMode.Open, FileAccess.Read))
            {
                MemoryStream l_Memory = new MemoryStream();
                a_Stream.CopyTo(l_Memory);
                l_Memory.Position = 0;
                l_image = Image.FromStream(l_Memory);
                a_Stream.Close();
            }
            return l_image;
        }

        #endregion
        #region ExtractIntFromString
        /// <summary>
        /// Returns the first run of digits. For example, "N0042X7" gives 42. With no digits, or
        /// with a run too large for Int32, it returns 0.
        /// </summary>
        public static int ExtractIntFromString(string aString)
        {
            string Temp = "";
            bool ChiffreFini = false;
            bool ChiffreDebut = false;
            int retour;
            for (int i = 0; !ChiffreFini && i < aString.Length; i++)
            {
                if (Char.IsDigit(aString[i]))
                {
                    Temp = Temp + aString[i].ToString();
                    ChiffreDebut = true;
                }

                // The scan stops at the first non-digit after a digit has been seen.
                ChiffreFini = !Char.IsDigit(aString[i]) & ChiffreDebut;
            }
            Int32.TryParse(Temp, out retour);
            return retour;
        }
        #endregion
        #region HasReadPermissionOnDir
        private static readonly bool IsMono = Type.GetType("Mono.Runtime") != null;

        /// <summary>
        /// Check si l'utilisateur a le droit de lire le répertoire.
        /// </summary>
        /// <param name="path"></param>
        /// <returns></returns>
        public static bool HasReadPermissionOnDir(string path, string extdnc)
        {
            // Mono has no Windows ACLs (GetAccessControl throws): opening the IdentLine file tells.
            if (IsMono)
            {
                try { File.OpenRead(path + @"\IdentLine" + extdnc).Dispose(); return true; }
                catch { return false; }
            }
            var readAllow = false;
            var readDeny = false;
            try
            {
                var accessControlList = System.IO.Directory.GetAccessControl(path);
                if (accessControlList == null)
                    return false;
                //On récupère les droits enregistré pour le répertoire
                var accessRules = accessControlList.GetAccessRules(true, true, typeof(System.Security.Principal.SecurityIdentifier));
                if (accessRules == null)
                    return false;

                //Pour chaque droit, on test si l'user courant à le droit de lecture 
                foreach (FileSystemAccessRule rule in accessRules)
                {
                    if ((FileSystemRights.Read & rule.FileSystemRights) != FileSystemRights.Read)
                        continue;

                    if (rule.AccessControlType == AccessControlType.Allow)
                        readAllow = true;

                    else if (rule.AccessControlType == AccessControlType.Deny)
                        readDeny = true;
                }
                // Si il y a le droit de lire, on peu ouvrir un fichier du répertoire
                // sinon une exception sera déclenché dans le try de la fonction HasReadPermissionOnDir
                if (readAllow)
                    File.OpenRead(path + @"\IdentLine" + extdnc).Close();
                
                return readAllow && !readDeny;
            }
            catch
            {
                return false;
            }
        }
        #endregion
        #region HasWritePermissionOnDir
        /// <summary>
        /// Check si l'utilisateur a le droit d'ecrire sur le repertoire.
        /// .NETで、対象のディレクトリにユーザーが書込み権限があるか判定する
        /// </summary>
        /// <param name="path"></param>
        /// <returns></returns>
        public static bool HasWritePermissionOnDir(string path)
        {
            // Mono has no Windows ACLs: it sets the ReadOnly attribute from the user's write access.
            if (IsMono)
                return Directory.Exists(path) && (File.GetAttributes(path) & FileAttributes.ReadOnly) == 0;
            var writeAllow = false;
            var writeDeny = false;
            try
            {
                var accessControlList = System.IO.Directory.GetAccessControl(path);
                if (accessControlList == null)
                    return false;
                //On récupère les droits enregistré pour le répertoire
                var accessRules = accessControlList.GetAccessRules(true, true, typeof(System.Security.Principal.SecurityIdentifier));
                if (accessRules == null)
                    return false;

                WindowsIdentity currentUser = WindowsIdentity.GetCurrent();
                //Pour chaque droit, on test si l'user courant à le droit d'écriture 
                foreach (FileSystemAccessRule rule in accessRules)
                {
                    if ((FileSystemRights.Write & rule.FileSystemRights) != FileSystemRights.Write)
                        continue;

                    if (!rule.IdentityReference.Equals(currentUser.User) && (currentUser.Groups == null || !currentUser.Groups.Contains(rule.IdentityReference)))
                        continue;

                    if (rule.AccessControlType == AccessControlType.Allow)
                        writeAllow = true;

                    else if (rule.AccessControlType == AccessControlType.Deny)
                        writeDeny = true;
                }
                return writeAllow && !writeDeny;
            }
            catch
            {
                return false;
            }
        }
        #endregion
    }
    #region Mutex
    /// <summary>
    /// Keep the instance alive while the application runs, and Dispose it at exit so the named
    /// mutex is released.
    /// </summary>
    public class SingleInstanceApp : IDisposable
    {
        private Mutex _siMutex = null;

        private bool _siMutexOwned = false;

        public SingleInstanceApp(string name)
        {
            _siMutex = new Mutex(false, name);
            _siMutexOwned = false;
        }

        public bool IsRunning()
        {
            // A zero wait tries once without blocking. An abandoned mutex throws
            // AbandonedMutexException, which is not caught here.
            _siMutexOwned = _siMutex.WaitOne(0, true);
            return !_siMutexOwned;
        }

        public void Dispose()
        {
            // ReleaseMutex must run on the thread that acquired the mutex; calling Dispose from
            // another thread throws.
            if (_siMutexOwned)
            {
                _siMutex.ReleaseMutex();
            }
        }
    }
    #endregion
}
