/*
 * Previews a Word document by having Word automation save it as HTML under a new GUID file name,
 * then pointing the embedded browser at that file. Word's interop API takes every argument as ref
 * object, so locals hold the file name, the false flag and Missing. The Word instance is quit in a
 * finally block even when the open or save fails.
 */
using System;
using System.Windows.Forms;
using System.Reflection;
using Microsoft.Office.Interop.Word;
using System.Runtime.InteropServices;

namespace LorroTro
{
    public class WordPreview : WebBrowser, IPreview
    {
        public void Preview(String path)
        {
            // The GUID keeps each preview's HTML file separate from earlier ones.
            Guid g = Guid.NewGuid();
            ConvertDocument(g, path);
            // Must build the same path as ConvertDocument, or the browser opens a file that does
            // not exist.
            this.Url = new System.Uri(System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Environment.GetFolderPath(System.Environment.SpecialFolder.InternetCache) +
            g.ToString() + ".html"));
        }

        void ConvertDocument(Guid g, String fileName)
        {
            object missing = System.Reflection.Missing.Value;
            // Boxed into an object because Documents.Open only accepts ref object arguments.
            object reference = fileName;
            object oFalse = false;
            Microsoft.Office.Interop.Word.Application wordApplication = null;

            try
            {
                // Create an instance of MS Word.
                wordApplication = new Microsoft.Office.Interop.Word.Application();
                // Open the document located at fileName.
                Document wordDocument = wordApplication.Documents.Open(ref reference,
                    ref missing, ref oFalse, ref missing, ref missing, ref missing,
                    ref missing, ref missing, ref missing, ref missing, ref missing,
                    ref missing, ref missing, ref missing, ref missing, ref missing);

                // Save the document to HTML
                object targetPath = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Environment.GetFolderPath(System.Environment.SpecialFolder.InternetCache)
                    + g.ToString() + ".html");
                // wdFormatHTML makes SaveAs write a web page.
                object saveFormat = WdSaveFormat.wdFormatHTML;
                wordDocument.SaveAs(ref targetPath, ref saveFormat,
                    ref missing, ref missing, ref missing, ref missing,
                    ref missing, ref missing, ref missing, ref missing,
                    ref missing, ref missing, ref missing, ref missing,
                    ref missing, ref missing);
            }
            finally
            {
                // Null when Word could not be started. Otherwise Quit is passed false as
                // SaveChanges, which discards edits in any document still open.
                if (wordApplication != null)
                {
                    // Close the Word application.
                    ((_Application)wordApplication).Quit(ref oFalse, ref missing, ref missing);
                }
            }
        }
    }
}
