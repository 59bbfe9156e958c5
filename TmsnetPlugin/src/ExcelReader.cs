/*
 * Finds the kit tool pages of an Excel package read with EPPlus. Read takes the first worksheet
 * and splits its print area into its comma-separated ranges. Each range becomes a Page only when
 * the cell at kitTitlePoint matches one of the configured kit designations. A missing worksheet,
 * printer settings, print area or print area address raises a TmsRenvevikKitToolException whose
 * message comes from kitToolParams.lang.
 */
using System;
using System.Collections.Generic;
using OfficeOpenXml;
using System.Text.RegularExpressions;

namespace TmsnetPlugin
{
    class ExcelReader
    {
        private readonly ExcelPackage excelPackage;
        private readonly KitToolParams kitToolParams;
        public ExcelReader(ExcelPackage excelPackage, KitToolParams kitToolParams)
        {
            this.excelPackage = excelPackage;
            this.kitToolParams = kitToolParams;
        }

        public List<Page> Read()
        {
            ExcelWorkbook excelWorkbook = excelPackage.Workbook;

            List<Page> result;
            if (excelWorkbook.Worksheets.Count > 0)
            {
                // EPPlus worksheet collections here are indexed from 1, so index 1 is the first
                // sheet. Any other sheets are ignored.
                result = ReadWorksheet(excelWorkbook.Worksheets[1]);
            }
            else
            {
                throw new TmsRenvevikKitToolException(kitToolParams.lang.GetMsg("KitToolsMsgNoWorksheet"));
            }

            return result;
        }

        private List<Page> ReadWorksheet(ExcelWorksheet excelWorksheet)
        {

            List<Page> excelPageList = new List<Page>();

            ExcelPrinterSettings settings = excelWorksheet.PrinterSettings;

            if (settings != null)
            {
                ExcelRangeBase printingArea = settings.PrintArea;
                if (printingArea != null)
                {
                    string pageAddress = printingArea.FullAddressAbsolute;
                    if (!string.IsNullOrEmpty(pageAddress))
                    {
                        // $AU$140:$CY$262,$AU$1:$CY$123
                        string[] pageRanges = pageAddress.Split(',');
                        foreach (string pageRangeStr in pageRanges)
                        {
                            ExcelRange pageRange = excelWorksheet.Cells[pageRangeStr];
                            // Ranges that fail the title test are skipped silently, so the result
                            // can be an empty list without any exception.
                            if (IsKitToolPage(pageRange))
                            {
                                Page page = new Page(pageRange);
                                excelPageList.Add(page);
                            }
                        }
                    }
                    else
                        throw new TmsRenvevikKitToolException(kitToolParams.lang.GetMsg("KitToolsMsgNoAddressForPrintAera"));
                }
                else
                    throw new TmsRenvevikKitToolException(kitToolParams.lang.GetMsg("KitToolsMsgNoPrintAera"));
            }
            else
                throw new TmsRenvevikKitToolException(kitToolParams.lang.GetMsg("KitToolsMsgNoPrinterSettings"));

            return excelPageList;
        }

        /// <summary>
        /// A multi-cell range yields an object[,] indexed from zero relative to the range. X is
        /// used as the first index, which EPPlus treats as the row, and Y as the second. A
        /// single-cell range does not yield an array and returns false.
        /// </summary>
        private bool IsKitToolPage(ExcelRange pageRange)
        {
            bool result = false;

            object o = pageRange.Value;
            if (o is object[,])
            {
                object[,] t = (object[,])o;
                object value = t[kitToolParams.kitTitlePoint.X, kitToolParams.kitTitlePoint.Y];
                if (value is string)
                {
                    string strValue = value as string;
                    // Whitespace is trimmed and inner runs are collapsed before comparing, so "
                    // KIT\n  NR " becomes "KIT NR". The comparison then ignores case, and the
                    // first match ends the loop.
                    strValue = Regex.Replace(strValue.Trim(), @"[\s]+", " ");
                    foreach (string kitTitle in kitToolParams.kitNrDesignation)
                    {
                        result = kitTitle.Equals(strValue, StringComparison.InvariantCultureIgnoreCase);
                        if (result)
                            break;
                    }
                }
            }
            return result;
        }
    }
}
