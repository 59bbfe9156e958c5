/*
 * Describes a file sitting in the trash folder and, from its name alone, recovers when it was
 * trashed, the name without that timestamp, and the pot prefix. It expects the "_yyyyMMdd_HHmmss"
 * suffix that Serveur.GetTrashPath appends. Deletion goes through the pot's Serveur so the
 * server's WriteMode decides how it happens.
 */
using brideRia;
using System;

namespace DncnetPlugin
{
    public class TrashFile : BaseFile
    {
        private DateTime fTrashDate;
        private string fFileNameWithoutDate;
        private string fPotName;

        #region Constructor
        public TrashFile(string filePath)
            : base(filePath, string.Empty)
        {
            SetFileNameParts();
        }
        #endregion


        #region Properties
        public DateTime TrashDate
        {
            get { return fTrashDate; }
        }

        public string FileNameWithoutDate
        {
            get { return fFileNameWithoutDate; }
        }

        public string PotName
        {
            get { return fPotName; }
        }
        #endregion


        /// <summary>
        /// fFilePath is the path handed to the constructor through BaseFile.
        /// </summary>
        public bool Delete(DncPot dncPot, out string errMsg)
        {
            return dncPot.Serveur.DeleteFile(fFilePath, out errMsg);
        }

        /// <summary>
        /// Example: "P1-FOO_BAR_&lt;8 digits&gt;_&lt;6 digits&gt;" gives FileNameWithoutDate
        /// "P1-FOO_BAR" and PotName "P1", with the two digit groups read as date and time.
        /// </summary>
        private void SetFileNameParts()
        {
            var filenameParts = fFileNameWithoutExt.Split('_');
            if (filenameParts.Length >= 3 && filenameParts[filenameParts.Length - 2].Length == 8 && filenameParts[filenameParts.Length - 1].Length == 6)
            {
                int year, month, day, hour, minute, second;
                // A part that fails to parse stays 0, and a zero month or day then makes the
                // DateTime constructor throw, which the catch turns into MinValue.
                int.TryParse(filenameParts[filenameParts.Length - 2].Substring(0, 4), out year);
                int.TryParse(filenameParts[filenameParts.Length - 2].Substring(4, 2), out month);
                int.TryParse(filenameParts[filenameParts.Length - 2].Substring(6, 2), out day);
                int.TryParse(filenameParts[filenameParts.Length - 1].Substring(0, 2), out hour);
                int.TryParse(filenameParts[filenameParts.Length - 1].Substring(2, 2), out minute);
                int.TryParse(filenameParts[filenameParts.Length - 1].Substring(4, 2), out second);
                try
                {
                    fTrashDate = new DateTime(year, month, day, hour, minute, second);
                }
                catch
                {
                    fTrashDate = DateTime.MinValue;
                }

            }
            else
            {
                fTrashDate = DateTime.MinValue;
            }
            fFileNameWithoutDate = string.Empty;
            if (filenameParts.Length > 0)
            {
                // The last two parts are always dropped, even when no date was recognised: "A_B"
                // gives an empty string, as does a name without any underscore.
                for (int i = 0; i < filenameParts.Length - 2; i++)
                {
                    fFileNameWithoutDate += filenameParts[i] + "_";
                }
                fFileNameWithoutDate = fFileNameWithoutDate.TrimEnd('_');
            }

            fPotName = "";
            // Everything before the first "-" in the whole name; empty when there is no "-".
            if (fFileNameWithoutExt.IndexOf('-') > -1)
                fPotName = fFileNameWithoutExt.Substring(0, fFileNameWithoutExt.IndexOf('-'));
        }
    }
}
