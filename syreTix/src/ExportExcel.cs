/*
 * Builds background threads that export a DataSet covering a date range into an Excel file based
 * on a template, and maps template file extensions to workbook extensions. The constructor stores
 * the template, save callback and log, and ExportToExcel passes them to a new ExportWorker whose
 * Do method becomes the thread body.
 */
using iCAM.Net.Tools.ClassExcel;
using syreTix.Properties;
using OfficeOpenXml;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Threading;
using System.Windows.Forms;

namespace syreTix {
    public class ExportExcel {

      internal static Dictionary<string, string> CONVERSION_EXTENSION;
      internal static string DEFAULT_EXTENSION;
      private readonly XlsTemplate xlsTemplate;
      private readonly SystemLog systemLog;
      private readonly Action<ExcelInfo> saveFile;

      static ExportExcel() {
         CONVERSION_EXTENSION = new Dictionary<string, string>();
         DEFAULT_EXTENSION = ".xlsx";

         // Each template extension maps to its workbook counterpart, so ".xltm" becomes ".xlsm".
         CONVERSION_EXTENSION.Add(".xltm", ".xlsm");
         CONVERSION_EXTENSION.Add(".xltx", ".xlsx");
      }

      public ExportExcel(XlsTemplate xlsTemplate, Action<ExcelInfo> saveFile, SystemLog systemLog) {
         this.xlsTemplate = xlsTemplate;
         this.systemLog = systemLog;
         this.saveFile = saveFile;
      }

       public Thread ExportToExcel(System.Data.DataSet dataSet, DateTime fromDate, DateTime toDate, FileInfo destinationFile) {
          var worker = new ExportWorker(xlsTemplate, dataSet, fromDate, toDate, destinationFile,saveFile,systemLog);
          // The returned thread is not started, so the caller must start it. Its culture is set to
          // en-US so that culture-sensitive code on that thread does not use the machine's
          // settings.
          return new Thread(worker.Do){CurrentCulture = new CultureInfo("en-US")};
      }

      /// <summary>
      /// The lookup is case-sensitive, so ".XLTM" or any unmapped extension falls back to ".xlsx".
      /// A null extension makes ContainsKey throw.
      /// </summary>
      public static string GetExtensionFromTemplateExtension(string extension) {
         if (ExportExcel.CONVERSION_EXTENSION.ContainsKey(extension)) {
            return ExportExcel.CONVERSION_EXTENSION[extension];
         }
         else {
            return ExportExcel.DEFAULT_EXTENSION;
         }
      }

   }
}
