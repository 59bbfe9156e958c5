/*
 * Hands program files to an external helper executable that converts and sends them to a serial
 * port, or receives and deconverts them, and reports each outcome in message boxes. For sending,
 * callWinUniComSendToCom checks the program and the conversion .dat file and writes a temporary
 * copy: either the whole file minus its leading "(" line, or one unit section chosen by the user.
 * It then runs the helper through callWinUnicomCallFromiCAMNetExe and deletes the copy. For
 * receiving, callWinUniComReceiveFromCom asks for a program identifier and lets the helper write a
 * temp file. It then prefixes an identification line and moves the file into the server input
 * directory. Both paths derive the data and temp directories from the parent of ProgDir, and the
 * helper reports back through a result text file in the temp directory.
 */
using System;
using System.Linq;
using System.Text;
using System.IO;
using System.Windows.Forms;

using System.Net.Sockets;
using System.IO.Ports;

using System.Threading;

using syreTix;

namespace DncnetPlugin
{
    /// <summary>
    /// All members are static and keep no state between calls. The only shared resources are files
    /// in the temp directory, and their names are made unique by appending "1" until no file of
    /// that name exists.
    /// </summary>
    public class WinUnicomCall
    {
        /// <summary>
        /// Upper bound in milliseconds on how long deleteFile keeps polling for a deleted file to
        /// vanish.
        /// </summary>
        const int MAX_TIME_MILLIS_FOR_RENAMING = 4000;
        /// <summary>
        /// Joins the fields of the single argument string given to the helper, and also splits the
        /// second line of its result file, so field positions must match on both sides.
        /// </summary>
        const string ARG_SEPARATOR_FOR_WinUnicomCallFromiCAMNet = "_NEXTARG_";


        /// <summary>
        /// Sends one program file, or unit sections of it chosen one at a time, through the helper,
        /// and reports every outcome by message box rather than a return value. A program whose
        /// first line begins with "%%%(UNIT" in any case runs in unit mode. Otherwise the whole
        /// file minus its identification line is sent once, after the user confirms the a_partir_de
        /// value.
        /// </summary>
        public static void callWinUniComSendToCom(string comPortName, string MachineName, string ProgDir, string ProgName, byte appareilUtilise, string convertDatFileName, Form ownerForm)
        {

            // this file is the file without iden line that we build to send it to com
            string filePathWithoutIdentLine = "";

            try
            {
                //check existence file
                bool ErrorWhileChecking = false;
                // logic dir where there is
                string winunicomDataDir = "";
                // ProgDir and ProgName are joined by plain concatenation, so ProgDir must end with
                // a path separator.
                if (!File.Exists(ProgDir + ProgName))
                {
                    MessageBox.Show("Pas de transmission, le fichier à envoyer n'existe pas (callWinUniComSendToCom)" + Environment.NewLine + ProgDir + ProgName);
                    ErrorWhileChecking = true;
                }

                if (!ErrorWhileChecking)
                {
                    // The conversion file is looked up in the data directory beside ProgDir, not
                    // in ProgDir itself.
                    winunicomDataDir = getWinunicomDataDirectory(ProgDir);

                    if (!File.Exists(winunicomDataDir + convertDatFileName))
                    {
                        MessageBox.Show("Pas de transmission, le fichier de traduction de language .dat n'existe pas (callWinUniComSendToCom)" + Environment.NewLine + getWinunicomDataDirectory(ProgDir) + convertDatFileName);
                        ErrorWhileChecking = true;
                    }
                }


                if (!ErrorWhileChecking)
                {
                    // cherche si le numero d'unite apres le caractere "(" au début du programme aux caracteres "UNIT"
                    bool isANCpart = false;
                    StreamReader defaultStreamReader = new StreamReader(ProgDir + ProgName, Encoding.Default);
                    // verifie si le programme est une partie ANC UNIT1, UNIT2, ... (le texte UNIT est après le caractère "(" suivi d'un chiffre  au debut du programme 
                    string prog_first_line = defaultStreamReader.ReadLine();
                    if ((prog_first_line.Length >= 8) && prog_first_line.StartsWith("%%%(UNIT", StringComparison.CurrentCultureIgnoreCase))
                        isANCpart = true;
                    // 
                    string[] progParts = new String[1];
                    //
                    string neededUnitsString = "";
                    string alreadySentUnitsString = "";
                    if (isANCpart)
                    {
                        // ReadLine already consumed the first line, so it is joined back in front
                        // of the rest before splitting. The split is case-sensitive, unlike the
                        // StartsWith test, and removes every marker: "%%%(UNIT1)..%%%(UNIT2).."
                        // gives "", "1)..", "2)..".
                        string defaultText = prog_first_line + Environment.NewLine + defaultStreamReader.ReadToEnd();
                        progParts = defaultText.Split(new String[] { "%%%(UNIT" }, StringSplitOptions.None);

                        // build the list of units needed
                        neededUnitsString = "";
                        int unitValue = 0;
                        for (int i = 0; i < progParts.Length; i++)
                        {
                            unitValue = -1;
                            int sizeToGetFromLeft = 0;
                            bool sizeOK = false;
                            // Grows the prefix one character at a time until int.Parse fails or
                            // the prefix runs past the end, keeping the last value that parsed.
                            // For "12)..." it reads 1, then 12, then fails on "12)", giving 12. A
                            // part with no leading number, such as the empty first part, fails at
                            // once and stays -1, so it is not listed.
                            while (!sizeOK)
                            {
                                sizeToGetFromLeft++;
                                try
                                {
                                    unitValue = int.Parse(progParts[i].Substring(0, sizeToGetFromLeft));
                                }
                                catch
                                {
                                    sizeOK = true;
                                }
                            }
                            // neededUnitsString ends up like "1, 2, 12", in file order, and a
                            // number that appears twice is listed twice.
                            if (unitValue != -1)
                            {
                                if (neededUnitsString != "")
                                    neededUnitsString += ", ";
                                neededUnitsString += unitValue.ToString();
                            }
                        }
                    }
                    defaultStreamReader.Close();
                    defaultStreamReader = null;


                    // needWhileTransmit ends the whole loop, while needToStopWhileTransmit only
                    // skips the transmission step of the current pass.
                    bool needWhileTransmit = true;
                    bool needToStopWhileTransmit = false;
                    // In unit mode this loop sends one unit per pass until the user answers -1. A
                    // unit that isn't found only skips that pass, because needToStopWhileTransmit
                    // is reset at the start of each pass. Without units the loop runs
                    // once.
                    while (needWhileTransmit)
                    {
                        needToStopWhileTransmit = false;

                        // Recomputed each pass, and getTempDir creates the directory when it is
                        // missing.
                        string tempDir = getTempDir(ProgDir);
                        //find a free file name no existing in tempDir
                        filePathWithoutIdentLine = ProgName + "tmp";
                        while (File.Exists(tempDir + filePathWithoutIdentLine))
                        {
                            filePathWithoutIdentLine += "1";
                        }
                        filePathWithoutIdentLine = tempDir + filePathWithoutIdentLine;

                        // Stays -1 in whole-file mode and is used only to parse and label unit
                        // sends.
                        int unitValue = -1;
                        string userProgSelectedPart = "";
                        if (isANCpart)
                        {
                            // build an unit requested by user
                            string defaultUnitSuggestionForUser = "-1";
                            // Splitting on "," leaves leading spaces, hence the Trim calls. The
                            // suggestion is the first listed unit whose text does not occur
                            // anywhere in alreadySentUnitsString. When every unit occurs, "-1" is
                            // offered, which ends the loop if accepted.
                            String[] splittedUNITSneeded = neededUnitsString.Split(new String[] { "," }, StringSplitOptions.None);
                            for (int i = 0; i < splittedUNITSneeded.Length; i++)
                            {
                                // try to find the next unit to send
                                if (alreadySentUnitsString.IndexOf(splittedUNITSneeded[i].Trim(), StringComparison.CurrentCultureIgnoreCase) == -1)
                                {
                                    defaultUnitSuggestionForUser = splittedUNITSneeded[i].Trim();
                                    break;
                                }
                            }

                            // ask the user
                            userProgSelectedPart = InputBox.getInputBox("Quelle unité désirez vous envoyer maintenant? (-1 ou cancel pour terminer)"
                            + Environment.NewLine + Environment.NewLine
                            + "Unités disponibles: " + neededUnitsString
                            + Environment.NewLine + Environment.NewLine
                            + "Unités déjà envoyées: " + alreadySentUnitsString
                            + Environment.NewLine + Environment.NewLine
                            + "ATTENTION QUE LE SELECTEUR SUR LA MACHINE CORRESPONDE A L'UNITE DEMANDEE AVANT DE VALIDER!!!",
                            "Envoi de " + ProgName,
                            defaultUnitSuggestionForUser,
                            Globals.Lang.GetMsg("btnOk"), 
                            Globals.Lang.GetMsg("btnCancel"), 
                            ownerForm);
                            // Any answer int.Parse rejects leaves unitValue at -1, so a
                            // non-numeric answer ends transmission just like -1.
                            try
                            {
                                unitValue = int.Parse(userProgSelectedPart);
                            }
                            catch { }
                            if (unitValue == -1)
                            {
                                MessageBox.Show("Fin de transmission , unité demandée = '" + userProgSelectedPart + "'"
                                + Environment.NewLine + Environment.NewLine
                                + "Unités envoyées: " + alreadySentUnitsString
                                + Environment.NewLine + Environment.NewLine
                                + "Unités disponibles: " + neededUnitsString);
                                needWhileTransmit = false;
                                needToStopWhileTransmit = true;
                            }
                            else
                            {
                                // retrieve the part texte in the file
                                String wantedPartOfProg = "";
                                for (int i = 0; i < progParts.Length; i++)
                                {
                                    // The number must not be followed by another digit, so asking
                                    // for unit 1 does not pick unit 12.
                                    if (progParts[i].StartsWith(unitValue.ToString()) && (progParts[i].Length == unitValue.ToString().Length || !char.IsDigit(progParts[i][unitValue.ToString().Length])))
                                    {
                                        wantedPartOfProg = progParts[i];
                                        break;
                                    }
                                }
                                if (wantedPartOfProg == "")
                                {
                                    MessageBox.Show("Pas de transmission (callWinUniComSendToCom), pour l'unité '" + userProgSelectedPart + "', unité pas trouvée dans le fichier.");
                                    needToStopWhileTransmit = true;
                                }
                                else
                                {
                                    // The split removed the marker, so it is written back in front
                                    // of the section, preceded by ";". The section runs up to the
                                    // next marker, and append is false so the freshly named file
                                    // is created from scratch.
                                    using (StreamWriter writer = new StreamWriter(filePathWithoutIdentLine, false, System.Text.Encoding.Default))
                                    {
                                        writer.Write(";%%%(UNIT" + wantedPartOfProg);
                                        writer.Close();
                                    }
                                }
                            }
                        }
                        else
                        {
                            // just copy
                            if (!CopyFileWithoutIdentLine(ProgDir, ProgName, filePathWithoutIdentLine))
                            {
                                MessageBox.Show("Pas de transmission (callWinUniComSendToCom), impossible de copier sans la ligne d'identification:" + Environment.NewLine + ProgDir + ProgName + Environment.NewLine + "en tant que " + Environment.NewLine + filePathWithoutIdentLine);
                                needToStopWhileTransmit = true;
                            }
                            // Without units one pass is enough, whether or not the copy succeeded.
                            needWhileTransmit = false;
                        }

                        if (!needToStopWhileTransmit)
                        {
                            // a_partir_de reaches the helper as its limitFileNb argument. Unit
                            // mode always uses 10 and skips the dialog. Whole-file mode offers the
                            // value saved last time for this machine, or 10 if there is none, and
                            // lets the user change it or cancel.
                            byte a_partir_de = 0;
                            bool WantToStopSending = false;
                            if (isANCpart)
                            {
                                a_partir_de = 10;
                                WantToStopSending = false;
                            }
                            else
                            {
                                // The remembered value lives in a per-machine file in the temp
                                // directory, named MachineName followed by a fixed suffix.
                                a_partir_de = getLastApartirDe(getTempDir(ProgDir) + MachineName + "DNCNET-Winumicom-Lastapartirde.ini");
                                WinUnicomCallFrm win1 = new WinUnicomCallFrm();
                                a_partir_de = win1.getaPartirDe(ownerForm, "Transmission iCAMNet-WinUnicom", a_partir_de, ref WantToStopSending);
                            }

                            string FinalMsg = "";
                            if (!WantToStopSending)
                            {
                                string unitIdentString = "";
                                if (isANCpart)
                                {
                                    unitIdentString = ProgName + ", unit " + unitValue.ToString();
                                }
                                else
                                {
                                    unitIdentString = ProgName;
                                    // Only whole-file sends remember the value, and only when the
                                    // user did not cancel.
                                    writeLastApartirDe(a_partir_de, getTempDir(ProgDir) + MachineName + "DNCNET-Winumicom-Lastapartirde.ini");
                                }
                                WinUnicomCallFrm win = new WinUnicomCallFrm();
                                // The progress form stays open while the helper runs and is closed
                                // once the call returns, whatever the result.
                                win.showProcessDeveloperWillCloseTheFormWhenProcessFinished(ownerForm, "Transmission iCAMNet-WinUnicom",
                                    unitIdentString + Environment.NewLine
                                    + "en cours de transmission..." + Environment.NewLine
                                    + "Port COM: " + comPortName + Environment.NewLine
                                    + "Fichier temp sans ligne d'identification: " + Environment.NewLine
                                    + filePathWithoutIdentLine + Environment.NewLine
                                    + "appareil EIP: " + appareilUtilise.ToString() + Environment.NewLine
                                    + "Fichier de language de convertion: " + Environment.NewLine
                                    + winunicomDataDir + convertDatFileName + Environment.NewLine
                                    + "CECI PEUT PRENDRE DU TEMPS...");

                                string processErrMsg = "";
                                // A nonzero result becomes an error line carrying the helper's
                                // message. This includes -1 for a missing helper or an unreadable
                                // result file.
                                int getProcessResult = callWinUnicomCallFromiCAMNetExe("convertAndSendToCom", ProgDir, comPortName, filePathWithoutIdentLine, appareilUtilise, winunicomDataDir + convertDatFileName, a_partir_de, ref processErrMsg);

                                win.Close();

                                if (getProcessResult != 0)
                                {
                                    FinalMsg = " " + unitIdentString + ": " + processErrMsg + Environment.NewLine;
                                }
                                else
                                {
                                    FinalMsg = "Transmission réussie pour " + unitIdentString + Environment.NewLine;
                                    // Only successful unit sends are recorded, so a failed unit
                                    // stays eligible as the suggestion on the next pass.
                                    if (isANCpart)
                                    {
                                        if (alreadySentUnitsString != "")
                                            alreadySentUnitsString += ", ";
                                        alreadySentUnitsString += unitValue.ToString();
                                    }
                                }

                            }
                            else
                            {
                                FinalMsg = "Transmission annulée par l'utilisateur." + Environment.NewLine;
                            }

                            //delete tempfile
                            if (!deleteFile(filePathWithoutIdentLine))
                            {
                                FinalMsg += "Impossible de supprimer le fichier temporaire" + filePathWithoutIdentLine + Environment.NewLine;
                            }
                            
                            MessageBox.Show(FinalMsg);
                        }
                    }
                }
            }
            catch (Exception Ex)
            {
                // Any exception ends the whole send loop, including units not yet sent, after the
                // current temp copy is removed.
                deleteFile(filePathWithoutIdentLine);
                MessageBox.Show("callWinUniComSendToCom Error:" + Environment.NewLine + Ex.Message);
            }

        }

        /// <summary>
        /// Receives one program from the serial port through the helper and files it into
        /// currentServer.InputDir behind an identification line. Returns MachineName + "-" + the
        /// chosen identifier on success, and "" when the .dat check, the helper or the move fails,
        /// or when the user cancels. The outcome is also shown in a message box.
        /// </summary>
        public static string callWinUniComReceiveFromCom(Serveur currentServer, string comPortName, string ProgDir, string ProgExt, byte appareilUtilise, string convertDatFileName, string MachineName, string defaultFileName, Form ownerForm)
        {

            // this file is the temp file in the directory where are the logic dir (the same as winunicom)
            string absolutefilePathForTempReceived = "";
            string retMsg = "";
            string FinalMsg = "";

            try
            {
                //check existence file
                bool ErrorWhileChecking = false;
                // logic dir where there is
                string winunicomDataDir = "";
                // Starts at -1 and is forced back to -1 for failures detected after the helper
                // returns, so the move step runs only on a full success.
                int getProcessResult = -1;

                if (!ErrorWhileChecking)
                {
                    winunicomDataDir = getWinunicomDataDirectory(ProgDir);

                    if (!File.Exists(winunicomDataDir + convertDatFileName))
                    {
                        MessageBox.Show("Pas de transmission, le fichier de traduction de language .dat n'existe pas (callWinUniComSendToCom)" + Environment.NewLine + winunicomDataDir + convertDatFileName);
                        ErrorWhileChecking = true;
                    }
                }


                if (!ErrorWhileChecking)
                {
                    // ask the user the name of file he/she want to save

                    string userProgIdent = "";
                    // defaultFileName is reduced to its identifier, e.g. "M500-PROG.nc" with
                    // MachineName "M500" becomes "PROG".
                    defaultFileName = getIdentOfProgName(defaultFileName, MachineName);
                    userProgIdent = defaultFileName;
                    bool WantToStopSending = false;
                    bool identIsOk = false;
                    // Repeats until a non-empty identifier is given or the user stops. If
                    // MachineName-identifier with ProgExt already exists in ProgDir, a Yes/No box
                    // appears: No stops, and Yes keeps the name and leaves the loop.
                    while (!identIsOk && !WantToStopSending)
                    {
                        WinUnicomCallFrm win1 = new WinUnicomCallFrm();
                        userProgIdent = win1.getProgIdentToReceive(ownerForm, "Réception iCAMNet-WinUnicom", defaultFileName, ref WantToStopSending);
                        identIsOk = (userProgIdent != "");

                        if (identIsOk && !WantToStopSending)
                        {
                            // Set as soon as a name is accepted, then cleared on the failure and
                            // cancel paths below.
                            retMsg = MachineName + "-" + userProgIdent;
                            if (File.Exists(ProgDir + MachineName + "-" + userProgIdent + ProgExt))
                            {
                                WantToStopSending = (MessageBox.Show(userProgIdent + " existe déjà. Envoyer dans double?", "", MessageBoxButtons.YesNo) == DialogResult.No);
                            }
                        }
                    }

                    if (!WantToStopSending)
                    {

                        //find a free file name no existing in winunicomDataDir
                        absolutefilePathForTempReceived = getTempDir(ProgDir) + userProgIdent + ".tmp";
                        while (File.Exists(absolutefilePathForTempReceived))
                        {
                            absolutefilePathForTempReceived += "1";
                        }

                        WinUnicomCallFrm win = new WinUnicomCallFrm();
                        win.showProcessDeveloperWillCloseTheFormWhenProcessFinished(ownerForm, "Réception iCAMNet-WinUnicom",
                            userProgIdent + Environment.NewLine
                            + "en cours de réception..." + Environment.NewLine
                            + "Port COM: " + comPortName + Environment.NewLine
                            + "Fichier temp de réception: " + Environment.NewLine
                            + absolutefilePathForTempReceived + Environment.NewLine
                            + "appareil EIP: " + appareilUtilise.ToString() + Environment.NewLine
                            + "Fichier de language de convertion: " + Environment.NewLine
                            + winunicomDataDir + convertDatFileName + Environment.NewLine
                            + "CECI PEUT PRENDRE DU TEMPS...");

                        string processErrMsg = "";
                        // The final 0 fills the limitFileNb slot, which only sending takes from
                        // the user's choice.
                        getProcessResult = callWinUnicomCallFromiCAMNetExe("deconvertAndReceiveFromCom", ProgDir, comPortName, absolutefilePathForTempReceived, appareilUtilise, winunicomDataDir + convertDatFileName, 0, ref processErrMsg);

                        win.Close();

                        // A zero result is not enough on its own: the received file must also
                        // exist, otherwise the result is forced to -1.
                        if (getProcessResult == 0)
                        {
                            if (File.Exists(absolutefilePathForTempReceived))
                            {
                                FinalMsg = "Réception réussie." + Environment.NewLine;
                            }
                            else
                            {
                                getProcessResult = -1; // error
                                FinalMsg = "Fichier reçu non présent, réception ratée: " + absolutefilePathForTempReceived + Environment.NewLine;
                            }
                        }
                        else
                        {
                            FinalMsg = "Réception ratée: " + processErrMsg + Environment.NewLine;
                        }
                    }
                    else
                    {
                        FinalMsg = "Réception annulée par l'utilisateur." + Environment.NewLine;
                        getProcessResult = -1;
                    }

                    if (getProcessResult == 0)
                    {
                        // find a new name for moving the received file into the server directory
                        string destPath_tmp = currentServer.InputDir + "\\" + MachineName + "-" + userProgIdent + ".tmp";
                        while (File.Exists(destPath_tmp))
                        {
                            destPath_tmp += "1";
                        }
                        // move the received file into the server directory with a temporary extension " .tmp" and with a (machine ident in its first line)

                        string errMsg = "";
                        // MoveFileWithIdentLine rewrites the temp file in place before handing it
                        // to currentServer.MoveFile. On failure the temp file stays in the temp
                        // directory and both paths are reported.
                        if (MoveFileWithIdentLine(absolutefilePathForTempReceived, MachineName, userProgIdent, destPath_tmp, currentServer, out errMsg))
                        {
                            //ok
                            System.Threading.Thread.Sleep(2000);
                        }
                        else
                        {
                            FinalMsg += "Impossible de déplacer le fichier temporaire dans DNCNET." + System.Environment.NewLine;
                            FinalMsg += "source: " + absolutefilePathForTempReceived + System.Environment.NewLine;
                            FinalMsg += "destination: " + destPath_tmp + System.Environment.NewLine;
                            FinalMsg += "erreur: " + errMsg + System.Environment.NewLine;
                            getProcessResult = -1;
                            retMsg = "";
                        }
                    }
                    else
                    {
                        retMsg = "";
                    }
                }
                else
                {
                    retMsg = "";
                }
            }
            catch (Exception Ex)
            {
                // Only the local temp file is removed here.
                deleteFile(absolutefilePathForTempReceived);
                FinalMsg = "callWinUniComReceiveFromCom Error:";
                FinalMsg += Environment.NewLine + Ex.Message;
                MessageBox.Show(FinalMsg);
            }

            // Every path reaches this box, so success and cancel are reported as well as failures.
            MessageBox.Show(FinalMsg);
            return retMsg;
        }



        /// <summary>
        /// Trailing backslashes are trimmed before taking the parent. Example: "C:\A\Progs\"
        /// becomes "C:\A\Progs", whose parent yields "C:\A\" plus the fixed data folder name.
        /// </summary>
        private static string getWinunicomDataDirectory(string ProgDir)
        {
            string ret = ProgDir;
            while (ret.EndsWith("\\"))
            {
                ret = ret.Substring(0, ret.Length - 1);
            }
            // logic dir where there is
            return new DirectoryInfo(ret).Parent.FullName + "\\Winunicom\\";
        }



        /// <summary>
        /// Writes the file at ProgDir + ProgName to newPath, leaving out its first line when that
        /// line starts with "(". Returns false if reading, checking or writing throws. Lines are
        /// split on CRLF, CR or LF and rejoined with CRLF, so "(M1-P)\nG0\nM30" becomes
        /// "G0\r\nM30".
        /// </summary>
        private static bool CopyFileWithoutIdentLine(string ProgDir, string ProgName, string newPath)
        {
            bool ret = true;

            // tous nos fichiers DNCNET iCAMNET DM sont cuit en ASCII
            // cependant,
            // WinUnicom ne sait pas lire les lettres avec umlaut (accent) en ASCII
            // dans le fichier .dat client il y a la table de conversion des lettres umlaut de ASCII vers UNICODE
            // soit, si on ne change pas l'encoding du fichier ASCII (qui peut etre lu par iCAMNet CSpy), WinUnicom ne sait pas le lire,
            // si on le change en unicode, iCAMNEt CSpy ne sait pas le lire.
            // SOLUTION: faire une conversion car on charge un fichier avec encoding ASCII pour se
            // servir de la table de conversion umlaut contenue dans le fichier .dat du client

            // on recupére chaque ligne dans un tableau  
            string[] lines = null;
            long removePos = 0;
            string fileExistingContentCorresponding = ""; // better to take the content of file in windows readable encoding
            try
            {
                fileExistingContentCorresponding = syreTix.Utils.WriteSafeFileReadAllText(ProgDir + ProgName, Encoding.Default);
                lines = fileExistingContentCorresponding.Split(new string[] { "\r\n", "\r", "\n" }, StringSplitOptions.None);
            }
            catch
            {
                ret = false;
            }


            // in order to check if the first line must be removed (if it is an ident line in the begining with "("
            // let search this line in the array
            // read this line
            // si la première = ligne iden, on l'enleve, si oui on charge le reste et on l'ecrit dans le fichier temporaire newPath, 
            fileExistingContentCorresponding = "";
            if (ret)
            {
                try
                {
                    // Split always returns at least one element, so an empty file yields one empty
                    // line and is written out as an empty file.
                    if (lines[0].StartsWith("("))
                    {
                        removePos = 1;
                    }
                }
                catch
                {
                    ret = false;
                }
            }

            if (ret)
            {
                try
                {
                    // on reconstitue les lignes, on ecrit le fichier sans ident, on lit le rest des lignes
                    for (long i = removePos; i < lines.Length; i++)
                    {
                        //additionnal \r\n if needed
                        if (fileExistingContentCorresponding != "")
                            fileExistingContentCorresponding += "\r\n";

                        //append it.
                        fileExistingContentCorresponding += lines[i];
                    }
                    File.WriteAllText(newPath, fileExistingContentCorresponding, Encoding.Default);

                    waitSomeMilliseconds(400);
                }
                catch
                {
                    ret = false;
                }
            }

            return ret;

        }

        /// <summary>
        /// Rewrites tempDestPath in place with "(" + MachineName + "-" + userProgIdent + ")" and
        /// CRLF in front of its content, e.g. "(M500-PROG)". Only if that succeeds is the file
        /// moved to dirInewPath by currentServer.MoveFile, whose result and errMsg become this
        /// method's.
        /// </summary>
        private static bool MoveFileWithIdentLine(string tempDestPath, string MachineName, string userProgIdent, string dirInewPath, Serveur currentServer, out string errMsg)
        {
            bool ret = true;
            errMsg = "";
            // on recupére contenu fichier plus la ligne d'identification ex: machinename=MDM-500, et ident=prog (1)
            string progFileContentWithIdentLine = "(" + MachineName + "-" + userProgIdent + ")" + "\r\n";
            // on construit le nouveau contenu avec le "(" début dans tout les cas
            //take content from source temp file in windows encoding
            try
            {
                progFileContentWithIdentLine += File.ReadAllText(tempDestPath, Encoding.Default);
                File.WriteAllText(tempDestPath, progFileContentWithIdentLine, Encoding.Default);

                waitSomeMilliseconds(400);

            }
            catch (Exception e)
            {
                ret = false;
                errMsg = e.Message;
            }

            if (ret)
            {
                ret = currentServer.MoveFile(tempDestPath, dirInewPath, out errMsg);
            }

            return ret;
        }

        /// <summary>
        /// Stores the value as plain text so getLastApartirDe can parse it back. Write errors are
        /// ignored, and the next send then reads whatever the file held before, or the default.
        /// </summary>
        private static void writeLastApartirDe(byte apartirDe, string FileName)
        {
            try
            {
                File.WriteAllText(FileName, apartirDe.ToString(), Encoding.Default);
                waitSomeMilliseconds(400);
            }
            catch
            { }
        }

        /// <summary>
        /// Returns 10 when the file is missing or empty, or when its first non-empty line is not a
        /// number from 0 to 255, e.g. "300" or "abc".
        /// </summary>
        private static byte getLastApartirDe(string FileName)
        {
            byte ret = 10;

            try
            {
                string[] lines = File.ReadAllText(FileName, Encoding.Default).Split(new string[] { "\r\n", "\r", "\n" }, StringSplitOptions.RemoveEmptyEntries);
                ret = byte.Parse(lines[0]);
            }
            catch
            { }

            return ret;
        }

        /// <summary>
        /// Returns true unless Sleep throws, and every caller here ignores the result.
        /// </summary>
        private static bool waitSomeMilliseconds(int numberOfMilliseconds)
        {
            bool ret = false;
            try
            {
                System.Threading.Thread.Sleep(numberOfMilliseconds);
                ret = true;
            }
            catch { }

            return ret;
        }

        /// <summary>
        /// Returns whether the file is gone. Delete errors are swallowed, then existence is polled
        /// every 200 ms until the file disappears or MAX_TIME_MILLIS_FOR_RENAMING ms have passed.
        /// Elapsed time is measured before each sleep, so the last check can come about 200 ms
        /// later. An empty or already missing path returns true at once.
        /// </summary>
        private static bool deleteFile(string path)
        {
            try
            {
                File.Delete(path);
            }
            catch { }

            // wait to be sure the file is deleted
            Int64 intialTick = DateTime.Now.Ticks;
            Int64 timeDiff = 0;
            while ((File.Exists(path)) && (timeDiff < MAX_TIME_MILLIS_FOR_RENAMING))
            {
                // Ticks are 100-nanosecond units, so dividing by 10000 gives milliseconds.
                timeDiff = (DateTime.Now.Ticks - intialTick) / 10000;
                waitSomeMilliseconds(200);
            }
            return ((!File.Exists(path)));
        }


        /// <summary>
        /// Removes the first MachineName.Length + 1 characters whatever they are, then the text
        /// from the last ".": "M500-PROG.nc" with "M500" gives "PROG". A name no longer than
        /// MachineName keeps its full text for the extension step.
        /// </summary>
        private static string getIdentOfProgName(string ProgName, string MachineName)
        {
            string ret = ProgName;

            // remove the first part "MachineName-"
            if (ret.Length > MachineName.Length)
                ret = ret.Substring(MachineName.Length + 1);

            // remove the ext part ".abcx"
            int lastSepPos = ret.LastIndexOf(".");
            if (lastSepPos > -1)
                ret = ret.Substring(0, lastSepPos);

            return ret;
        }

        /// <summary>
        /// Returns the data directory's Temp folder with a trailing backslash, creating it through
        /// Globals.CreateDirectoryFromServer when missing. Creation errors are ignored, so callers
        /// can still receive a path that does not exist.
        /// </summary>
        private static string getTempDir(string ProgDir)
        {
            // create the temporary direcooty if it not exists

            string ret = getWinunicomDataDirectory(ProgDir) + "Temp" ;

            if (!Directory.Exists(ret))
            {
                try
                {
                    string _err;
                    // try to create it if it not exists
                    Globals.CreateDirectoryFromServer(ret, out _err);
                }
                catch { }
            }


            if (!ret.EndsWith("\\"))
            {
                ret += "\\";
            }

            return ret;
        }

        /// <summary>
        /// Returns the integer the helper writes to its result file. Returns -1 with errorMessage
        /// set when callType is not one of the two accepted values, when the helper is missing, or
        /// when the result file cannot be read or parsed. The helper is looked for in the same
        /// parent-of-ProgDir folder used for the data directory.
        /// </summary>
        private static int callWinUnicomCallFromiCAMNetExe(string callType, string ProgDir, string comPortName, string sourceOrDestPath, byte appareilUtilise, string convertDatFilePath, byte limitFileNb, ref string errorMessage)
        {
            int ret = -1;
            errorMessage = "";
            if ((callType == "convertAndSendToCom") || (callType == "deconvertAndReceiveFromCom"))
            {
                string canRunPath = ProgDir;
                while (canRunPath.EndsWith("\\"))
                {
                    canRunPath = canRunPath.Substring(0, canRunPath.Length - 1);
                }
                canRunPath = new DirectoryInfo(canRunPath).Parent.FullName + "\\WinUnicom\\WinUnicomCallFromiCAMNet.exe";

                if (File.Exists(canRunPath))
                {
                    string tempDir = getTempDir(ProgDir);

                    //find a free file name no existing in tempDir
                    string resFilePath = "WinUnicomCallFromiCAMNetExeResult";
                    // Named like the program temp files, e.g. "...Result.txt", then
                    // "...Result1.txt", so concurrent or leftover result files are not reused.
                    while (File.Exists(tempDir + resFilePath + ".txt"))
                    {
                        resFilePath += "1";
                    }
                    resFilePath = tempDir + resFilePath + ".txt";

                    // Arguments are joined with "_NEXTARG_" into one string rather than passed
                    // separately, and quoted, so paths with spaces pass through as one piece and
                    // keep their backslashes (Mono drops those outside quotes). The errorMessage
                    // appended here is always "" because it was cleared above.
                    string argParam = callType;
                    argParam += ARG_SEPARATOR_FOR_WinUnicomCallFromiCAMNet + resFilePath;
                    argParam += ARG_SEPARATOR_FOR_WinUnicomCallFromiCAMNet + comPortName;
                    argParam += ARG_SEPARATOR_FOR_WinUnicomCallFromiCAMNet + sourceOrDestPath;
                    argParam += ARG_SEPARATOR_FOR_WinUnicomCallFromiCAMNet + appareilUtilise.ToString();
                    argParam += ARG_SEPARATOR_FOR_WinUnicomCallFromiCAMNet + convertDatFilePath;
                    argParam += ARG_SEPARATOR_FOR_WinUnicomCallFromiCAMNet + limitFileNb.ToString();
                    argParam += ARG_SEPARATOR_FOR_WinUnicomCallFromiCAMNet + errorMessage;

                    // The result file is read right after this call, so the code relies on
                    // ShellAndWait returning only once the helper has written it.
                    syreTix.Utils.ShellAndWait(canRunPath, "\"" + argParam + "\"");

                    try
                    {
                        StreamReader rd = new StreamReader(resFilePath, Encoding.Default);
                        string resI = rd.ReadLine();
                        string resE = rd.ReadLine();
                        rd.Close();
                        // The first line must look like "x=0", and the text after the first "=" is
                        // parsed. The second line is split on the separator, and its eighth field,
                        // the position errorMessage holds in argParam, becomes errorMessage.
                        // Missing lines or fields throw and end in the catch with -1.
                        ret = int.Parse(resI.Split(new string[] { "=" }, StringSplitOptions.None)[1]);
                        errorMessage = resE.Split(new string[] { ARG_SEPARATOR_FOR_WinUnicomCallFromiCAMNet }, StringSplitOptions.None)[7];
                        // The result file is deleted only after a successful read. When reading
                        // fails it stays in the temp directory, and the next call picks a new
                        // name.
                        deleteFile(resFilePath);
                    }
                    catch (Exception Ex)
                    {
                        ret = -1;
                        errorMessage = "callWinUnicomCallFromiCAMNetExe Errror by reading result file " + resFilePath + Environment.NewLine + Ex.Message;
                    }
                }
                else
                {
                    errorMessage = "callWinUnicomCallFromiCAMNetExe Errror: File not found: " + canRunPath;
                }
            }
            else
            {
                errorMessage = "callWinUnicomCallFromiCAMNetExe Errror: first argument callType must have value convertAndSendToCom or deconvertAndReceiveFromCom";
            }
            return ret;
        }
    }
}
