/*
 * Base class for file actions: each subclass implements DoAction for a path and its FileType. The
 * helpers check that a file or folder exists and, when it does not, show a modal error box and
 * return false so the caller can stop.
 */
using System.IO;
using System.Windows.Forms;

namespace AlraLio
{
    public abstract class Action
    {
        public abstract void DoAction(string path, FileType parFileType);

        public void ShowError(string errorMessage)
        {
            MessageBox.Show(errorMessage, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        public bool FileExists(string path)
        {
            // File.Exists also returns false for a folder path or for a file the process may not
            // read, so both cases produce the same message.
            if (File.Exists(path))
            {
                return true;
            }
            else
            {
                ShowError("File is not accessible");
                return false;
            }
        }


        public bool DirectoryExists(string path)
        {
            if (System.IO.Directory.Exists(path))
            {
                return true;
            }
            else
            {
                ShowError("Directory is not accessible");
                return false;
            }
        }
    }
}
