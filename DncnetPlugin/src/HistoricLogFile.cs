/*
 * Reads a tab-separated event log and keeps the latest import date and user, plus a count and last
 * date for uploads and for downloads. The private constructor gives an instance whose values are
 * all null, and it is shared as a static empty value. The path constructor fills the values in one
 * pass over the lines, read in the system default encoding.
 */
using System;
using System.Globalization;
using System.IO;

namespace DncnetPlugin
{
    /// <summary>
    /// Historique d'accès d'un programme (dossier LOG du pot) : une ligne par événement,
    /// "yyyy-MM-dd HH:mm:ss\tutilisateur\tIMPORT|UPLOAD|DOWNLOAD".
    /// Sans fichier, toutes les valeurs restent nulles.
    /// </summary>
    public class HistoricLogFile
    {
        public static readonly HistoricLogFile EMPTY_HISTORIC_LOG_FILE = new HistoricLogFile();

        public DateTime? LastImportDate { get; private set; }
        public string UserLastImport { get; private set; }
        public int? UploadCounter { get; private set; }
        public DateTime? LastUploadDate { get; private set; }
        public int? DownloadCounter { get; private set; }
        public DateTime? LastDownloadDate { get; private set; }

        private HistoricLogFile() { }

        public HistoricLogFile(string filePath)
        {
            if (!File.Exists(filePath))
                return;
            // Counters are set to zero only when the file exists, so an existing file with no
            // valid line gives 0 rather than null, while the dates stay null.
            UploadCounter = 0;
            DownloadCounter = 0;
            foreach (string line in syreTix.Utils.WriteSafeFileReadAllLines(filePath, System.Text.Encoding.Default))
            {
                string[] fields = line.Split('\t');
                DateTime date;
                // A line with fewer than three tab fields, or a date not in exactly this format,
                // is skipped and not counted. Fields after the third are ignored.
                if (fields.Length < 3 || !DateTime.TryParseExact(fields[0], "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, out date))
                    continue;
                // The keyword is trimmed and upper-cased, so " upload" still counts, and unknown
                // keywords are ignored. Each match overwrites the date, so a "last" date comes
                // from the last matching line in file order, not the latest in time.
                switch (fields[2].Trim().ToUpper())
                {
                    case "IMPORT":
                        LastImportDate = date;
                        UserLastImport = fields[1];
                        break;
                    case "UPLOAD":
                        UploadCounter++;
                        LastUploadDate = date;
                        break;
                    case "DOWNLOAD":
                        DownloadCounter++;
                        LastDownloadDate = date;
                        break;
                }
            }
        }
    }
}
