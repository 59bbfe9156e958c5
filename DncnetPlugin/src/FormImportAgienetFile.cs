/*
 * Lists the .JOR files in AgienetPath that contain a .LONGNAME declaration, and builds for each
 * one the set of files that go with it. Entering a row shows which of those files exist and sets
 * okToProceed only when every one is present. A double-click or Ok then zips the set, moves the
 * archive into the server input directory under a name prefixed with the machine name, and deletes
 * the source files. Grid rows are added by enumerating matchedFiles, while fileNames is keyed by
 * the position at which each entry was added, so the two line up only while that enumeration
 * follows insertion order.
 */
using syreTix;
using Ionic.Zip;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace DncnetPlugin
{
    public partial class FormImportAgienetFile : Form
    {
        public string MachineName { get; set; }
        public Serveur CurrentServer { get; set; }
        public string AgienetPath { get; set; }

        /// <summary>
        /// Group 1 captures the text between .LONGNAME and the semicolon, which may be letters,
        /// digits, underscore, colon, dot, dash or whitespace; it is matched case-insensitively
        /// against the whole file text.
        /// </summary>
        public const string LONGFILENAMEMATCHSTRING = ".LONGNAME[\\s]+([A-Za-z0-9_:\\.\\-\\s]+);";
        /// <summary>
        /// Applied to each line separately; group 1 is the imported file name that follows the
        /// IMPORT COUNT_n token.
        /// </summary>
        public const string USINGFILENAMEMATCHSTRING = "^AGIE.USING_[0-9]+ IMPORT COUNT_[0-9]+[\\s]+([A-Za-z0-9_\\-\\.]+);$";

        private Dictionary<string, string> matchedFiles = new Dictionary<string, string>();
        /// <summary>
        /// Maps a grid row index to the file names bundled for that row.
        /// </summary>
        private Dictionary<int, List<string>> fileNames = new Dictionary<int, List<string>>();
        /// <summary>
        /// Set by ShowFiles for the row last entered; ImportFile refuses to run while it is false.
        /// </summary>
        private bool okToProceed;

        public FormImportAgienetFile()
        {
            InitializeComponent();
        }

        private void FormImportAgienetFile_Load(object sender, EventArgs e)
        {
            Translate();
            GetAgienetFiles();
        }

        private void dgvFilesToChoose_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            // A RowIndex of -1 is the column header row, so header double-clicks are ignored.
            if (e.RowIndex > -1)
            {
                ImportFile();
            }
        }

        private void dgvFilesToChoose_RowEnter(object sender, DataGridViewCellEventArgs e)
        {
            tbFiles.Text = ShowFiles(e.RowIndex);
        }

        private void Translate()
        {
            this.Text = this.MachineName + "- " + Globals.Lang.GetMsg("FormImportAgienetFileTitle");
            btnClose.Text = Globals.Lang.GetMsg("btnClose");
            dgvFilesToChoose.Columns[0].HeaderText = Globals.Lang.GetMsg("FormImportAgienetFileShortFilename");
            dgvFilesToChoose.Columns[1].HeaderText = Globals.Lang.GetMsg("FormImportAgienetFileLongFilename");
        }

        private void btnOk_Click(object sender, EventArgs e)
        {
            ImportFile();
        }

        private void GetAgienetFiles()
        {
            IEnumerable<FileData> agieFiles = FastDirectoryEnumerator.EnumerateFiles(AgienetPath);

            matchedFiles.Clear();
            dgvFilesToChoose.Rows.Clear();

            foreach (FileData f in agieFiles)
            {
                if (f.Name.EndsWith(".JOR"))
                {
                    StreamReader sr = new StreamReader(f.Path);
                    String file = sr.ReadToEnd();
                    sr.Close();
                    Match m = Regex.Match(file, LONGFILENAMEMATCHSTRING, RegexOptions.IgnoreCase);
                    if (m.Groups.Count > 1)
                    {
                        // The key drops the four-character extension, so "PART1.JOR" becomes
                        // "PART1".
                        matchedFiles.Add(f.Name.Substring(0, f.Name.Length - 4), m.Groups[1].Value);

                        List<string> fileList = new List<string>();
                        // Replaces the last character of the name, so "PART1.JOR" adds
                        // "PART1.JOB".
                        fileList.Add(f.Name.Substring(0, f.Name.Length - 1) + "B");
                        fileList.Add(f.Name);
                        string[] lines = file.Split(new[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);
                        foreach (string s in lines)
                        {
                            m = Regex.Match(s, USINGFILENAMEMATCHSTRING, RegexOptions.IgnoreCase);
                            if (m.Groups.Count > 1)
                            {
                                // Each imported name is added along with a copy whose last
                                // character is replaced by R, so "SUB.JOB" also adds "SUB.JOR".
                                fileList.Add(m.Groups[1].Value);
                                fileList.Add(m.Groups[1].Value.Substring(0, m.Groups[1].Value.Length - 1) + "R");
                            }
                        }
                        // The key is the zero-based position of this entry in matchedFiles, which
                        // is the row it is expected to occupy.
                        fileNames.Add(matchedFiles.Count - 1, fileList);
                    }
                }
            }
            List<DataGridViewRow> rows = new List<DataGridViewRow>();

            foreach (var m in matchedFiles)
            {
                rows.Add(new DataGridViewRow());
                rows[rows.Count - 1].CreateCells(dgvFilesToChoose, m.Key, m.Value);
            }

            dgvFilesToChoose.Rows.AddRange(rows.ToArray());
            
        }

        private string ShowFiles(int rowIndex)
        {
            StringBuilder retVal = new StringBuilder();
            // The first line shows the long name from column 1.
            retVal.Append(string.Format("{0}:{1}", dgvFilesToChoose.Rows[rowIndex].Cells[1].Value, Environment.NewLine));
            okToProceed = false;
            List<string> names = new List<string>();

            if (fileNames.TryGetValue(rowIndex, out names))
            {
                okToProceed = true;
                foreach (string name in names)
                {
                    // Each file is shown with "+" when present and "!" when missing.
                    bool exists = File.Exists(AgienetPath + "\\" + name);
                    retVal.Append(string.Format("{0} {1}{2}", exists ? "+" : "!", name, Environment.NewLine));
                    // A single missing file makes this false; a row with no list leaves it false
                    // from the reset above.
                    okToProceed = okToProceed && exists;
                }
                retVal.Append(string.Format("{0}{1}", Environment.NewLine, Globals.Lang.GetMsg("msg_52")));
            }
            return retVal.ToString();
        }

        private void ImportFile()
        {
            bool createdFile = false;

            try
            {
                if (okToProceed)
                {
                    if (dgvFilesToChoose.SelectedRows.Count > 0)
                    {
                        int selectedIndex = dgvFilesToChoose.SelectedRows[0].Index;
                        List<string> names = new List<string>();

                        if (fileNames.TryGetValue(selectedIndex, out names))
                        {
                            DialogResult loadName = MessageBox.Show(Globals.Lang.GetMsg("msg_50", (string)dgvFilesToChoose.SelectedRows[0].Cells[1].Value), Globals.Lang.GetMsg("FormImportAgienetFileTitle"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
                            if (loadName == DialogResult.Yes)
                            {
                                // The temporary archive is written to the current working
                                // directory and named after the long name plus the server's ExtDnc
                                // suffix.
                                string fileTempName = string.Format(@".\{0}.zip{1}", (string)dgvFilesToChoose.SelectedRows[0].Cells[1].Value, CurrentServer.ExtDnc);
                                string fileName = CurrentServer.InputDir + "\\" + MachineName + "-" + (string)dgvFilesToChoose.SelectedRows[0].Cells[1].Value + ".zip" + CurrentServer.ExtDnc;
                                using (ZipFile zip = new ZipFile(fileTempName))
                                {
                                    foreach (string name in names)
                                    {
                                        zip.AddFile(AgienetPath + "\\" + name).FileName = name;
                                    }
                                    zip.Save();
                                    // The archive is moved only after Save has finished, so it
                                    // appears under its final name in the input directory with its
                                    // full content.
                                    File.Move(fileTempName, fileName);
                                    foreach (string name in names)
                                    {
                                        // Source files are deleted only after the save and the
                                        // move have succeeded; an exception before this point
                                        // leaves them in place.
                                        File.Delete(AgienetPath + "\\" + name);
                                    }
                                    createdFile = true;
                                }


                            }
                        }
                    }
                }
                else
                {
                    MessageBox.Show(Globals.Lang.GetMsg("msg_54"), Globals.Lang.GetMsg("FormImportAgienetFileTitle"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(Globals.Lang.GetMsg("msg_51", ex.Message), Globals.Lang.GetMsg("FormImportAgienetFileTitle"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            // The form closes only after a completed import; if the user answers No, or an error
            // is reported, it stays open.
            if (createdFile)
            {
                Close();
            }
        }
    }
}
