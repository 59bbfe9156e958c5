/*
 * Loads layout settings for an Excel template from an .ini file with the same base name in the
 * same folder, falling back to defaults of 1 for worksheet, row and column and 12 for the maximum
 * log operation code. The constructor does all loading, and properties only expose the results.
 */
using System.IO;

namespace syreTix
{
    public class XlsTemplate
    {
        public FileInfo XlsTemplateFile { get; set; }
        private string fInitFilename;
        private int fOverviewWorksheetNr = 1;
        public int OverviewWorksheetNr { get { return fOverviewWorksheetNr; } }
        private int fOverviewBeginRow = 1;
        public int OverviewBeginRow { get { return fOverviewBeginRow; } }
        private int fOverviewBeginCol = 1;
        public int OverviewBeginCol { get { return fOverviewBeginCol; } }
        private int fMaxLogOperationCode = 12;
        public int MaxLogOperationCode { get { return fMaxLogOperationCode; } }
        public string InitFilename { get { return fInitFilename; } }

        public XlsTemplate(FileInfo xlsTemplateFile)
        {
            XlsTemplateFile = xlsTemplateFile;
            // With a null file, InitFilename stays null and every default is kept.
            if (xlsTemplateFile == null)
            {
                return;
            }
            var xlsFilePath = XlsTemplateFile.FullName;
            // Example: C:\t\report.xls gives C:\t\report.ini.
            fInitFilename = Path.GetDirectoryName(xlsFilePath) + "\\" + Path.GetFileNameWithoutExtension(xlsFilePath) + ".ini";
            var aInit = new Init(fInitFilename, true, true);
            if (aInit.FileExists)
            {
                string aStr;
                if (aInit.TryGetParamValue("overviewWorksheetNr", out aStr))
                    if (!int.TryParse(aStr, out fOverviewWorksheetNr)) fOverviewWorksheetNr = 1;
                if (aInit.TryGetParamValue("overviewBeginRow", out aStr))
                    if (!int.TryParse(aStr, out fOverviewBeginRow)) fOverviewBeginRow = 1;
                if (aInit.TryGetParamValue("overviewBeginCol", out aStr))
                    if (!int.TryParse(aStr, out fOverviewBeginCol)) fOverviewBeginCol = 1;
                // The else binds to the inner if, so parsed values are capped at 1000 (5000
                // becomes 1000).
                if (aInit.TryGetParamValue("maxLogOperationCode", out aStr)) if (!int.TryParse(aStr, out fMaxLogOperationCode)) fMaxLogOperationCode = 12; else fMaxLogOperationCode = System.Math.Min(1000, fMaxLogOperationCode);
            }
            aInit.Dispose();
        }

    }
}
