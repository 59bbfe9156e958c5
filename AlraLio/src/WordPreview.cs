/*
 * Shows a Word document in a web browser control. ConvertDocument starts Word, opens the file and
 * saves it as HTML under a new Guid name; Preview then sets Url to that same path. Word's interop
 * takes every argument by reference, so each value is held in an object variable first.
 */
using System;
using System.Reflection;
using System.Runtime.InteropServices;
using Microsoft.Office.Interop.Word;

namespace AlraLio
{
    public class WordPreview : System.Windows.Forms.WebBrowser, IPreview
    {
        public void Preview(string path)
        {
            // The Guid keeps each preview's HTML file separate. This path and the one in
            // ConvertDocument must be built the same way for the browser to find the file.
            Guid g = Guid.NewGuid();
            //Convert to HTML Document
            ConvertDocument(g, path);

            //Browse html file
            Url = new Uri(System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) + g.ToString() + ".html"));
        }

        //Convert Word document to HTML document
        private void ConvertDocument(Guid g, string fileName)
        {
            object reference = Missing.Value;
            object ofile = fileName;
            // This false value serves as the ReadOnly argument of Open and is reused as the
            // SaveChanges argument of Quit.
            object readOnly = false;
            Application m_objWord = null;
            try
            {
                m_objWord = new Microsoft.Office.Interop.Word.Application();

                // Missing.Value fills every optional parameter, leaving Word's defaults in place
                // apart from the file name and ReadOnly.
                Document m_document = m_objWord.Documents.Open(ref ofile, ref reference,
                  ref readOnly, ref reference, ref reference, ref reference, ref reference,
                  ref reference, ref reference, ref reference, ref reference, ref reference, ref reference,
                  ref reference, ref reference, ref reference);

                //Save Document into Cache folder
                object m_strFileSave = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) + g.ToString() + ".html");
                object m_strFormat = WdSaveFormat.wdFormatHTML;
                // wdFormatHTML saves an HTML copy to the cache path; the source document is not
                // overwritten.
                m_document.SaveAs(ref m_strFileSave, ref m_strFormat, ref reference,
                  ref reference, ref reference, ref reference, ref reference, ref reference,
                  ref reference, ref reference, ref reference, ref reference, ref reference,
                  ref reference, ref reference, ref reference);
            }
            finally
            {
                // Word is quit in finally, without saving changes, whether or not the conversion
                // succeeded. The null check covers a failure to start Word.
                if (m_objWord != null)
                {
                    ((_Application)m_objWord).Quit(ref readOnly, ref reference, ref reference);
                }
            }
        }
    }
}
