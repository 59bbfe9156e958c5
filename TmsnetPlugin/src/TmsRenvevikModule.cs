/*
 * Drives a list view of tool-failure history rows: the constructor reads all settings from the
 * module init file, GetRequest selects the rows, the column setup, aspect getters and FormatRow
 * control how they look, and Process handles clicks on the treatment and duplicate buttons. A row
 * counts as treated when ToolFailure is 0 or at least 1000, and treating one adds 1000 to its
 * code. When kit-tool directories are enabled, Process finds the kit file, gathers the tool data
 * from the database or from that file, and opens FormTreatFailure. Otherwise it only asks for
 * confirmation and saves the row. The form's size and position are kept in the user init file
 * between openings.
 */
using BrightIdeasSoftware;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using syreTix;
using brideRia;
using System.Globalization;

namespace TmsnetPlugin
{
    class TmsRenvevikModule : AbstractTmsModule
    {
        /// <summary>
        /// How far back treated rows stay visible in GetRequest, measured from the time of the
        /// call; it defaults to 120 minutes.
        /// </summary>
        private readonly TimeSpan horizonVisibility = TimeSpan.Zero;
        /// <summary>
        /// Searched in list order by SearchKitToolFile, and the first file found wins.
        /// </summary>
        private readonly List<string> directoriesKitToolFile = new List<string>();
        /// <summary>
        /// ReadExtensionsKitToolFileParam appends to this same list and returns it, so the
        /// constructor assigns the field its own instance.
        /// </summary>
        private readonly List<string> extensionsKitToolFile = new List<string>();

        /// <summary>
        /// Minimum "TmsRight" level needed for the button cells to show any text; below it they get
        /// null.
        /// </summary>
        private readonly int minRightLevelTotreat;
        private readonly bool directoriesKitTool;
        private readonly bool validationWithAnotherUserParam;
        private readonly Color validationButtonColor;


        /// <summary>
        /// "TOOLFAILURE" or "NUMERIC" picks the colouring scheme in FormatRow, and the comparison
        /// is exact and case-sensitive. Any other value leaves the row colour unset, apart from the
        /// treated-row override.
        /// </summary>
        private string formatRowBy;
        /// <summary>
        /// Name of a TMSSettings_History property that is read by reflection; it is only set in
        /// NUMERIC mode.
        /// </summary>
        private string numericColumn;
        /// <summary>
        /// These French defaults stay in use until Translate replaces them with localized texts.
        /// </summary>
        private string textButtonTraitment = "À traiter";
        private string textButtonDoublon = "Doublon";
        private string textButtonTraited = "Traité";

        /// <summary>
        /// Maps a failure code, parsed from the parameter name's suffix, to a row colour.
        /// </summary>
        private readonly Dictionary<int, Color> toolFailureColorCode = new Dictionary<int, Color>(10);
        /// <summary>
        /// Each key is [lower, upper], parsed from a "lower_upper" suffix; a new List instance is
        /// created for every parameter, so each parameter adds its own entry.
        /// </summary>
        private readonly Dictionary<List<int>, Color> numericColorCode = new Dictionary<List<int>, Color>(10);

        /// <summary>
        /// The field initializers run before the base constructor, so the lists exist before the
        /// readers fill them. A bad MINRIGHTLEVELTOTREAT or an error while reading NUMERICCOLUMN
        /// throws and aborts construction.
        /// </summary>
        public TmsRenvevikModule(Init initFileModule, Language language)
            : base(initFileModule, language)
        {
            this.minRightLevelTotreat = ReadMinRightLevelToTreatParam(initFileModule);
            this.directoriesKitTool = ReadDirectoriesKitToolParam(initFileModule);
            this.validationWithAnotherUserParam = ReadValidationWithAnotherUserParam(initFileModule);
            this.directoriesKitToolFile = ReadDirectoriesKitToolFileParam(initFileModule);
            this.extensionsKitToolFile = ReadExtensionsKitToolFileParam(initFileModule);
            this.horizonVisibility = ReadHorizonTreatedVisibilityInMinuteParam(initFileModule);
            this.formatRowBy = ReadFormatRowByParam(initFileModule);
            this.validationButtonColor = ReadValidationButtonColor(initFileModule);

            if (formatRowBy.Equals("TOOLFAILURE"))
            {
                foreach (var param in initFileModule.ParamsList)
                {
                    if (param.Name.StartsWith("TOOLFAILUREREASON_CODECOLOR_"))
                    {
                        // Example: TOOLFAILUREREASON_CODECOLOR_3 gives key "3" and code 3. A
                        // non-numeric suffix or an unreadable colour is logged and skipped, and a
                        // later parameter with the same code overwrites the earlier one.
                        string key = param.Name.Substring("TOOLFAILUREREASON_CODECOLOR_".Length);
                        try
                        {
                            int code = int.Parse(key);
                            Color value = Params.GetColorFrom(param.Value);

                            this.toolFailureColorCode[code] = value;
                        }
                        catch (Exception exc)
                        {
                            WriteLog(string.Format("TmsRenvevikModule paramètre TOOLFAILUREREASON_CODECOLOR erroné {0} : {1} ", param.Name, exc.Message), true);
                        }
                    }
                }
            }
            else if (formatRowBy.Equals("NUMERIC"))
            {
                numericColumn = ReadNumericColumnParam(initFileModule);

                foreach (var param in initFileModule.ParamsList)
                {
                    if (param.Name.StartsWith("NUMERICREASON_CODECOLOR_"))
                    {
                        string key = param.Name.Substring("NUMERICREASON_CODECOLOR_".Length);
                        try
                        {
                            // Example: suffix "5_10" gives [5, 10]. A suffix without an underscore
                            // throws on index 1, which is caught and logged; parts after the
                            // second one are ignored.
                            string[] potentialNumbers = key.Split(new char[] { '_' });
                            List<int> code = new List<int>() { int.Parse(potentialNumbers[0]), int.Parse(potentialNumbers[1]) };
                            Color value = Params.GetColorFrom(param.Value);

                            this.numericColorCode[code] = value;
                        }
                        catch (Exception exc)
                        {
                            WriteLog(string.Format("TmsRenvevikModule paramètre NUMERICREASON_CODECOLOR erroné {0} : {1} ", param.Name, exc.Message), true);
                        }
                    }
                }
            }
        }


        /// <summary>
        /// A negative value is ignored and 120 is kept; a non-numeric value is logged and 120 is
        /// kept. Example: "30" gives a 30-minute horizon.
        /// </summary>
        private TimeSpan ReadHorizonTreatedVisibilityInMinuteParam(Init initFileModule)
        {
            string horizon;
            int minute = 120;
            if (initFileModule.TryGetParamValue("HORIZON_TREATED_VISIBILTY_IN_MINUTE", out horizon))
            {
                try
                {
                    int value = int.Parse(horizon);
                    if (value >= 0)
                    {
                        minute = value;
                    }
                }
                catch
                {
                    WriteLog("TmsRenvevikModule paramètre HORIZON_TREATED_VISIBILTY_IN_MINUTE erroné " + horizon, true);
                }
            }

            return new TimeSpan(0, minute, 0);
        }
        /// <summary>
        /// An empty value is logged and replaced by "TOOLFAILURE". Any other value is returned
        /// unchanged, not upper-cased, so FormatRow only recognises the exact spellings.
        /// </summary>
        private string ReadFormatRowByParam(Init initFileModule)
        {
            string formatRowByParam;
            string defaultFormat = "TOOLFAILURE";

            initFileModule.TryGetParamValue("FORMATROWBY", out formatRowByParam);
            if (formatRowByParam.Equals(string.Empty))
            {
                WriteLog("TmsRenvevikModule paramètre FORMATROWBY manquant", true);
                return defaultFormat;
            }

            return formatRowByParam;
        }
        /// <summary>
        /// An exception from the lookup is logged and rethrown wrapped in an ApplicationException,
        /// which aborts module construction.
        /// </summary>
        private string ReadNumericColumnParam(Init initFileModule)
        {
            string inputColumn;

            try
            {
                initFileModule.TryGetParamValue("NUMERICCOLUMN", out inputColumn);
            }
            catch (Exception exc)
            {
                string msgError = "TmsRenvevikModule paramètre NUMERICCOLUMN manquant";
                WriteLog(msgError, true);
                throw new ApplicationException(msgError, exc);
            }

            return inputColumn;
        }
        /// <summary>
        /// Any failure, whether the lookup throws or the colour can't be parsed, falls back to
        /// White, and that fallback still triggers the treated-row override in FormatRow.
        /// </summary>
        private Color ReadValidationButtonColor(Init initFileModule)
        {
            string validationButtonColorParam;
            Color validationButtonColor;

            try
            {
                initFileModule.GetParamValue("VALIDATIONBUTTONCOLOR", out validationButtonColorParam);
                validationButtonColor = Params.GetColorFrom(validationButtonColorParam);
            }
            catch(Exception)
            {
                string msgError = "TmsRenvevikModule paramètre VALIDATIONBUTTONCOLOR manquant";
                WriteLog(msgError, true);
                return Color.White;
            }

            return validationButtonColor;
        }
        /// <summary>
        /// An empty value gives the default level 2. A non-numeric value throws an
        /// ApplicationException, which aborts construction.
        /// </summary>
        private int ReadMinRightLevelToTreatParam(Init initFileModule)
        {
            string minRightLevelParam;
            int minRightLevel = 2;
            initFileModule.TryGetParamValue("MINRIGHTLEVELTOTREAT", out minRightLevelParam);
            if (minRightLevelParam.Equals(string.Empty))
            {
                WriteLog("TmsRenvevikModule paramètre MINRIGHTLEVELTOTREAT manquant", true);
                return minRightLevel;
            }

            try
            {
                minRightLevel = int.Parse(minRightLevelParam);
            }
            catch (Exception exc)
            {
                string msgError = "TmsRenvevikModule paramètre MINRIGHTLEVELTOTREAT erroné";
                WriteLog(msgError, true);
                throw new ApplicationException(msgError, exc);
            }

            return minRightLevel;

        }

        /// <summary>
        /// Only "TRUE" in any letter case enables the kit-tool path in Process; an empty value is
        /// logged and gives false.
        /// </summary>
        private bool ReadDirectoriesKitToolParam(Init initFileModule)
        {
            string directoriesKitToolParam;
            bool directoriesKitTool = false;
            initFileModule.TryGetParamValue("DIRECTORIESKITTOOLS", out directoriesKitToolParam);
            if (directoriesKitToolParam.Equals(string.Empty))
            {
                WriteLog("TmsRenvevikModule paramètre DIRECTORIESKITTOOLS manquant", true);
                return directoriesKitTool;
            }
            directoriesKitTool = directoriesKitToolParam.ToUpper() == "TRUE";

            return directoriesKitTool;
        }

        /// <summary>
        /// Same rule as DIRECTORIESKITTOOLS: only "TRUE" in any case turns on choosing the
        /// validating user through FormChooseUser.
        /// </summary>
        private bool ReadValidationWithAnotherUserParam(Init initFileModule)
        {
            string adminValidationParam;
            bool adminValidationUser = false;
            initFileModule.TryGetParamValue("VALIDATIONWITHANOTHERUSER", out adminValidationParam);
            if (adminValidationParam.Equals(string.Empty))
            {
                WriteLog("TmsRenvevikModule paramètre VALIDATIONWITHANOTHERUSER manquant", true);
                return adminValidationUser;
            }
            adminValidationUser = adminValidationParam.ToUpper() == "TRUE";

            return adminValidationUser;
        }


        /// <summary>
        /// Comma-separated directories. An empty value gives an empty list, so SearchKitToolFile
        /// never finds a file.
        /// </summary>
        private List<string> ReadDirectoriesKitToolFileParam(Init initFileModule)
        {
            List<string> directoryList = new List<string>();
            string directoriesKitToolFileParams;

            initFileModule.TryGetParamValue("DIRECTORIESKITTOOLSFILE", out directoriesKitToolFileParams);
            if (directoriesKitToolFileParams.Equals(string.Empty))
            {
                WriteLog("TmsRenvevikModule paramètre DIRECTORIESKITTOOLSFILE manquant", true);
                return directoryList;
            }

            directoryList.AddRange(ParseList(directoriesKitToolFileParams, ','));

            return directoryList;
        }

        /// <summary>
        /// Without the parameter, the extensions default to .xlsx, .xlsm and .csv in that order,
        /// which is also the order in which they are tried.
        /// </summary>
        private List<string> ReadExtensionsKitToolFileParam(Init initFileModule)
        {
            string inputExtensions;

            if (true == initFileModule.TryGetParamValue("EXTENSIONSKITTOOLS", out inputExtensions))
            {
                extensionsKitToolFile.AddRange(ParseList(inputExtensions, ','));
            }
            else
            {
                extensionsKitToolFile.AddRange(ParseList(".xlsx,.xlsm,.csv", ','));
            }

            return extensionsKitToolFile;
        }

        /// <summary>
        /// Only the two button columns with a TMSSettings_History model are handled; anything else
        /// returns DialogResult.None. The confirmation-only path also returns None because no form
        /// result is captured.
        /// </summary>
        public override DialogResult Process(string name, object model)
        {
            DialogResult res = DialogResult.None;
            if (("BtnActionTreatment".Equals(name) && model is TMSSettings_History) || ("BtnActionDoublon".Equals(name) && model is TMSSettings_History))
            {
                // The duplicate flag only affects the confirmation path (title and "D - " prefix);
                // the form path does not use it.
                bool doublonSelected = "BtnActionDoublon".Equals(name);
                TMSSettings_History tms = model as TMSSettings_History;

                // Tentative de recupération des informations de l'outils
                if (directoriesKitTool)
                {
                    string kitNr = GetKitNr(tms.KitName);
                    // A treated row (0 or at least 1000) opens in display mode, showing the values
                    // already stored on the row instead of looking them up again.
                    bool onlyDisplay = (tms.ToolFailure == 0 || tms.ToolFailure >= 1000) ? true : false;

                    // These stay empty when no kit file is found or the lookup fails, and the form
                    // still opens with them.
                    string kitToolFile = string.Empty;
                    string correcteur = string.Empty;
                    string lgOut = string.Empty;
                    string valCor = string.Empty;
                    string rayon = string.Empty;
                    string tasseau = string.Empty;
                    string vqz = string.Empty;

                    try
                    {
                        // Recherche le fichier kit-outils
                        FileInfo fileInfo = SearchKitToolFile(kitNr);
                        if (fileInfo != null)
                        {
                            kitToolFile = fileInfo.FullName;
                            if (onlyDisplay)
                            {
                                //Affichage des donnees tms si deja traite
                                correcteur = tms.DataTool10;
                                lgOut = tms.DataTool11;
                                valCor = tms.DataTool12;
                                rayon = tms.DataTool13;
                                tasseau = tms.DataTool14;
                                vqz = tms.DataTool03;
                            }
                            else
                            {
                                // Si le fichier est un fichier csv alors on execute les requêtes sql
                                if (Path.GetExtension(kitToolFile).ToLower().Equals(".csv"))
                                {
                                    List<string> infoToolsList = DBAccess.GetToolInfos(kitNr, tms.DataTool15, tms.ToolNr);
                                    try
                                    {
                                        correcteur = infoToolsList[0];
                                        lgOut = infoToolsList[1];
                                        valCor = infoToolsList[2];
                                        tasseau = infoToolsList[3];
                                        vqz = infoToolsList[4];
                                        rayon = infoToolsList[5];
                                    }
                                    catch { }
                                }
                                // Sinon recherche dans le fichier kit-outils
                                else
                                {
                                    // A spreadsheet kit file is parsed into a dictionary keyed by
                                    // tool number. A missing tool or any other read error is
                                    // logged and shown to the user, and the form still opens with
                                    // empty values.
                                    TmsRenvevikKitTool tmsKitTool = new TmsRenvevikKitTool(kitNr, initFileModule, language, Globals.LogSystem);
                                    Dictionary<string, ToolInfo> kitToolInfos = tmsKitTool.Read(fileInfo);
                                    if (kitToolInfos != null)
                                    {
                                        try
                                        {
                                            ToolInfo toolInfo = kitToolInfos[tms.ToolNr];
                                            correcteur = toolInfo.correcteur;
                                            lgOut = toolInfo.lgOut;
                                            valCor = toolInfo.valCor;
                                            rayon = toolInfo.rayon;
                                            tasseau = toolInfo.tasseau;
                                            vqz = toolInfo.vqz;
                                        }
                                        catch (KeyNotFoundException)
                                        {
                                            string errorMsg = string.Format("Pas d'information pour l'outil {0}", TmsCommon.FormatToolNr(tms.ToolNr));
                                            Globals.LogSystem.WriteLog("[TmsRenvevikModule] Récupération du fichier Kit outils :: " + errorMsg, true);
                                            TmsCommon.ShowError("Erreur durant la récupération du fichier Kit-Outils : " + Environment.NewLine + errorMsg, "Lecture fichier kit-outils");
                                        }
                                        catch (Exception exc)
                                        {
                                            string errorMsg = (exc.InnerException == null) ? exc.Message : exc.InnerException.Message;
                                            Globals.LogSystem.WriteLog("[TmsRenvevikModule] Récupération du fichier Kit outils :: " + errorMsg, true);
                                            TmsCommon.ShowError("Erreur durant la récupération du fichier Kit-Outils : " + Environment.NewLine + errorMsg, "Lecture fichier kit-outils");
                                        }
                                    }
                                }
                            }
                        }

                    }
                    catch (Exception exc)
                    {
                        // Catches failures from the file search and the database query; the error
                        // is shown and processing continues to the form.
                        string errorMsg = (exc.InnerException == null) ? exc.Message : exc.InnerException.Message;
                        Globals.LogSystem.WriteLog("[TmsRenvevikModule] Récupération du fichier Kit outils :: " + errorMsg, true);
                        TmsCommon.ShowError("Erreur durant la récupération du fichier Kit-Outils : " + Environment.NewLine + errorMsg, "Lecture fichier kit-outils");
                    }


                    // A PDF with the same base name next to the kit file selects the PDF preview.
                    // With no kit file, the path stays empty and no PDF is found.
                    var pdfPreview = File.Exists(Path.ChangeExtension(kitToolFile, "pdf")) ? Path.ChangeExtension(kitToolFile, "pdf") : string.Empty;
                    var treatFailureForm = new FormTreatFailure(pdfPreview);

                    // Affecte les informations necessaires en fonction du mode de formulaire choisi
                    treatFailureForm.InitFileModule = initFileModule;
                    treatFailureForm.Lang = language;
                    treatFailureForm.KitNr = kitNr;
                    treatFailureForm.OnlyDisplay = onlyDisplay;

                    // Gère le nom de l'utilisateur en fonction du droit de l'utilisateur et de son paramétrage
                    if (Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE)
                        || Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD))
                    {
                        if (!validationWithAnotherUserParam)
                        {
                            treatFailureForm.UserName = Globals.UserLogin.LoggedUserName;
                        }
                        else
                        {
                            // The chooser only opens when ToolFailure is at most 1000; above that,
                            // no user name is set here.
                            if( tms.ToolFailure <= 1000)
                            {
                                using (FormChooseUser chooseUserForm = new FormChooseUser())
                                {
                                    chooseUserForm.ShowDialog();

                                    if (chooseUserForm.DialogResult == DialogResult.OK)
                                    {
                                        treatFailureForm.UserName = chooseUserForm.getUserSelected();
                                    }
                                }
                            }
                        }
                    }
                    else
                    {
                        treatFailureForm.UserName = "icamUser";
                    }

                    // En fonction du fichier lu, alimente les variables correspondant à l'affichage correspondant
                    if (Path.GetExtension(kitToolFile).ToLower().Equals(".csv"))
                    {
                        treatFailureForm.TmsSettings = tms;
                        treatFailureForm.ToolNr = tms.ToolNr;
                        treatFailureForm.Correcteur = correcteur;
                        treatFailureForm.LgOut = lgOut;
                        treatFailureForm.ValCor = valCor;
                        treatFailureForm.Rayon = rayon;
                        treatFailureForm.Tasseau = tasseau;
                        treatFailureForm.VQZ = vqz;
                    }
                    else
                    {
                        treatFailureForm.TmsSettings = tms;
                        treatFailureForm.ToolNr = tms.ToolNr;
                        treatFailureForm.Correcteur = correcteur;
                        treatFailureForm.LgOut = lgOut;
                        treatFailureForm.ValCor = valCor;
                        treatFailureForm.Rayon = rayon;
                        treatFailureForm.Tasseau = tasseau;
                        treatFailureForm.VQZ = vqz;
                    }
                    // Comes from TREAT_EXITWITHCONFIRMATION and defaults to true.
                    treatFailureForm.ExitWithConfirmation = GetExitWithConfirmation();

                    // lecture taille et position de la fenetre de résultat dans le fichier ini
                    Point? iniLocation = ReadLocationFromIni(Globals.PluginParams.UserInit, "FORMTREATFAILURE_LOCATION");
                    Size? iniSize = ReadSizeFromIni(Globals.PluginParams.UserInit, "FORMTREATFAILURE_SIZE");
                    ReSizeForm(treatFailureForm, iniSize, iniLocation);

                    // Affiche la fenetre de saisi en fonction du type de preview
                    if (pdfPreview.Equals(string.Empty))
                    {
                        PreviewSchema ps = new PreviewSchema(treatFailureForm, "pnlViewer");

                        var viewer = new FileType("", "", typeof(ExcelPreview));
                        res = ps.DoAction(kitToolFile, viewer);
                    }
                    else
                    {
                        res = treatFailureForm.ShowDialog();
                    }


                    // sauvegarde taille et position de la fenetre de résultat dans le fichier ini
                    WriteLocationToIni(Globals.PluginParams.UserInit, "FORMTREATFAILURE_LOCATION", treatFailureForm.Location);
                    WriteSizeToIni(Globals.PluginParams.UserInit, "FORMTREATFAILURE_SIZE", treatFailureForm.Size);
                }
                else
                {
                    // Confirmation-only path: an already-treated row (1000 or more) is logged and
                    // left untouched.
                    bool toContinue = true;
                    if (tms.ToolFailure >= 1000)
                    {
                        Globals.LogSystem.WriteLog("Info case already treated. ToolFailure > STATUS_TRAITED_CASE : ID=" + tms.TMSSettingsHistoryID, true);
                        toContinue = false;
                    }

                    bool confirmation = false;
                    if (toContinue)
                    {
                        var msg = language.GetMsg("FormTreatFailure.MsgConfirmTreated");
                        var title = doublonSelected ? textButtonDoublon : textButtonTraitment;

                        // The title is the clicked button's text, so it follows Translate.
                        confirmation = (MessageBox.Show(msg, title, MessageBoxButtons.YesNo) == DialogResult.Yes);
                    }

                    if (confirmation)
                    {
                        // The login name is cut to 50 characters before the "D - " prefix is
                        // added, so a duplicate entry can reach 54 characters.
                        var userName = doublonSelected ? "D - " + SubStr(Globals.UserLogin.LoggedUserName, 50)
                                                      : SubStr(Globals.UserLogin.LoggedUserName, 50);

                        tms.ProcessingUser = userName;
                        tms.ProcessingDate = DateTime.Now;
                        // Adding 1000 marks the row treated and keeps the original code
                        // recoverable by subtracting 1000. Example: 7 becomes 1007.
                        if (tms.ToolFailure < 1000)
                        {
                            tms.ToolFailure = tms.ToolFailure + 1000;
                        }
                        else
                        {
                            Globals.LogSystem.WriteLog("Error case already treated. ToolFailure > STATUS_TRAITED_CASE : ID=" + tms.TMSSettingsHistoryID, true);
                        }

                        // A failed save is only logged; the in-memory row keeps the new user, date
                        // and code.
                        if (!DBAccess.ModifyTMSSettingsHistory(tms))
                        {
                            Globals.LogSystem.WriteLog("Error during save data of FormTreatFailure", true);
                        }
                    }

                }
            }

            return res;
        }

        /// <summary>
        /// Null or empty input is returned as is, and longer text is truncated. Example: ("abcdef",
        /// 3) gives "abc"; a negative length throws.
        /// </summary>
        private string SubStr(string s, int maxLength)
        {
            if (maxLength < 0)
            {
                throw new ArgumentOutOfRangeException("length", "Length can not be less than zero.");
            }

            return (string.IsNullOrEmpty(s) ? s : (s.Length > maxLength ? s.Substring(0, maxLength) : s));
        }

        private Point? ReadLocationFromIni(Init init, string paramName)
        {
            // Null means no usable stored value, and ReSizeForm then keeps the form's current
            // position; any parsing exception also gives null.
            Point? iniLocation = null;
            try
            {
                string locationText;
                if (init.TryGetParamValue(paramName, out locationText))
                {
                    // The stored format is "x;y", written with the invariant culture by
                    // WriteLocationToIni. Negative coordinates are rejected, so windows placed
                    // left of or above the primary screen are not restored.
                    string[] parts = locationText.Split(';');
                    if (parts.Length >= 2)
                    {
                        int x, y;
                        if (int.TryParse(parts[0], out x) && int.TryParse(parts[1], out y))
                        {
                            if (x >= 0 && y >= 0)
                            {
                                iniLocation = new Point(x, y);
                            }
                        }
                    }
                }
            }
            catch
            { }

            return iniLocation;
        }

        /// <summary>
        /// Writes "x;y", for example Point(120, 40) as "120;40", the format ReadLocationFromIni
        /// expects. A null location writes an empty string.
        /// </summary>
        private void WriteLocationToIni(Init init, string paramName, Point? location)
        {
            string text;
            if (location.HasValue)
            {
                text = string.Format(CultureInfo.InvariantCulture, "{0};{1}", location.Value.X, location.Value.Y);
            }
            else
            {
                text = string.Empty;
            }
            init.SetParamValue(paramName, text);
        }

        /// <summary>
        /// Same "w;h" format as the location. Zero is accepted, negatives are rejected, and any
        /// exception or malformed text gives null.
        /// </summary>
        private Size? ReadSizeFromIni(Init init, string paramName)
        {
            Size? iniSize = null;
            try
            {
                string sizeText;
                if (init.TryGetParamValue(paramName, out sizeText))
                {
                    string[] parts = sizeText.Split(';');
                    if (parts.Length >= 2)
                    {
                        int w, h;
                        if (int.TryParse(parts[0], out w) && int.TryParse(parts[1], out h))
                        {
                            if (w >= 0 && h >= 0)
                            {
                                iniSize = new Size(w, h);
                            }
                        }
                    }
                }
            }
            catch
            { }

            return iniSize;
        }

        /// <summary>
        /// Writes "w;h", for example Size(800, 600) as "800;600", or an empty string for null.
        /// </summary>
        private void WriteSizeToIni(Init init, string paramName, Size? size)
        {
            string text;
            if (size.HasValue)
            {
                text = string.Format(CultureInfo.InvariantCulture, "{0};{1}", size.Value.Width, size.Value.Height);
            }
            else
            {
                text = string.Empty;
            }
            init.SetParamValue(paramName, text);
        }

        /// <summary>
        /// If applying either value throws, both size and location are restored to what they were
        /// before the call.
        /// </summary>
        private void ReSizeForm(Form form, Size? size, Point? location)
        {
            var initialSize = form.Size;
            var initialLocation = form.Location;
            try
            {
                if (size != null)
                {
                    form.Size = size.Value;
                }
                if (location != null)
                {
                    form.Location = location.Value;
                }
            }
            catch
            {
                // pas très propre mais peut arriver dans le cas d'une résolution d'écran plus petite ou si l'utilisateur a supprimé un écran
                form.Size = initialSize;
                form.Location = initialLocation;
            }
        }

        /// <summary>
        /// Defaults to true when the parameter is absent. When present, only exactly "TRUE" keeps
        /// it true, because, unlike the other boolean readers, this one does not upper-case the
        /// value.
        /// </summary>
        private bool GetExitWithConfirmation()
        {
            bool exitWithConfirmation = true;

            string s;
            if (initFileModule.TryGetParamValue("TREAT_EXITWITHCONFIRMATION", out s))
            {
                exitWithConfirmation = s.Equals("TRUE");
            }

            return exitWithConfirmation;
        }

        /// <summary>
        /// Untreated rows (1 to 999) are always returned. Treated rows (0 or 1000 and above) only
        /// appear if their ProcessingDate falls inside the horizon. Example: with 120 minutes, only
        /// rows processed in the last two hours before this call appear.
        /// </summary>
        public override object GetRequest()
        {
            var limitDate = DateTime.Now.Subtract(horizonVisibility);
            return Globals.DbConnector.DbEntities.TMSSettings_History.Where(item => ((item.ToolFailure > 0) && (item.ToolFailure < 1000)) ||
                                                                                    ((item.ToolFailure == 0 || item.ToolFailure >= 1000) && item.ProcessingDate.HasValue && item.ProcessingDate.Value >= limitDate));
        }

        /// <summary>
        /// The base class handles known columns first. Any unhandled "BtnAction" column becomes a
        /// centred 100-pixel button, but only the two named ones get an aspect getter; other
        /// unhandled columns return null.
        /// </summary>
        protected override OLVColumn SetColumnProperties(string columnName, OLVColumn column)
        {
            var olvColumn = base.SetColumnProperties(columnName, column);
            if (olvColumn == null)
            {
                if (columnName.StartsWith("BtnAction"))
                {
                    column.Width = 100;
                    column.TextAlign = HorizontalAlignment.Center;
                    column.IsButton = true;

                    if (columnName.Equals("BtnActionTreatment"))
                    {
                        column.AspectGetter = new AspectGetterDelegate(ColTreatmentAspectGetter);
                    }
                    else if (columnName.Equals("BtnActionDoublon"))
                    {
                        column.AspectGetter = new AspectGetterDelegate(ColTreatmentAspectGetterDoublon);
                    }
                    olvColumn = column;
                }
                else
                    olvColumn = null;

            }

            return olvColumn;
        }

        /// <summary>
        /// Sorting ToolFailure descending puts treated rows (1000 and above) first, then untreated
        /// ones by code, and rows with 0 last.
        /// </summary>
        public override void BuildListView(ObjectListView olv)
        {
            base.BuildListView(olv);

            var orderColIndex = olv.Columns["ToolFailure"].Index;
            olv.Sort(olv.AllColumns[orderColIndex], SortOrder.Descending);

        }

        /// <summary>
        /// Removes the 1000 treated offset to get the message key. Example: 1007 and 7 both give
        /// "TooFailureReason_7".
        /// </summary>
        private string PriorityAspectGetter(object model)
        {
            string res = "";
            if (model is TMSSettings_History)
            {
                TMSSettings_History tms = (model as TMSSettings_History);
                int code = tms.ToolFailure;
                if (code >= 1000)
                    code -= 1000;

                res = language.GetMsg("TooFailureReason_" + code);
            }

            return res;
        }

        /// <summary>
        /// Trims the text, and when it has at least three characters drops up to two leading zeros,
        /// then adds a "T" prefix. Examples: "007" gives "T7", "012" gives "T12", "05" gives "T05",
        /// null gives "".
        /// </summary>
        private string ToolNrAspectGetter(object model)
        {
            string res = "";
            if (model is TMSSettings_History)
            {
                string toolNr = (model as TMSSettings_History).ToolNr;
                if (!string.IsNullOrEmpty(toolNr))
                {
                    toolNr = toolNr.Trim();
                    string text;
                    if (toolNr.Length >= 3)
                    {
                        if (toolNr[0] == '0')
                        {
                            if (toolNr[1] == '0')
                            {
                                text = toolNr.Substring(2);
                            }
                            else
                            {
                                text = toolNr.Substring(1);
                            }
                        }
                        else
                        {
                            text = toolNr.Substring(0);
                        }
                    }
                    else
                    {
                        text = toolNr;
                    }

                    res = "T" + text;
                }
            }

            return res;
        }

        /// <summary>
        /// Uses DataTool01 when present; otherwise it looks up the workshop by machine name in the
        /// database for each row rendered.
        /// </summary>
        private string AtelierAspectGetter(object model)
        {
            string res = "";
            if (model is TMSSettings_History)
            {
                TMSSettings_History tms = model as TMSSettings_History;
                string s = tms.DataTool01;
                if (string.IsNullOrEmpty(s))
                {
                    res = DBAccess.FindAtelierNameByMachineName(tms.MachineName);
                }
                else
                {
                    res = s;
                }
            }
            return res;
        }

        private string KitNameAspectGetter(object model)
        {
            string res = "";
            if (model is TMSSettings_History)
            {
                res = (model as TMSSettings_History).KitName;
            }
            return res;
        }

        /// <summary>
        /// Returns null, which shows no button text, when the user's "TmsRight" level is below the
        /// configured minimum. Treated rows show the treated text but still reach Process when
        /// clicked.
        /// </summary>
        private string ColTreatmentAspectGetter(object model)
        {
            string res = null;
            if (model is TMSSettings_History)
            {
                TMSSettings_History tms = model as TMSSettings_History;
                
                if(Globals.UserLogin.GetRightForFeature("TmsRight") >= minRightLevelTotreat)
                {
                    if (tms.ToolFailure == 0 || tms.ToolFailure >= 1000)
                    {
                        res = textButtonTraited;
                    }
                    else
                    {
                        res = textButtonTraitment;
                    }
                }
               
            }

            return res;
        }
        /// <summary>
        /// Same as the treatment getter, but untreated rows show the duplicate text.
        /// </summary>
        private string ColTreatmentAspectGetterDoublon(object model)
        {
            string res = null;
            if (model is TMSSettings_History)
            {
                TMSSettings_History tms = model as TMSSettings_History;
               
                if(Globals.UserLogin.GetRightForFeature("TmsRight") >= minRightLevelTotreat)
                {
                    if (tms.ToolFailure == 0 || tms.ToolFailure >= 1000)
                    {
                        res = textButtonTraited;
                    }
                    else
                    {
                        res = textButtonDoublon;
                    }
                }

            }

            return res;
        }

        /// <summary>
        /// The model is cast directly, so a row not backed by TMSSettings_History throws. In
        /// TOOLFAILURE mode treated rows use the colour configured for code 0, and an unmapped code
        /// gives White.
        /// </summary>
        public override void FormatRow(ObjectListView olv, FormatRowEventArgs eventArgs)
        {
            TMSSettings_History tms = (TMSSettings_History)eventArgs.Model;
            Color colorRow = Color.White;

            if (formatRowBy.Equals("TOOLFAILURE"))
            {
                int toolFailure = tms.ToolFailure;
                if (toolFailure == 0 || toolFailure >= 1000)
                    toolFailure = 0;

                if (this.toolFailureColorCode.ContainsKey(toolFailure))
                {
                    colorRow = this.toolFailureColorCode[toolFailure];
                }
                eventArgs.Item.BackColor = colorRow;
            }
            else if (formatRowBy.Equals("NUMERIC"))
            {
                // In NUMERIC mode every matching range overwrites the colour, so the last match in
                // dictionary enumeration wins. A lower bound of 0 matches everything up to the
                // upper bound, negatives included. Example: ranges [0,10] and [5,20] both match 7.
                // With no ranges configured, BackColor is never set.
                int columnValue = GetValueColumn(tms, numericColumn);
                foreach (var numericEntry in numericColorCode)
                {
                    int binf = numericEntry.Key[0];
                    int bsup = numericEntry.Key[1];
                    bool binfZero = false;

                    // si on a mis un binf a zero on prendra tous les entier jusqu'a la borne suppérieur
                    if (binf == 0)
                        binfZero = true;

                    if (binfZero)
                    {
                        if (columnValue <= bsup)
                            colorRow = numericEntry.Value;
                    }
                    else
                    {
                        if (columnValue >= binf && columnValue <= bsup)
                            colorRow = numericEntry.Value;
                    }

                    eventArgs.Item.BackColor = colorRow;

                }
            }

            // Treated rows get validationButtonColor unless it is Transparent, overriding both
            // colouring schemes.
            if (validationButtonColor != System.Drawing.Color.Transparent)
            {
                if(tms.ToolFailure == 0 || tms.ToolFailure >= 1000)
                {
                    eventArgs.Item.BackColor = validationButtonColor;
                }
            }

        }

        /// <summary>
        /// Returns 0 when the named column is not a property, or when its value is null or not an
        /// integer.
        /// </summary>
        private int GetValueColumn(TMSSettings_History model, string columnName)
        {
            // The property name must match exactly, including case. The value's text is parsed as
            // an int. Example: 42 or "42" gives 42, while "4.5" gives 0.
            PropertyInfo[] properties = model.GetType().GetProperties();
            foreach (var property in properties)
            {
                if (property.Name == columnName)
                {
                    int parsedValue;
                    return int.TryParse(model.GetType().GetProperty(columnName).GetValue(model, null)?.ToString(), out parsedValue) ? parsedValue : 0;
                }
            }
            return 0;
        }

        /// <summary>
        /// Runs the base translation, then replaces the three button texts used by the aspect
        /// getters and the confirmation title.
        /// </summary>
        public override void Translate(ObjectListView olv, string languageCode)
        {
            base.Translate(olv, languageCode);
            textButtonTraitment = language.GetMsg("TextButtonTreatment");
            textButtonDoublon = language.GetMsg("TextButtonDoublon");
            textButtonTraited = language.GetMsg("TextButtonTreated");
        }

        /// <summary>
        /// Directories form the outer loop and extensions the inner one. Example: with directories
        /// [A, B] and extensions [.xlsx, .csv], the order is A\kit.xlsx, A\kit.csv, B\kit.xlsx,
        /// B\kit.csv. Returns null when nothing exists.
        /// </summary>
        private FileInfo SearchKitToolFile(string kitNr)
        {
            foreach (string directory in directoriesKitToolFile)
            {
                foreach (string extension in extensionsKitToolFile)
                {
                    string fileName = Path.Combine(directory, kitNr + extension);
                    if (File.Exists(fileName))
                    {
                        return new FileInfo(fileName);
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Takes the text after the first '-' (or the whole name), then keeps at most its last four
        /// characters. Examples: "AB-123456" gives "3456", "A-B-1234" gives "1234", "XY-12" gives
        /// "12", null gives "".
        /// </summary>
        private string GetKitNr(string kitName)
        {
            string res = string.Empty;
            if (!string.IsNullOrEmpty(kitName))
            {
                int index = kitName.IndexOf('-');
                if (index >= 0)
                {
                    res = kitName.Substring(index + 1);
                }
                else
                {
                    res = kitName;
                }
            }
            if(res.Length > 4)
            {
                res = res.Substring(res.Length - 4);
            }

            return res;
        }
    }
}
