/*
 * Shows an Excel workbook in a web browser control. Preview first has ConvertDocument start Excel,
 * open the workbook and save it as HTML under a fresh Guid file name, then points Url at that
 * file. ConvertDocument switches the thread culture to en-US while Excel runs and restores it
 * afterwards.
 */
using Microsoft.Office.Interop.Excel;
using System;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Globalization;
using System.Threading;

namespace AlraLio
{
    public class ExcelPreview : System.Windows.Forms.WebBrowser, IPreview
    {
        public void Preview(string path)
        {
            // A new Guid per call gives each preview its own HTML file. The path built here and
            // the one in ConvertDocument use the same expression and must stay identical, or Url
            // points at a file that was never written.
            Guid g = Guid.NewGuid();
            //Convert to HTML Document

            ConvertDocument(g, path);

            //Browse html file
            Url = new Uri(System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) + g.ToString() + ".html"));
        }

        //Convert Excel workbook to HTML document
        private void ConvertDocument(Guid g, string fileName)
        {
            // Missing.Value is passed for every optional Open and SaveAs argument that is left at
            // Excel's default.
            object reference = System.Reflection.Missing.Value;
            object readOnly = false;
            Application m_objExcel = null;

            // The caller's culture is saved first so the finally block can put it back, even when
            // Open or SaveAs throws.
            CultureInfo backupCultureInfo = Thread.CurrentThread.CurrentCulture;

            try
            {
                Thread.CurrentThread.CurrentCulture = new CultureInfo("en-US");

                //Create Excel application object
                m_objExcel = new Microsoft.Office.Interop.Excel.Application();
                // Open's third argument is ReadOnly, so the workbook is opened with ReadOnly set
                // to false.
                Workbook m_document = m_objExcel.Workbooks.Open(fileName, reference, readOnly,
                  reference, reference, reference, reference, reference, reference,
                  reference, reference, reference, reference, reference, reference);

                //Save Document into Cache folder
                object m_strFileSave = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) + g.ToString() + ".html");
                object m_strFormat = XlFileFormat.xlHtml;
                // Saving with xlHtml format and xlExclusive access writes a new HTML copy; the
                // source workbook on disk is not replaced.
                m_document.SaveAs(m_strFileSave, m_strFormat, reference,
                  reference, reference, reference, XlSaveAsAccessMode.xlExclusive,
                  reference, reference, reference, reference, reference);
            }
            finally
            {
                // m_objExcel is still null when creating the Excel application failed, so Quit is
                // skipped. Otherwise Excel is quit whether or not the conversion succeeded.
                if (m_objExcel != null)
                {
                    //Close Excel application
                    m_objExcel.Quit();
                }

                Thread.CurrentThread.CurrentCulture = backupCultureInfo;
            }
        }
    }
}
