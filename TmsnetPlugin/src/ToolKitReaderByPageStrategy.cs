/*
 * Turns a kit workbook stream into a KitToolInfo. The stream is loaded as an EPPlus package, and
 * ExcelReader splits it into pages using the params. Each page is then scanned row by row for tool
 * entries, and the first page also passes through RetrieveToolHeader. A tool row is recognised by
 * a corrector cell of the form T<number>[=<value>]. The cells of the configured columns on that
 * row become a ToolInfo added to the result.
 */
using System;
using System.Collections.Generic;
using System.IO;
using OfficeOpenXml;

namespace TmsnetPlugin
{
    class ToolKitReaderByPageStrategy
    {
        /// <summary>
        /// The caller opens and closes this stream; this class only reads it.
        /// </summary>
        private readonly Stream stream;
        private readonly KitToolParams kitToolParams;
        public ToolKitReaderByPageStrategy(Stream stream, KitToolParams kitToolParams)
        {
            this.stream = stream;
            this.kitToolParams = kitToolParams;
        }

        /// <summary>
        /// Throws when the sheet has no page whose title cell matches.
        /// </summary>
        public KitToolInfo GetKitToolInfo()
        {
            KitToolInfo result = new KitToolInfo();
            // The package is released when this block ends, so every cell value must be read into
            // the result inside it.
            using (ExcelPackage package = new ExcelPackage(stream))
            {
                ExcelReader reader = new ExcelReader(package, kitToolParams);
                List<Page> pages = reader.Read();
                // An empty page list is treated as an error, not as an empty result.
                if (pages.Count > 0)
                {
                    bool isFirstPage = true;
                    foreach (Page page in pages)
                    {
                        // Only the first page goes through RetrieveToolHeader. Every page, the
                        // first included, is scanned for tools.
                        if (isFirstPage)
                        {
                            RetrieveToolHeader(page, result);
                            isFirstPage = false;
                        }
                        RetrieveToolInfo(page, result);
                    }
                }
                else
                {
                    throw new TmsRenvevikKitToolException(Globals.Lang.GetMsg("KitToolsMsgPageNotFound"));
                }
            }
            return result;
        }

        private void RetrieveToolHeader(Page page, KitToolInfo result)
        {
            ExcelRange pageRange = page.PageRange;
            ExcelWorksheet worksheet = pageRange.Worksheet;
            // The header cells sit at fixed offsets from the page start. For a page starting at
            // row 1, column 1, row 6 and columns 14 to 25 are visited.
            int rowTitle = pageRange.Start.Row + 5;
            int columnTitle = pageRange.Start.Column + 13;
            int maxColumnTitle = columnTitle + 11;
            for (int i = columnTitle; i <= maxColumnTitle; ++i)
            {
                var t = worksheet.Cells[rowTitle, i].Style.Fill.BackgroundColor;
            }
        }

        private void RetrieveToolInfo(Page page, KitToolInfo kitToolInfo)
        {
            // A row counts only if its corrector cell, trimmed, starts with T or t and has at
            // least one more character.
            for (int iRow = kitToolParams.toolFromRow; iRow <= kitToolParams.toolToRow; iRow++)
            {
                string correcteur = page.GetValueOfString(iRow, kitToolParams.correcteurCol);
                if (!string.IsNullOrEmpty(correcteur))
                {
                    correcteur = correcteur.Trim();
                    // Rules out a bare "T" that names no tool.
                    if (correcteur.Length >= 2)
                    {
                        if (correcteur.StartsWith("T", StringComparison.InvariantCultureIgnoreCase))
                        {
                            string valToolNr;
                            string correcteurValue;
                            // "T12=3" gives tool "12" and corrector "3". "T12" gives tool "12" and
                            // an empty corrector. An '=' right after the T is not treated as a
                            // separator.
                            int iEqual = correcteur.IndexOf('=', 1);
                            // Spaces around the parts are trimmed: "T 12 = 3" gives tool "12" and
                            // corrector "3". "T=5" finds '=' at index 1 and goes to the else
                            // branch, giving tool "=5".
                            if (iEqual >= 2)
                            {
                                valToolNr = correcteur.Substring(1, iEqual - 1).Trim();
                                correcteurValue = correcteur.Substring(iEqual + 1).Trim();
                            }
                            else
                            {
                                valToolNr = correcteur.Substring(1).Trim();
                                correcteurValue = string.Empty;
                            }

                            // The other fields come from the same row as the strings
                            // GetValueOfString returns for them.
                            string lgOutil = page.GetValueOfString(iRow, kitToolParams.longOutilCol);
                            string valCor = page.GetValueOfString(iRow, kitToolParams.valCorrectCol);
                            string rayon = page.GetValueOfString(iRow, kitToolParams.rayonCol);
                            string tasseau = page.GetValueOfString(iRow, kitToolParams.tasseauCol);
                            string vqz = page.GetValueOfString(iRow, kitToolParams.vqzCol);
                            ToolInfo toolInfo = new ToolInfo(valToolNr, correcteurValue, lgOutil, valCor, rayon, tasseau, vqz);
                            // Tool rows from every page accumulate in the same KitToolInfo, keyed
                            // by the parsed tool number.
                            kitToolInfo.AddToolInfo(valToolNr, toolInfo);
                        }
                    }
                }
            }
        }
    }
}
