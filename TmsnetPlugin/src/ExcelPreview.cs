/*
 * Shows an Excel workbook as HTML inside a WebBrowser. Preview makes a GUID, ConvertDocument has
 * Excel automation save the workbook as HTML under a name built from that GUID, and Preview then
 * navigates to the same path. Both path expressions must therefore stay identical. Because
 * Path.Combine returns its second argument when that argument is rooted, the path is really the
 * internet cache folder path with the GUID and ".html" appended, with no separator between them.
 */
using System;
using System.Windows.Forms;
using Microsoft.Office.Interop.Excel;
using System.Threading;
using System.Globalization;

namespace TmsnetPlugin
{
    public class ExcelPreview : WebBrowser, IPreview
    {
        public void Preview(string path)
        {
            Guid guid = System.Guid.NewGuid();
            ConvertDocument(guid, path);
            Url = new Uri(System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Environment.GetFolderPath(System.Environment.SpecialFolder.InternetCache) + guid.ToString() + ".html"));
        }

        private void ConvertDocument(Guid g, string fileName)
        {
            object missing = System.Reflection.Missing.Value;

            Workbook xlsWorkbook;
            Microsoft.Office.Interop.Excel.Application objExcelApp = null;

            CultureInfo savedCI = Thread.CurrentThread.CurrentCulture;

            try
            {
                // The culture is forced to en-US for the duration of the Excel calls. The finally
                // block restores the caller's culture whether or not the conversion succeeded.
                Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("en-US");

                objExcelApp = new Microsoft.Office.Interop.Excel.Application();

                // The third argument opens the workbook read-only, so the source file is never
                // modified.
                xlsWorkbook = objExcelApp.Workbooks.Open(fileName, missing, true, missing, missing,
                  missing, missing, missing, missing, missing,
                  missing, missing, missing, missing, missing);

                Object htmlPath = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Environment.GetFolderPath(System.Environment.SpecialFolder.InternetCache) + g.ToString() + ".html");
                Object fileFormat = XlFileFormat.xlHtml;
                xlsWorkbook.SaveAs(htmlPath, fileFormat, missing, missing, missing, missing,
                  XlSaveAsAccessMode.xlExclusive, missing, missing, missing, missing, missing);
            }
            catch (Exception)
            {
            }
            finally
            {
                // Excel is quit even after a failure, so no automation instance stays open. Errors
                // are swallowed, which means Preview can navigate to a file that was never
                // written.
                if (objExcelApp != null) objExcelApp.Quit();
                Thread.CurrentThread.CurrentCulture = savedCI;
            }
        }
    }
}
