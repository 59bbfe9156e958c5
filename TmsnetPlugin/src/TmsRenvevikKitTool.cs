/*
 * Reads the tool list of a kit workbook. The constructor stores the kit number, language and log,
 * then fills the shared KitToolParams from Init settings. Each setting has a default that holds
 * when its key is missing or its value fails to parse. Read opens the file read-only and passes
 * the stream and these params to ToolKitReaderByPageStrategy, which finds the kit pages and scans
 * the configured rows and columns. Only the per-tool dictionary of the parsed result reaches the
 * caller.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace TmsnetPlugin
{
    public class TmsRenvevikKitTool
    {
        /// <summary>
        /// Holds every setting the page reader uses: kit number, language, log, accepted title
        /// texts, title cell, row range and the column of each tool field.
        /// </summary>
        private KitToolParams kitToolParams;
        /// <summary>
        /// kitToolParams is set field by field without a constructor call, which relies on
        /// KitToolParams being a value type.
        /// </summary>
        public TmsRenvevikKitTool(string kitToolNr, syreTix.Init paramKitTool, syreTix.Language lang, syreTix.LogSystem log)
        {
            kitToolParams.kitNr = kitToolNr;
            kitToolParams.lang = lang;
            kitToolParams.log = log;
            // Runs last because a malformed setting is reported through kitToolParams.log, which
            // must already be assigned.
            ReadInitParam(paramKitTool);
        }
        /// <summary>
        /// Each setting has a default. A value that doesn't parse is logged and the default is
        /// kept.
        /// </summary>
        private void ReadInitParam(syreTix.Init paramKitTool)
        {
            // Set before the lookup so that a missing key leaves this single title in place.
            kitToolParams.kitNrDesignation = new string[] {"KIT N°"};
            string value;
            if (paramKitTool.TryGetParamValue("KITTOOLSFILE_TITLE", out value))
            {
                // "KIT N°, KIT NO" gives two accepted titles, each trimmed.
                string[] kitTitles = value.Split(',');
                // Empty pieces are kept: "KIT N°," yields "KIT N°" and an empty title.
                List<string> kitTitleList = new List<string>();
                foreach (string kitTitle in kitTitles)
                {
                    kitTitleList.Add(kitTitle.Trim());
                }
                kitToolParams.kitNrDesignation = kitTitleList.ToArray();
            }

            kitToolParams.kitTitlePoint = new CellPoint(1, 1);
            if (paramKitTool.TryGetParamValue("KITTOOLSFILE_TITLE_CELL", out value))
            {
               // "3,2" gives CellPoint(3,2) and any third part is ignored. If the row doesn't
               // parse, the column is not checked.
               string[] strPoints = value.Split(',');
                // A lone number such as "3" has one part, so it is logged and the default (1,1)
                // remains.
                if(strPoints.Length >= 2)
                {
                    int row;
                    int col;
                    // int.TryParse allows surrounding spaces, so "3, 2" parses as row 3 and column
                    // 2 without any trim.
                    if(int.TryParse(strPoints[0], out row))
                    {
                        if(int.TryParse(strPoints[1], out col))
                        {
                            kitToolParams.kitTitlePoint = new CellPoint(row, col);
                        }
                        else
                            kitToolParams.log.WriteLog(string.Format("Valeur KITTOOLSFILE_TITLE_CELL Column. Format non conforme '{0}'", strPoints[1]), true);
                    }
                    else
                        kitToolParams.log.WriteLog(string.Format("Valeur KITTOOLSFILE_TITLE_CELL Row. Format non conforme '{0}'", strPoints[0]), true);
                }
                else
                    kitToolParams.log.WriteLog(string.Format("Valeur KITTOOLSFILE_TITLE_CELL. Format non conforme '{0}'", value), true);
            }
            
            // Row bounds are inclusive. With the defaults, rows 24 to 62 are scanned for each
            // page.
            kitToolParams.toolFromRow = 24;
            // The two bounds are not checked against each other; if the from-row ends up above the
            // to-row, the scan loop runs zero times and every page yields no tools.
            if (paramKitTool.TryGetParamValue("KITTOOLSFILE_TOOL_FROM_ROW", out value))
            {
                int valueInt;
                if (Int32.TryParse(value, out valueInt))
                {
                    kitToolParams.toolFromRow = valueInt;
                }
                else
                    kitToolParams.log.WriteLog(string.Format("Valeur KITTOOLSFILE_TOOL_FROM_ROW. Format non conforme '{0}'", value), true);
            }

            kitToolParams.toolToRow = 62;
            if (paramKitTool.TryGetParamValue("KITTOOLSFILE_TOOL_TO_ROW", out value))
            {
                int valueInt;
                if (Int32.TryParse(value, out valueInt))
                {
                    kitToolParams.toolToRow = valueInt;
                }
                else
                    kitToolParams.log.WriteLog(string.Format("Valeur KITTOOLSFILE_TOOL_TO_ROW. Format non conforme '{0}'", value), true);
            }

            // Column defaults are correcteurCol 13, longOutilCol 14, valCorrectCol 15, rayonCol
            // 16, tasseauCol 17 and vqzCol 24, and each is replaced only by a value that parses as
            // an integer. The corrector column decides which rows count as tools; the others are
            // only read from those rows.
            kitToolParams.correcteurCol = 13;
            if (paramKitTool.TryGetParamValue("KITTOOLSFILE_COL_CORRECTEUR", out value))
            {
                int valueInt;
                if (Int32.TryParse(value, out valueInt))
                {
                    kitToolParams.correcteurCol = valueInt;
                }
                else
                    kitToolParams.log.WriteLog(string.Format("Valeur KITTOOLSFILE_COL_CORRECTEUR. Format non conforme '{0}'", value), true);
            }

            kitToolParams.longOutilCol = 14;
            if (paramKitTool.TryGetParamValue("KITTOOLSFILE_COL_LONG_OUTIL", out value))
            {
                int valueInt;
                if (Int32.TryParse(value, out valueInt))
                {
                    kitToolParams.longOutilCol = valueInt;
                }
                else
                    kitToolParams.log.WriteLog(string.Format("Valeur KITTOOLSFILE_COL_LONG_OUTIL. Format non conforme '{0}'", value), true);
            }

            kitToolParams.valCorrectCol = 15;
            if (paramKitTool.TryGetParamValue("KITTOOLSFILE_COL_VAL_CORRECTION", out value))
            {
                int valueInt;
                if (Int32.TryParse(value, out valueInt))
                {
                    kitToolParams.valCorrectCol = valueInt;
                }
                else
                    kitToolParams.log.WriteLog(string.Format("Valeur KITTOOLSFILE_COL_VAL_CORRECTION. Format non conforme '{0}'", value), true);
            }

            kitToolParams.rayonCol = 16;
            if (paramKitTool.TryGetParamValue("KITTOOLSFILE_COL_RAYON", out value))
            {
                int valueInt;
                if (Int32.TryParse(value, out valueInt))
                {
                    kitToolParams.rayonCol = valueInt;
                }
                else
                    kitToolParams.log.WriteLog(string.Format("Valeur KITTOOLSFILE_COL_RAYON. Format non conforme '{0}'", value), true);
            }

            kitToolParams.tasseauCol = 17;
            if (paramKitTool.TryGetParamValue("KITTOOLSFILE_COL_TASSEAU", out value))
            {
                int valueInt;
                if (Int32.TryParse(value, out valueInt))
                {
                    kitToolParams.tasseauCol = valueInt;
                }
                else
                    kitToolParams.log.WriteLog(string.Format("Valeur KITTOOLSFILE_COL_TASSEAU. Format non conforme '{0}'", value), true);
            }

            kitToolParams.vqzCol = 24;
            if (paramKitTool.TryGetParamValue("KITTOOLSFILE_COL_VQZ", out value))
            {
                int valueInt;
                if (Int32.TryParse(value, out valueInt))
                {
                    kitToolParams.vqzCol = valueInt;
                }
                else
                    kitToolParams.log.WriteLog(string.Format("Valeur KITTOOLSFILE_COL_VQZ. Format non conforme '{0}'", value), true);
            }
        }

        /// <summary>
        /// Opens and parses the whole workbook on each call, and nothing is cached between calls. A
        /// workbook with no page found ends in an exception from the reader instead of an empty
        /// dictionary.
        /// </summary>
        public Dictionary<string, ToolInfo> Read(FileInfo file)
        {
            // Declared outside the using so the result outlives the stream, which is closed before
            // returning; all reading must finish inside the block.
            KitToolInfo result;
            // FileShare.ReadWrite lets the file be read while another process has it open for
            // writing.
            using (Stream stream = new FileStream(file.FullName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                // The reader gets the params assembled by ReadInitParam and reads from the open
                // stream.
                ToolKitReaderByPageStrategy readerStrategy = new ToolKitReaderByPageStrategy(stream, kitToolParams);
                result = readerStrategy.GetKitToolInfo();
            }

            // Only the per-tool map is returned. Keys are tool numbers padded to three digits.
            return result.ToolInfos;
        }
    }
}
