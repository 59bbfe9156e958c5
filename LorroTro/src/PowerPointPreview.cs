using System;
using System.Windows.Forms;
using System.Reflection;
using System.Globalization;
using System.Runtime.InteropServices;
using System.Threading;
using Microsoft.Win32;
using Microsoft.Office.Interop.PowerPoint;

namespace LorroTro
{
    /// <summary>
    /// Shows a presentation by converting it to HTML in the Internet cache folder and loading the
    /// result in the embedded browser.
    /// </summary>
    public class PowerPointPreview : WebBrowser, IPreview
    {
        public void Preview(String path)
        {
            // A unique name per conversion keeps the generated HTML files from colliding.
            Guid g = Guid.NewGuid();
            ConvertDocument(g, path);
            this.Url = new System.Uri(System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Environment.GetFolderPath(System.Environment.SpecialFolder.InternetCache) +
            g.ToString() + ".html"));
        }

        void ConvertDocument(Guid g, String fileName)
        {
            object missing = System.Reflection.Missing.Value;
            Microsoft.Office.Interop.PowerPoint.Application powerPointApplication = null;
            Presentation powerPointPreso = null;
            // Saved so the finally block always puts the thread back on its previous culture.
            CultureInfo previousCulture = Thread.CurrentThread.CurrentCulture;

            try
            {
                // PowerPoint expects an en-US culture when automated
                Thread.CurrentThread.CurrentCulture = new CultureInfo("en-US");
                // Create an instance of MS PowerPoint.
                powerPointApplication = new Microsoft.Office.Interop.PowerPoint.Application();
                // Open the document located at fileName.
                powerPointPreso =
                   powerPointApplication.Presentations.Open(
                        fileName,
                        Microsoft.Office.Core.MsoTriState.msoFalse, //ReadOnly
                        Microsoft.Office.Core.MsoTriState.msoFalse, //Untitled
                        Microsoft.Office.Core.MsoTriState.msoFalse);//WithWindow
                
                // Save the document to HTML
                string targetPath = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Environment.GetFolderPath(System.Environment.SpecialFolder.InternetCache) +
             g.ToString() + ".html");
                // Produces the file that Preview navigates to afterwards; a failure here still
                // closes the presentation before the exception propagates.
                powerPointPreso.SaveAs(
                    targetPath,
                    PpSaveAsFileType.ppSaveAsHTML,
                    Microsoft.Office.Core.MsoTriState.msoFalse);//Embed TrueType fonts
            }
            finally
            {
                // Null if PowerPoint could not be started, in which case there is nothing to
                // close.
                if (powerPointPreso != null)
                {
                    powerPointPreso.Close();
                }
                if (powerPointApplication != null && powerPointApplication.Presentations.Count == 0)
                {
                    // Close the PowerPoint application when no other presentations remain open.
                    powerPointApplication.Quit();
                }
                Thread.CurrentThread.CurrentCulture = previousCulture;
            }
        }
    }
}
