/*
 * Gives actions a common base: subclasses implement DoAction for a path and FileType, and the
 * helpers check whether a file or directory exists, showing an error dialog and returning false
 * when it does not.
 */
using System;
using System.Windows.Forms;
using System.IO;

namespace LorroTro
{
    abstract public class Action
    {
        public abstract void DoAction(string path, FileType parFileType);

        public void ShowError(string errorMessage)
        {
            MessageBox.Show(errorMessage, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        public bool FileExists(string path)
        {
            if (File.Exists(path)) return true;
            ShowError("File is not accessible");
            return false;
        }

        public bool DirectoryExists(string path)
        {
            if (Directory.Exists(path)) return true;
            ShowError("Directory is not accessable");
            return false;
        }
    }
}
