/*
 * Lists the lines of a program's log files in a details view, newest first. The constructor fills
 * the list in one pass: it chooses the log folder, matches files by the program name and the
 * server's historic extension, reads every matching file and splits each line on tabs.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace DncnetPlugin
{
    /// <summary>
    /// Affiche l'historique d'accès (dossier LOG du pot) d'un programme, le plus récent en tête.
    /// STRICT : le seul fichier du programme ; LARGE : aussi ceux dont le nom commence par le sien
    /// (ses variantes et indices).
    /// </summary>
    public class FormHistoricLog : Form
    {
        private readonly ListView lvLog = new ListView();

        public FormHistoricLog(PotFile potFile, SearchHistoricOptions searchType)
        {
            Text = potFile.FileNameWithoutExt;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(640, 400);
            lvLog.Dock = DockStyle.Fill;
            lvLog.View = View.Details;
            lvLog.FullRowSelect = true;
            lvLog.Columns.Add(Globals.Lang.GetMsg("Modified"), 150);
            lvLog.Columns.Add("User", 120);
            lvLog.Columns.Add("Action", 100);
            lvLog.Columns.Add(Globals.Lang.GetMsg("Filename"), 250);
            Controls.Add(lvLog);

            // A program in a sub-pool uses the LOG folder under the directory of its file name,
            // combined with the pot path; any other program uses the pot's own log path.
            string logDir = potFile.IsInSubPool
                ? Path.Combine(potFile.DncPot.DncPath, Path.GetDirectoryName(potFile.FileName), "LOG")
                : potFile.DncPot.DncLogPath;
            string ext = potFile.DncPot.Serveur.ExtHistoric;
            string name = Path.GetFileName(potFile.FileNameWithoutExt);
            // A missing folder leaves the list empty instead of failing.
            if (!Directory.Exists(logDir))
                return;
            // With name "P100" and extension ".log", STRICT searches for "P100.log" and LARGE for
            // "P100*.log".
            var files = Directory.GetFiles(logDir, name + (searchType == SearchHistoricOptions.STRICT ? string.Empty : "*") + ext);
            // Lines with fewer than three tab fields are skipped, and the sort compares the first
            // field as a string, so newest-first holds only while that text sorts in time order.
            var lines = from file in files
                        from line in syreTix.Utils.WriteSafeFileReadAllLines(file, System.Text.Encoding.Default)
                        let fields = line.Split('\t')
                        where fields.Length >= 3
                        orderby fields[0] descending
                        select new ListViewItem(new[] { fields[0], fields[1], fields[2], Path.GetFileNameWithoutExtension(file) });
            lvLog.Items.AddRange(lines.ToArray());
        }
    }
}
