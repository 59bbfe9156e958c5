/*
 * Loads numbered menu entries from text files in the MDENET_INI folder under the server's bin
 * directory, and turns codes back into labels. GetMenuCode builds a tree: main-menu entries keyed
 * by their number, each of which can hold a nested MenuCode filled from its submenu file.
 * GetLibelle decodes a cause number into a code and a subcode, then looks each one up through
 * GetLibelleFromFile, which scans a file line by line. Every line is read by GetMenu, which splits
 * a leading number from the label text.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;

using syreTix;

namespace GarbeNex
{
    /// <summary>
    /// Maps a menu entry's number to the entry; the same type also serves as the nested submenu
    /// collection.
    /// </summary>
    public class MenuCode : Dictionary<int, MdeMenu>
    {
        public static MenuCode GetMenuCode(Server server, long code, bool showAll, out string errMsg)
        {
            MenuCode result = new MenuCode();
            errMsg = "";

            try
            {
                // File names are compared upper-cased, so "Menu5.txt", "MAINMENU5.TXT" and
                // "submenu5_3.txt" all match for code 5.
                foreach (string binFile in Directory.GetFiles(server.SrvParams.BinDir + "\\" + "MDENET_INI"))
                {
                    if (Path.GetFileName(binFile).ToUpper().Equals("MENU" + code.ToString() + ".TXT")
                        || Path.GetFileName(binFile).ToUpper().Equals("MAINMENU" + code.ToString() + ".TXT"))
                    {
                        foreach (string line in Utils.WriteSafeFileReadAllLines(binFile, Encoding.Default))
                        {
                            MdeMenu menu = GetMenu(line, showAll);
                            if (menu != null)
                            {
                                // Add throws on a repeated code. That exception lands in the catch
                                // below, which leaves result holding only the entries read so far.
                                result.Add(menu.Code, menu);
                            }
                        }
                    }
                    else if (Path.GetFileName(binFile).ToUpper().StartsWith("SUBMENU" + code.ToString() + "_"))
                    {
                        // The number after the first underscore names the parent entry, so
                        // "SUBMENU5_3.TXT" gives 3.
                        int idx = int.Parse(Path.GetFileNameWithoutExtension(binFile).Split('_')[1]);
                        foreach (string line in Utils.WriteSafeFileReadAllLines(binFile, Encoding.Default))
                        {
                            MdeMenu menu = GetMenu(line, showAll);
                            if (menu != null)
                            {
                                // The parent entry must already be in result, and the order of
                                // Directory.GetFiles decides whether it is. A missing key throws
                                // KeyNotFoundException, which ends the whole load through the
                                // catch.
                                if (result[idx].SubMenu == null)
                                {
                                    result[idx].SubMenu = new MenuCode();
                                }

                                result[idx].SubMenu.Add(menu.Code, menu);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // On any failure the partly filled result is still returned, so callers must check
                // errMsg to tell a complete load from a partial one.
                errMsg = Globals.Lang.GetMsg("msg_4", ex.Message);
            }

            return result;
        }

        /// <summary>
        /// Builds a label for cause aCause within menu set aCode. When nothing is found it falls
        /// back to the decoded code number.
        /// </summary>
        public static string GetLibelle(Server server, long aCode, long aCause)
        {
            string libelle = string.Empty;

            string fieldPath = server.SrvParams.BinDir + "\\" + "MDENET_INI";

            bool isMaintenance = false;
            long maintenanceOperation = 0;

            long code = aCause;
            long subCode = 0;
            // A three-digit cause splits into a code and a subcode: 345 gives code 3 and subcode
            // 45. Above 999 the cause counts as maintenance: 12345 gives code 12, subcode 45 and
            // maintenanceOperation 345 - 45 = 300. Causes up to 99 keep their value as the code,
            // with subcode 0.
            if (code > 99)
            {
                if (code > 999)
                {
                    isMaintenance = true;
                    maintenanceOperation = (code % 1000) - (aCause % 100);
                    code = code / 1000;
                    subCode = aCause % 100;
                }
                else
                {
                    code = code / 100;
                    subCode = aCause % 100;
                }
            }

            // Option files take precedence over Menu files, and Menu files over Mainmenu files.
            // Only the Mainmenu branch uses subCode.
            if (File.Exists(fieldPath + "\\Option" + aCode.ToString() + ".txt"))
            {
                libelle += GetLibelleFromFile(fieldPath + "\\Option" + aCode.ToString() + ".txt", code);
            }
            else if (File.Exists(fieldPath + "\\Menu" + aCode.ToString() + ".txt"))
            {
                libelle += GetLibelleFromFile(fieldPath + "\\Menu" + aCode.ToString() + ".txt", code);
            }
            else if (File.Exists(fieldPath + "\\Mainmenu" + aCode.ToString() + ".txt"))
            {
                if (subCode != 0)
                {
                    libelle += GetLibelleFromFile(fieldPath + "\\Mainmenu" + aCode.ToString() + ".txt", code);

                    // The submenu file is chosen by the decoded code, following the same naming
                    // that GetMenuCode reads.
                    if (File.Exists(fieldPath + "\\Submenu" + aCode.ToString() + "_" + code.ToString() + ".txt"))
                    {
                        libelle += " / " + GetLibelleFromFile(fieldPath + "\\Submenu" + aCode.ToString() + "_" + code.ToString() + ".txt", subCode);
                    }

                    string stringMenuCodeInterventionType = Globals.Lang.GetMsg("MenuCodeInterventionTypeString");

                    // The localized format receives the intervention type as {0}, the operation as
                    // {1} and the combined label as {2}. When that message is empty, the plain
                    // label is kept.
                    if (!string.IsNullOrEmpty(stringMenuCodeInterventionType))
                    {
                        string interventionType = isMaintenance ? Globals.Lang.GetMsg("MenuCodeInterventionTypeMaintenance") : Globals.Lang.GetMsg("MenuCodeInterventionTypeOperateur");
                        // With maintenanceOperation 300, the message key is
                        // "MenuCodeOperation300".
                        string operation = isMaintenance ? Globals.Lang.GetMsg(string.Format("MenuCodeOperation{0}", maintenanceOperation)) : "-";
                        libelle = string.Format(stringMenuCodeInterventionType, interventionType, operation, libelle);
                    }
                }
                else
                {
                    // Without a subcode, a few fixed codes map to localized status messages; any
                    // other code leaves the label empty.
                    if (code == 0)
                    {
                        libelle = Globals.Lang.GetMsg("MenuCodeDemandeMaintenance");
                    }
                    else
                    {
                        switch (code)
                        {
                            case 1:
                                libelle = Globals.Lang.GetMsg("MenuCodeDebutInterventionMaintenance");
                                break;

                            case 10:
                                libelle = Globals.Lang.GetMsg("MenuCodeAttenteOperateur");
                                break;

                            case 11:
                                libelle = Globals.Lang.GetMsg("MenuCodeDebutRejetMaintenance");
                                break;

                            case 12:
                                libelle = Globals.Lang.GetMsg("MenuCodeRejetDemande");
                                break;
                        }
                    }
                }
            }

            // An empty label, whether from an unmatched switch code or a missing entry, becomes
            // the decoded code rather than the full aCause.
            if (libelle == string.Empty)
            {
                libelle = code.ToString();
            }

            return libelle;
        }
        
        /// <summary>
        /// Returns the label of the first line whose parsed code equals code, or an empty string
        /// when no line does. Blank lines are skipped, and showAll is passed as true so that code 0
        /// entries can match.
        /// </summary>
        private static string GetLibelleFromFile(string filePath, long code)
        {
            string[] menus = Utils.WriteSafeFileReadAllLines(filePath, Encoding.Default);

            bool bStop = false;
            MdeMenu menu = null;
            for (int i = 0; !bStop && i < menus.Length; i++)
            {
                if (!string.IsNullOrEmpty(menus[i]))
                {
                    menu = GetMenu(menus[i], true);
                    // The loop stops at the first match, so menu still holds that entry whenever
                    // bStop is true.
                    bStop = (menu != null && menu.Code == code);
                }
            }

            if (bStop)
            {
                return menu.Libelle;
            }

            return string.Empty;
        }

        /// <summary>
        /// Parses a line such as "12. Door open" into code 12 and label "Door open"; the dot is
        /// optional and the label is trimmed. Lines without leading digits, or whose digits
        /// overflow an int, yield null.
        /// </summary>
        private static MdeMenu GetMenu(string aLine, bool showAll)
        {
            int pos = 0;
            string num = "";
            while (pos < aLine.Length && char.IsDigit(aLine[pos]))
            {
                num += aLine[pos];
                pos += 1;
            }

            if (pos < aLine.Length && aLine[pos] == '.')
            {
                pos += 1;
            }

            string aLibelle = aLine.Substring(pos).Trim();

            int aCode;
            if (int.TryParse(num, out aCode))
            {
                // Code 0 is kept only when showAll is set or the plugin option ShowMenuCode0 is
                // on. Codes cannot be negative, since only digits are read.
                if (aCode > 0 || (showAll && aCode == 0) || Globals.PluginParams.ShowMenuCode0)
                {
                    return new MdeMenu(aCode, aLibelle);
                }
                else
                {
                    return null;
                }
            }
            else
            {
                return null;
            }
        }
    }
}
