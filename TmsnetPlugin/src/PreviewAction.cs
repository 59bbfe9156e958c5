/*
 * Defines file actions for the preview dialogs. Action offers existence checks that show an error
 * box and return false. Preview implements DoAction as a fixed sequence and leaves the panel, the
 * dialog, the "not available" text and the final adjustments to subclasses. When PreviewType is
 * null, DoAction only shows an error. Otherwise it clears the panel and adds either a docked
 * preview control for an existing file or a large red label. It then shows the dialog and returns
 * that dialog's result. Exceptions are reported in a message box, and the result is then
 * DialogResult.None.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace TmsnetPlugin
{
    public abstract class Action
    {
        public abstract DialogResult DoAction(string path, FileType parFileType);

        public bool FileExists(string path)
        {
            if (System.IO.File.Exists(path))
                return true;
            else
            {
                ShowError("File is not accessible");
                return false;
            }
        }

        public bool DirectoryExists(string path)
        {
            if (System.IO.Directory.Exists(path))
                return true;
            else
            {
                ShowError("Directory is not accessable");
                return false;
            }
        }

        public void ShowError(string errorMessage)
        {
            System.Windows.Forms.MessageBox.Show(errorMessage, "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
        }
    }

    public abstract class Preview : Action
    {
        protected abstract string GetTextFileNotAvailable { get; }
        protected abstract Panel GetPanelContainer();
        protected abstract DialogResult ShowDialog();
        protected abstract void CustomizePreview(IPreview preview);
        /// <summary>
        /// DefaultValue only affects the designer. The auto-property still starts false, so panels
        /// are docked only when a caller sets it to true.
        /// </summary>
        [DefaultValue(true)]
        public bool AutomaticDock { get; set; }

        public override System.Windows.Forms.DialogResult DoAction(string path, FileType parFileType)
        {
            DialogResult result = DialogResult.None;
            try
            {
                if (parFileType.PreviewType == null)
                    ShowError("Preview not available");
                else
                {
                    Panel panel = GetPanelContainer();

                    if (System.IO.File.Exists(path))
                    {
                        // An unsuitable PreviewType fails here or at the Control casts. That
                        // exception is caught and reported below.
                        IPreview preview = (IPreview)Activator.CreateInstance(parFileType.PreviewType);
                        // The panel is prepared before loading so that the old content is disposed
                        // before the new control is added.
                        PreparePanel(panel);
                        preview.Preview(path);
                        panel.Controls.Add((Control)preview);
                        ((Control)preview).Dock = DockStyle.Fill;
                        CustomizePreview(preview);
                    }
                    else
                    {
                        string text = GetTextFileNotAvailable;
                        PreparePanel(panel);
                        Label label = new Label();
                        label.AutoEllipsis = true;
                        label.AutoSize = true;
                        label.ForeColor = System.Drawing.Color.Red;
                        // The font is 2.5 times the default size, so 8.25pt becomes 20.625pt.
                        label.Font = new System.Drawing.Font(label.Font.FontFamily, 2.5f * label.Font.Size, System.Drawing.FontStyle.Bold);
                        label.Text = text;
                        panel.Controls.Add(label);
                    }
                    result = ShowDialog();
                }
            }
            catch (Exception exception)
            {
                ShowError("An error occured while loading preview control" + exception.Message);
            }
            return result;
        }

        protected void PreparePanel(Panel panel)
        {
            // Only the first child is disposed, and disposing a control removes it from the panel.
            // This assumes the panel holds at most one earlier preview or label.
            if (panel.Controls.Count > 0)
                panel.Controls[0].Dispose();
            if (AutomaticDock)
            {
                panel.Dock = DockStyle.Fill;
            }
        }
    }
}
