/*
 * Shows a PowerPoint presentation in a web browser control. ConvertDocument starts PowerPoint,
 * opens the file without a window and saves it as HTML under a new Guid name; Preview then points
 * Url at that file. The thread culture is set to en-US while PowerPoint is driven and restored
 * afterwards.
 */
using System;
using System.Reflection;
using System.Runtime.InteropServices;
using Microsoft.Office.Interop.PowerPoint;
using System.Globalization;
using System.Threading;

namespace AlraLio
{
    public class PowerPointPreview : System.Windows.Forms.WebBrowser, IPreview
    {
        public void Preview(string path)
        {
            // The Guid makes the HTML file name unique per preview. The path built here must match
            // the one in ConvertDocument exactly, or the browser opens a file that does not exist.
            Guid g = Guid.NewGuid();
            //Convert to HTML Document

            ConvertDocument(g, path);

            //Browse html file
            Url = new Uri(System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) + g.ToString() + ".html"));
        }

        //Convert PowerPoint presentation to HTML document
        private void ConvertDocument(Guid g, string fileName)
        {
            object reference = System.Reflection.Missing.Value;
            Microsoft.Office.Interop.PowerPoint.Application m_objPowerPoint = null;

            // The caller's culture is kept so the finally block restores it even when Open or
            // SaveAs throws.
            CultureInfo backupCultureInfo = Thread.CurrentThread.CurrentCulture;

            try
            {
                Thread.CurrentThread.CurrentCulture = new CultureInfo("en-US");

                //Create PowerPoint application object
                m_objPowerPoint = new Microsoft.Office.Interop.PowerPoint.Application();
                // The three msoFalse arguments are ReadOnly, Untitled and WithWindow, so the
                // presentation opens without showing a PowerPoint window.
                Microsoft.Office.Interop.PowerPoint.Presentation m_document = m_objPowerPoint.Presentations.Open(fileName, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoFalse);

                //Save Document into Cache folder
                string m_strFileSave = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) + g.ToString() + ".html");
                // ppSaveAsHTML writes the HTML copy. msoFalse here is the EmbedTrueTypeFonts
                // argument.
                m_document.SaveAs(m_strFileSave, Microsoft.Office.Interop.PowerPoint.PpSaveAsFileType.ppSaveAsHTML, Microsoft.Office.Core.MsoTriState.msoFalse);
            }
            finally
            {
                // PowerPoint is quit in finally, so it is closed even if opening or saving fails.
                // The check skips Quit when creating the application threw.
                if (m_objPowerPoint != null)
                {
                    //Close PowerPoint application
                    m_objPowerPoint.Quit();
                }
                Thread.CurrentThread.CurrentCulture = backupCultureInfo;
            }
        }
    }
}
