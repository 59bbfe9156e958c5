/*
 * Previews a spreadsheet by having Excel automation save it as HTML under a new GUID file name,
 * then pointing the embedded browser at that file. The culture is switched to en-US for the
 * automation calls and restored afterwards. The workbook and the Excel instance are closed in a
 * finally block, so a failed open or save does not leave Excel running.
 */
using System;
using System.Windows.Forms;
using System.Reflection;
using Microsoft.Office.Interop.Excel;
using System.Globalization;
using System.Runtime.InteropServices;
using System.Threading;
using Microsoft.Win32;

namespace LorroTro
{
    public class ExcelPreview : WebBrowser, IPreview
    {
        public void Preview(String path)
        {
            // A fresh GUID gives each preview its own HTML file, so repeated previews never
            // overwrite one another.
            Guid g = Guid.NewGuid();
            ConvertDocument(g, path);
            // This path expression must stay identical to the one in ConvertDocument, or the
            // browser opens a file that was never written.
            this.Url = new System.Uri(System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Environment.GetFolderPath(System.Environment.SpecialFolder.InternetCache) +
            g.ToString() + ".html"));
        }

        void ConvertDocument(Guid g, String fileName)
        {
            object missing = System.Reflection.Missing.Value;
            object oFalse = false;
            Microsoft.Office.Interop.Excel.Application excelApplication = null;
            Workbook excelDocument = null;
            // Captured before the try so the finally block can restore it even if creating Excel
            // throws.
            CultureInfo previousCulture = Thread.CurrentThread.CurrentCulture;
            try
            {
                // Excel expects an en-US culture when automated
                Thread.CurrentThread.CurrentCulture = new CultureInfo("en-US");
                // Create an instance of MS Excel.
                excelApplication = new Microsoft.Office.Interop.Excel.Application();
                // Open the document located at fileName.
                excelDocument = excelApplication.Workbooks.Open(fileName,
                    missing, oFalse, missing, missing, missing, missing, missing,
                    missing, missing, missing, missing, missing, missing, missing);
                // Save the document to HTML
                object targetPath = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Environment.GetFolderPath(System.Environment.SpecialFolder.InternetCache)
                    + g.ToString() + ".html");
                // xlHtml makes SaveAs write a web page rather than a workbook.
                object saveFormat = XlFileFormat.xlHtml;
                excelDocument.SaveAs(targetPath, saveFormat,
                    missing, missing, missing, missing,
                    XlSaveAsAccessMode.xlExclusive, missing, missing,
                    missing, missing, missing);
            }
            finally
            {
                // Either object can still be null if Excel fails to start or the open throws.
                if (excelDocument != null)
                {
                    // Passing false as SaveChanges discards anything Excel changed while opening.
                    excelDocument.Close(oFalse, missing, missing);
                }
                if (excelApplication != null)
                {
                    excelApplication.Quit();
                }
                // Restored last, after Excel has quit.
                Thread.CurrentThread.CurrentCulture = previousCulture;
            }
        }
    }
}
