/*
 * Base for preview actions that show a file in a dialog. DoAction builds the preview control named
 * by FileType.PreviewType through reflection, lets it load the file, places it in the subclass's
 * panel and shows the subclass's dialog. GetRealPath resolves .lnk shortcuts through the Windows
 * Script Host shell and returns null when a shortcut cannot be read.
 */
using System;
using System.Windows.Forms;
using System.IO;

namespace LorroTro
{
    public abstract class Preview : Action
    {
        protected abstract Panel GetPanelContainer();

        protected abstract DialogResult ShowDialog();

        public override void DoAction(String path, FileType parFileType)
        {
            try
            {
                if (FileExists(path))
                {
                    // A FileType with no preview type, such as the catch-all "*.*" entry in
                    // Globals, gets an error message instead of a control.
                    if (parFileType.PreviewType == null)
                    {
                        ShowError("Preview not available");
                    }
                    else
                    {
                        // The type needs a public parameterless constructor and must implement
                        // IPreview; otherwise this throws and the catch below reports it.
                        IPreview previewTypeTypeInstance
                            = (IPreview)Activator.CreateInstance(parFileType.PreviewType);

                        Panel panelContainer = this.GetPanelContainer();

                        // Remove control if there is already one
                        if (panelContainer.Controls.Count > 0)
                        {
                            // Idea to remove the warning with the preview of Word document
                            panelContainer.Controls[0].Dispose();
                        }

                        panelContainer.Dock = DockStyle.Fill;


                        // A null result means a shortcut whose target could not be read.
                        string filePath = GetRealPath(path);
                        if (null == filePath)
                        {
                            MessageBox.Show("Error cannot open the file " + path, "Error during document open", MessageBoxButtons.OK, MessageBoxIcon.Error);
                            return;
                        }

                        // The file is loaded before the control is added, so Office conversions
                        // finish before anything is shown.
                        previewTypeTypeInstance.Preview(filePath);
                        panelContainer.Controls.Add(previewTypeTypeInstance as Control);

                        (previewTypeTypeInstance as Control).Dock = DockStyle.Fill;

                        this.ShowDialog();
                    }
                }
            }
            catch (Exception e)
            {
                this.ShowError("An error occured while loading preview control" + e.Message);
            }
        }

        public static string GetRealPath(string path)
        {
            string resultPath;
            // The comparison ignores case, so "A.LNK" is resolved as well.
            if (System.IO.Path.GetExtension(path).Equals(".lnk", StringComparison.OrdinalIgnoreCase))
            {
                resultPath = GetTargetPath(path);
            }
            else
            {
                resultPath = path;
            }
            
            return resultPath;
        }

        public static string GetTargetPath(string pathLink)
        {
            string targetPathLink = null;
            try
            {
                // Any COM or shortcut failure is swallowed, leaving the result null for the caller
                // to check.
                IWshRuntimeLibrary.IWshShell3 wshShell = new IWshRuntimeLibrary.WshShellClass();
                IWshRuntimeLibrary.IWshShortcut ShellLink = (IWshRuntimeLibrary.IWshShortcut)wshShell.CreateShortcut(pathLink);
                targetPathLink = ShellLink.TargetPath.ToString();
            }
            catch
            {
            }
            return targetPathLink;
        }
    }
}
