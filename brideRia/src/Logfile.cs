/*
 * Wraps log file paths so a file's text can be read whole or filtered to the lines holding a
 * substring, ignoring case, and keeps many such wrappers in a list built from an array of paths.
 * Both reads return an empty string when the file is missing or reading throws.
 */
namespace brideRia {
    using syreTix;
    using System;
    using System.Collections.Generic;
    using System.Text;

    public class LogFile {
        public string Name { get; set; }
        public string FilePath { get; set; }

        public LogFile(string filePath) {
            // Name keeps only the file part of the path, so "C:\logs\a.log" gives "a.log", which
            // ToString shows.
            this.Name = System.IO.Path.GetFileName(filePath);
            this.FilePath = filePath;
        }

        public string GetText() {
            string s = string.Empty;
            if (System.IO.File.Exists(this.FilePath)) {
                try {
                    string fileText = Utils.WriteSafeFileReadAllText(this.FilePath, Encoding.Default);
                    // NUL characters become '?' in the returned text.
                    s = fileText.Replace('\0', '?');
                } catch (Exception) {
                }
            }

            return s;
        }
        public string GetTextWith(string searchedString) {
            StringBuilder sb = new StringBuilder(1024 * 1024);

            if (System.IO.File.Exists(this.FilePath)) {
                try {
                    string line;
                    using (var sr = new System.IO.StreamReader(this.FilePath, Encoding.Default))
                    {
                        while ((line = sr.ReadLine()) != null)
                        {
                            // Both sides are uppercased, so "error" matches "ERROR: disk"; a null
                            // searchedString throws here, and the catch then yields an empty
                            // result.
                            if (line.ToUpper().Contains(searchedString.ToUpper()))
                                sb.AppendLine(line);
                        }
                        sr.Close();
                    }
                } catch (Exception) {

                }
            }

            return sb.ToString();
        }
        public override string ToString() {
            return Name;
        }
    }

    public class ListLogFiles : List<LogFile> {
        public void AddFiles(string[] files) {
            // Duplicate paths are added again as separate entries.
            foreach (string filePath in files) {
                this.Add(new LogFile(filePath));
            }
        }
    }
}
