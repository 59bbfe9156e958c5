/*
 * Erreurs scans the server's error directory and keeps a dictionary of ErrFile objects keyed by
 * file name. GetErrFiles and GetFilesNames rescan before returning, while GetErrFileByName only
 * reads the last scan. ErrFile reads a timestamp from the last two underscore-separated parts of
 * its name. It edits a file by moving it into the server's temp directory and then launching an
 * external editor, and it deletes by passing the file to the server's trash.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace DncnetPlugin
{
    public class Erreurs
    {
        private string erreursPath;
        private Serveur fServeur;
        private Dictionary<string, ErrFile> fListErrFiles;
        #region Constructeur
        public Serveur Serveur { get { return fServeur; } }
        public Dictionary<string, ErrFile> ListErrFiles { get { return fListErrFiles; } }

        public Erreurs(Serveur serveur)
        {
            fServeur = serveur;
            erreursPath = serveur.ErrDir;
            // The directory is scanned at construction, so ErrDir must already exist or
            // Directory.GetFiles throws.
            GetErreurs();
        }
        #endregion

        private void GetErreurs()
        {
            // A new dictionary on every scan means files removed from disk since the last call
            // drop out.
            fListErrFiles = new Dictionary<string, ErrFile>();

            foreach (string aPath in System.IO.Directory.GetFiles(erreursPath))
            {
                ErrFile tmp = new ErrFile(aPath, fServeur);
                // Dictionary.Add throws if two paths give the same FileName.
                fListErrFiles.Add(tmp.FileName, tmp);
            }
        }

        public ErrFile[] GetErrFiles()
        {
            GetErreurs();
            return fListErrFiles.Select(file => file.Value).ToArray();
        }

        public string[] GetFilesNames()
        {
            GetErreurs();
            return fListErrFiles.Select(file => file.Key).ToArray();
        }

        public ErrFile GetErrFileByName(string fileName)
        {
            // Does not rescan, and returns null when no entry matches.
            return fListErrFiles.Where(file => file.Key == fileName).Select(file => file.Value).FirstOrDefault();
        }
    }

    public class ErrFile:BaseFile
    {
        private Serveur fServeur;
        private string fTempFilePath;
        private DateTime fErrDate;
        private string fFileNameWithoutDate;

        #region Constructeur
        public DateTime ErrDate { get { return fErrDate; } }
        public string FileNameWithoutDate { get { return fFileNameWithoutDate; } }

        public ErrFile(string filePath,Serveur aServeur) : base(filePath,"")
        {
            fServeur = aServeur;
            // The temp path joins TempDir, the name without extension and the server's ExtEdt, and
            // the editor is given this path.
            fTempFilePath = fServeur.TempDir + @"\" + fFileNameWithoutExt + fServeur.ExtEdt;
            SetFileNameParts();
        }
        #endregion

        public bool Edit(out string errMsg)
        {
            errMsg = "";
            try
            {
                if (Globals.PluginParams.EditorIsDncnetEdit)
                {
                    if (System.IO.File.Exists(Globals.PluginParams.EditExePath))
                    {
                        // The file is moved before the editor starts. A failed move throws inside
                        // MoveToTemp and reaches errMsg through the catch below.
                        MoveToTemp();
                        syreTix.Utils.Shell(Globals.PluginParams.EditExePath, "\"" + fTempFilePath + "\" -DncNetCall true -dncInputDir \"" + fServeur.InputDir + "\" -dncInputExt " + fServeur.ExtEdt);
                        return true;
                    }

                    errMsg = Globals.Lang.GetMsg("msg_23", Globals.PluginParams.EditExePath);
                    return false;
                }

                // Used when the plugin is not set to use its configured editor, with the arguments
                // passed positionally instead of as named options.
                string edtPath = fServeur.BinDir + @"\Dncnet_Edit.exe";
                if (System.IO.File.Exists(edtPath))
                {
                    MoveToTemp();
                    syreTix.Utils.Shell(edtPath, "\"" + fTempFilePath + "\" " + fFileNameWithoutExt + " " + fServeur.ExtEdt + " " + fServeur.InputDir);
                    return true;
                }

                errMsg = Globals.Lang.GetMsg("msg_23", edtPath);
                return false;
            }
            catch(Exception e)
            {
                errMsg = e.Message;
                return false;
            }
        }

        public bool Delete(out string errMsg)
        {
            // The current time is passed to the server's trash along with the file path.
            return (fServeur.TrashFile(fFilePath, DateTime.Now, out errMsg));
        }

        private void MoveToTemp()
        {
            string errMsg;
            if(! fServeur.MoveFile(fFilePath, fTempFilePath, out errMsg)) throw new Exception(errMsg);
        }

        private void SetFileNameParts()
        {
            string[] tmp;
            int year = 1, month = 1, day = 1;
            int hour = 0, min = 0, sec = 0;

            // Example: "ab_cd_240315_142530" splits into four parts. The six-character "240315"
            // gives year 2024, month 3 and day 15, "142530" gives 14:25:30, and
            // FileNameWithoutDate becomes "ab_cd".
            tmp = fFileNameWithoutExt.Split('_');
            if (tmp.Length >= 3)
            {
                if (tmp[tmp.Length-2].Length == 6)
                {
                    int.TryParse("20" + tmp[tmp.Length - 2].Substring(0, 2), out year);
                    int.TryParse(tmp[tmp.Length - 2].Substring(2, 2), out month);
                    int.TryParse(tmp[tmp.Length - 2].Substring(4, 2), out day);
                }
                else if (tmp[tmp.Length-2].Length == 8)
                {
                    int.TryParse(tmp[tmp.Length-2].Substring(0, 4), out year);
                    int.TryParse(tmp[tmp.Length-2].Substring(4, 2), out month);
                    int.TryParse(tmp[tmp.Length-2].Substring(6, 2), out day);
                }
                // Without a six-character last part, the time stays at midnight.
                if (tmp[tmp.Length-1].Length == 6)
                {
                    int.TryParse(tmp[tmp.Length-1].Substring(0, 2), out hour);
                    int.TryParse(tmp[tmp.Length-1].Substring(2, 2), out min);
                    int.TryParse(tmp[tmp.Length-1].Substring(4, 2), out sec);
                }

                // A failed TryParse leaves 0, and month 0 or out-of-range values make the DateTime
                // constructor throw, so the date falls back to MinValue.
                try
                {
                    fErrDate = new DateTime(year, month, day, hour, min, sec);
                }
                catch
                {
                    fErrDate = DateTime.MinValue; 
                }
            }
            else
                fErrDate = DateTime.MinValue;

            fFileNameWithoutDate = string.Empty;
            if (tmp.Length > 0)
            {
                // The last two parts are always dropped, even when they held no valid date.
                for (int i = 0; i < tmp.Length - 2; i++)
                {
                    fFileNameWithoutDate = fFileNameWithoutDate + tmp[i] + "_";
                }
                fFileNameWithoutDate = fFileNameWithoutDate.TrimEnd('_');
            }
        }

    }
}
