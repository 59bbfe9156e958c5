/*
 * Base for actions that show a file inside a dialog. DoAction checks that the file exists, creates
 * the FileType's PreviewType, which must be a Control implementing IPreview, and places it in the
 * panel from GetPanelContainer. It then loads the path, following .lnk shortcuts, and opens the
 * dialog. Exceptions from any of these steps are shown through ShowError instead of being thrown.
 */
using System;
using System.IO;
using System.Windows.Forms;

namespace AlraLio
{
    public abstract class Preview : Action
    {
        protected abstract Panel GetPanelContainer();
        protected abstract DialogResult ShowDialog();

        public override void DoAction(string path, FileType parFileType)
        {
            try
            {
                if (FileExists(path))
                {
                    if (parFileType.PreviewType != null)
                    {
                        IPreview preview = (IPreview)Activator.CreateInstance(parFileType.PreviewType);
                        Panel container = GetPanelContainer();
                        // Disposing the previous first child also removes it from the panel. Only
                        // that one child is released on each call.
                        if (container.Controls.Count > 0) container.Controls[0].Dispose();
                        container.Dock = DockStyle.Fill;

                        string realpath = GetRealPath(path);
                        if (realpath == null)
                        {
                            MessageBox.Show("Error cannot open the file " + path, "Error during document open", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                        else
                        {
                            // The file is loaded before the control is added and docked. If
                            // Preview throws, the new control is never added and the error box is
                            // shown instead.
                            preview.Preview(realpath);
                            container.Controls.Add((Control)preview);
                            ((Control)preview).Dock = DockStyle.Fill;
                            ShowDialog();
                        }
                    }
                    else
                    {
                        ShowError("Preview not available");
                    }
                }
            }
            catch (Exception e)
            {
                ShowError("An error occured while loading preview control" + e.Message);
            }
        }

        /// <summary>
        /// Paths that do not end in .lnk (in any case) are returned unchanged. Shortcuts are
        /// resolved through GetTargetPath, which may return null.
        /// </summary>
        public static string GetRealPath(string path)
        {
            string realpath;
            if (Path.GetExtension(path).Equals(".lnk", StringComparison.OrdinalIgnoreCase))
            {
                realpath = GetTargetPath(path);
            }
            else
            {
                realpath = path;
            }
            return realpath;
        }

        /// <summary>
        /// Uses the Windows Script Host shell to read an existing shortcut's target. Any exception
        /// is swallowed and null is returned, which DoAction reports as an open error.
        /// </summary>
        public static string GetTargetPath(string pathLink)
        {
            string realpath = null;
            try
            {
                IWshRuntimeLibrary.WshShell shell = new IWshRuntimeLibrary.WshShell();
                var shortcut = (IWshRuntimeLibrary.IWshShortcut)shell.CreateShortcut(pathLink);
                realpath = shortcut.TargetPath;
            }
            catch
            {
            }
            return realpath;
        }
    }
}
