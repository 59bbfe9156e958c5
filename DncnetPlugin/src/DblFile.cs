using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.ComponentModel;
using System.IO;

namespace DncnetPlugin
{
    public class DblTextResult
    {
        /// <summary>
        /// Fichier nouveau avec delta
        /// </summary>
        public string StrNew
        {
            get;
            set;
        }
        /// <summary>
        /// Fichier ancien correspondant
        /// </summary>
        public string StrOld
        {
            get;
            set;
        }
        /// <summary>
        /// Ligne du début de delta
        /// </summary>
        public int FirstDiffLine
        {
            get;
            set;
        }
        /// <summary>
        /// Ligne à rejoindre dans la textBox
        /// </summary>
        public int LineToShow
        {
            get;
            set;
        }
        /// <summary>
        /// Message d'erreur rencontrée lors du traitement
        /// </summary>
        public string ErrMsg
        {
            get;
            set;
        }
    }

    public class DblFile : BaseFile
    {
        /// <summary>
        /// Fonction permettant de traiter le contenu d'un fichier avant son enregistrement
        /// </summary>
        public delegate string ContentFilter(string text);

        Doubles doubles = null;
        string potName; // Nom du pot associé (sans les attributs)
        BackgroundWorker fBgwGetText;

        /// <summary>
        /// BackgroundWorker pour lire et comparer le nouveau fichier et le fichier du pot
        /// </summary>
        public BackgroundWorker BgwGetText
        {
            get { return fBgwGetText; }
            set { fBgwGetText = value; }
        }

        DncPot fDncPot;
        public DncPot DncPot { get { return fDncPot; } }

        PotFile fPotFile;
        /// <summary>
        /// Fichier Pot lié
        /// </summary>
        public PotFile PotFile { get { return fPotFile; } }

        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="filePath">Arborescence du fichier</param>
        /// <param name="aDoubles">Doubles</param>
        public DblFile(string filePath, DncPot dncPot, Doubles aDoubles) : base(filePath, dncPot.Driver)
        {
            doubles = aDoubles;
            // potName is the text before the first '-'. A file name with no '-' makes IndexOf
            // return -1, and Substring then throws ArgumentOutOfRangeException from the
            // constructor.
            potName = fFileName.Substring(0, fFileName.IndexOf('-'));

            fDncPot = dncPot;

            // For the NFS driver the id is the text after the first '-', with every occurrence of
            // the server extension removed. For example, "P1-123.iso" with ExtDnc ".iso" gives
            // "123". Other drivers use the full file name.
            string isoId = dncPot.Driver.Equals("NFS") ? FileName.Substring(fFileName.IndexOf('-') + 1).Replace(dncPot.Serveur.ExtDnc, "") : FileName;
            // Déclaration du PotFile associé
            fPotFile = dncPot.GetIsoFileById(isoId);

            fBgwGetText = new BackgroundWorker();
            fBgwGetText.WorkerReportsProgress = true;
            fBgwGetText.WorkerSupportsCancellation = true;
            fBgwGetText.DoWork += new DoWorkEventHandler(fBgwGetText_DoWork);
        }

        /// <summary>
        /// Méthode appelée par le BackgroundWorker "BgwGetText" de l'objet DblFile
        /// Lit le nouveau fichier et le fichier du pot, repère la première ligne différente
        /// et renvoie le résultat dans un objet DblTextResult
        /// </summary>
        /// <param name="sender">L'objet qui a levé l'événement</param>
        /// <param name="e">Les paramètres de l'événement DoWork</param>
        void fBgwGetText_DoWork(object sender, DoWorkEventArgs e)
        {
            // On initialise les différentes variables dont on aura besoin pendant la lecture du fichier
            string lineTempNew = "";
            string lineTempOld = "";
            int ligne, ligneTemp;
            int indiceFirstDiff = -1;   // Indice de la première ligne ayant un delta
            int indiceDeLigneAAfficher = -1;    // Indice de la ligne affichée lors de l'ouverture du fichier
            bool wasDiffFound = false;                // Permet de stocker si une ligne est différente ou non

            string errMsg = "";     // Variable permettant de stocker le message d'erreur

            // Variables pour stocker les lignes à envoyer à l'interface
            Queue<string> tmpContentFileNew = new Queue<string>();
            Queue<string> tmpContentFileOld = new Queue<string>();

            ligne = 0;
            ligneTemp = 0;

            try
            {
                if (!this.IsZipCompressed)
                {
                    using (StreamReader sr = new StreamReader(fFilePath, Encoding.Default))
                    {
                        using (StreamReader srIso = new StreamReader(fPotFile.FilePath, Encoding.Default))
                        {
                            // Pour chaque ligne
                            while ((ligne < Globals.PluginParams.MaxDblLines || indiceDeLigneAAfficher == -1) && (!sr.EndOfStream || !srIso.EndOfStream))
                            {
                                // Mise à jour de la ligne temp du fichier Pot
                                lineTempOld = srIso.ReadLine();

                                lineTempNew = sr.ReadLine();

                                // Si on dépasse le nombre de ligne autorisé, on en enlève un
                                if (ligne > Globals.PluginParams.MaxDblLines) { tmpContentFileNew.Dequeue(); tmpContentFileOld.Dequeue(); ligne--; }

                                // Si la ligne courante n'est pas nulle 
                                if (!string.IsNullOrEmpty(lineTempNew) || !string.IsNullOrEmpty(lineTempOld))
                                {
                                    // Si l'un des deux est vide ou si la ligne courante est différente (hors début et fin d'espace)
                                    if (string.IsNullOrEmpty(lineTempNew) || string.IsNullOrEmpty(lineTempOld) || lineTempNew.Trim() != lineTempOld.Trim())
                                    {
                                        // Si c'est le première ligne différente qu'on trouve
                                        // on met à jour les indices
                                        if (!wasDiffFound)
                                        {
                                            wasDiffFound = true;
                                            // indiceFirstDiff counts every line read, so it is the
                                            // absolute position of the difference.
                                            // indiceDeLigneAAfficher is its position inside the
                                            // queue window, because lines dropped from the window
                                            // no longer count.
                                            indiceFirstDiff = ligneTemp;
                                            indiceDeLigneAAfficher = ligne;
                                            // Moving ligne back leaves room for 20 more lines
                                            // after the difference before the loop stops. For
                                            // example, with MaxDblLines = 100 and the difference
                                            // at window index 95, ligne becomes 80, so 20 more
                                            // lines are read. From then on ligne no longer matches
                                            // the queue length, so no more lines are dropped.
                                            if (Globals.PluginParams.MaxDblLines - ligne < 20)
                                            {
                                                ligne = Globals.PluginParams.MaxDblLines - 20;
                                            }
                                        }

                                    }
                                }

                                // When one file is shorter, ReadLine returns null here.
                                // string.Join writes a null as an empty string, so the two texts
                                // keep the same number of lines.
                                tmpContentFileNew.Enqueue(lineTempNew);


                                tmpContentFileOld.Enqueue(lineTempOld);
                                ligne++;
                                ligneTemp++;
                            }

                            srIso.Close();
                        }
                        sr.Close();
                    }
                }
                else
                {
                    // Compressed files are not compared line by line. Each whole text becomes one
                    // entry, so FirstDiffLine stays 0 and LineToShow stays -1.
                    bool endOfFile = false;
                    tmpContentFileNew.Enqueue(GetText(out endOfFile));
                    tmpContentFileOld.Enqueue(this.fPotFile.GetText(out endOfFile));
                }
            }
            catch (Exception exc)
            {
                // On sauvegarde le message
                errMsg = exc.Message;
            }

            DblTextResult result = new DblTextResult()
            {
                StrNew = string.Join(Environment.NewLine, tmpContentFileNew.ToArray()),
                StrOld = string.Join(Environment.NewLine, tmpContentFileOld.ToArray()),
                FirstDiffLine = indiceFirstDiff + 1,
                LineToShow = indiceDeLigneAAfficher,
                ErrMsg = errMsg
            };
            e.Result = result;
        }

        /// <summary>
        /// Gardez le nouveau fichier et correspondant à l'ISO
        /// </summary>
        /// <param name="errMsg">Message d'erreur à afficher</param>
        /// <returns>Si les fichiers ont été déplacés avec succès ou non</returns>
        public bool KeepNew(ContentFilter filter, IndexYesNo indexYesNo, out string errMsg)
        {
            bool success = false;
            // The same date is used for TrashFile and for GetTrashPath, so that the path sent to
            // the script matches the copy that was put in the trash.
            DateTime trashDate = DateTime.Now;

            // The stored file goes to the trash before anything replaces it. If this step fails,
            // nothing is moved and the method returns false.
            if (doubles.Serveur.TrashFile(fPotFile.FilePath, trashDate, out errMsg))
            {
                if (filter == null)
                {
                    if (doubles.Serveur.MoveFile(this.fFilePath, this.fPotFile.FilePath, out errMsg))
                    {
                        // The lock file is deleted only after the new file is in place. If an
                        // earlier step fails, the lock file stays.
                        success = doubles.Serveur.DeleteFile(fPotFile.PotVerrouFilePath, out errMsg);
                    }
                }
                else
                {
                    try
                    {
                        string tempFile = GetTemporaryFile(doubles.Serveur.TempDir);

                        // The filter works on a temporary copy. The received file is deleted only
                        // after the filtered copy has been moved into place, so a failure before
                        // the move leaves the received file where it was.
                        FilterContent(fFilePath, tempFile, filter);

                        if (doubles.Serveur.MoveFile(tempFile, this.fPotFile.FilePath, out errMsg))
                        {
                            success = doubles.Serveur.DeleteFile(fFilePath, out errMsg);
                            if (success)
                            {
                                success = doubles.Serveur.DeleteFile(fPotFile.PotVerrouFilePath, out errMsg);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        errMsg = ex.Message;
                        success = false;
                    }
                }

                // Execution de l'eventProc
                if (success)
                {
                    string eventCode = string.Empty;
                    
                    // The user's answer is used only for ASK_YES. ASK_NO and ALWAYS each take a
                    // fixed event code. A null indexYesNo, NONE, or an ASK_YES with no answer
                    // leaves the code empty, and then no script is called.
                    if (indexYesNo != null && indexYesNo.Cause != IndexYesNo.IndexYesNoCause.NONE)
                    {
                        switch (indexYesNo.Cause)
                        {
                            case IndexYesNo.IndexYesNoCause.ASK_YES:
                                if (indexYesNo.UserResponse == IndexYesNo.UserResponseResult.YES)
                                {
                                    eventCode = indexYesNo.EventCode1;
                                }
                                else if (indexYesNo.UserResponse == IndexYesNo.UserResponseResult.NO)
                                {
                                    eventCode = indexYesNo.EventCode2;
                                }
                                break;
                            case IndexYesNo.IndexYesNoCause.ASK_NO:
                                eventCode = indexYesNo.EventCode3;
                                break;
                            case IndexYesNo.IndexYesNoCause.ALWAYS:
                                eventCode = indexYesNo.EventCode4;
                                break;
                        }
                    }

                    // Si un code evenement est specifie
                    if (!string.IsNullOrWhiteSpace(eventCode))
                    {
                        string trashFilePath = doubles.Serveur.GetTrashPath(fPotFile.FilePath, trashDate);

                        try
                        {
                            // Recherche du script a appeler
                            string dncScriptToCall = GetScriptToCall();
                            // If no script is found, success stays true and errMsg keeps whatever
                            // the last DeleteFile returned.
                            if (dncScriptToCall != string.Empty)
                            {
                                List<string> commandToSend = new List<string>();
                                commandToSend.Add(fDncPot.DncPath);     // Installation path
                                commandToSend.Add(fDncPot.Name);        // Pot name
                                commandToSend.Add(fFileNameWithoutExt); // File name
                                commandToSend.Add(eventCode);           // Event code
                                commandToSend.Add(doubles.Serveur.ExtDnc);// File extension
                                // On recupere les eventuels parametres du DNC :
                                // l'adresse IP en deuxieme position et le port en troisieme
                                string[] dncParams = fDncPot.DncParams;
                                string dncIpAddress = dncParams.Length > 1 ? dncParams[1] : "0.0.0.0";
                                string dncPort = dncParams.Length > 2 ? dncParams[2] : "8000";
                                commandToSend.Add(dncIpAddress);
                                commandToSend.Add(dncPort);

                                // Utilisateur a l'origine de l'action
                                string userName = Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE)
                                    || Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD)
                                    ? Globals.UserLogin.LoggedUserName : "-";
                                commandToSend.Add(userName);

                                // Fichier sauvegarde dans la corbeille
                                commandToSend.Add(trashFilePath);

                                // success now depends on the command being sent. The files have
                                // already been moved, so a false result here does not undo the
                                // move.
                                success = Globals.SrvComm.SendCommand(syreTix.DbName.IcamNet, "%CLIENTCOMMAND",
                                    string.Format(dncScriptToCall + "%\t" + "{0}", string.Join("%\t", commandToSend)),
                                    out errMsg);
                                if (!success)
                                {
                                    errMsg = "Error during call of script : " + dncScriptToCall;
                                }
                                else
                                {
                                    errMsg = "";
                                }

                            }
                        }
                        catch (Exception ex)
                        {
                            errMsg = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
                            success = false;
                        }
                    }
                }
            }

            return success;
        }
        
        /// <summary>
        /// Filtre le contenu du fichier sourceFile et écrit le résultat
        /// dans destinationFile, en appliquant la fonction passée en paramètre
        /// sur chaque ligne du fichier sourceFile.
        /// </summary>
        private void FilterContent(string sourceFile, string destinationFile, ContentFilter filter)
        {
            var lines = File.ReadAllLines(Path.GetFullPath(sourceFile), Encoding.Default);
            List<string> filteredContent = new List<string>(lines.Length);

            foreach (var line in lines)
            {
                string filteredLine = filter(line);
                // A line for which the filter returns null is removed from the written file.
                if (filteredLine != null)
                {
                    filteredContent.Add(filteredLine);
                }
            }

            File.WriteAllLines(Path.GetFullPath(destinationFile), filteredContent.ToArray(), Encoding.Default);
        }

        /// <summary>
        /// Retourne le nom d'un fichier temporaire 
        /// dans le répertoire passé en paramètre
        /// </summary>
        private string GetTemporaryFile(string directory)
        {
            return Path.Combine(directory, Path.GetRandomFileName());
        }

        /// <summary>
        /// Vérifie l'existence de fichier permettant d'avertir le pot de la présence
        /// d'un nouveau fichier (via Dncnet).
        /// Retourne le nom du fichier à appeler si il en existe un, string.Empty sinon
        /// </summary>
        private string GetScriptToCall()
        {
            // The first file found is used, in this order: <pot>.exe, <pot>.bat, then
            // DncnetCmd.exe, all in DataDir.
            string fileToCall= System.IO.Path.Combine(DncPot.DataDir, DncPot.Name + ".exe");
            if (!System.IO.File.Exists(fileToCall))
            {
                fileToCall = System.IO.Path.Combine(DncPot.DataDir, DncPot.Name + ".bat");
                if (!System.IO.File.Exists(fileToCall))
                {
                    fileToCall = System.IO.Path.Combine(DncPot.DataDir, "DncnetCmd.exe");
                    if (!System.IO.File.Exists(fileToCall))
                    {
                        fileToCall = string.Empty;
                    }
                }
            }
            return fileToCall;
        }

        /// <summary>
        /// garde l'ancien fichier et supprime le nouveau
        /// </summary>
        public bool KeepOld(out string errMsg)
        {
            bool success = false;

            // The new file goes to the trash instead of being deleted outright. The lock file is
            // removed only if this succeeds.
            if (doubles.Serveur.TrashFile(fFilePath, DateTime.Now, out errMsg))
            {
                success = doubles.Serveur.DeleteFile(fPotFile.PotVerrouFilePath, out errMsg);
            }

            return success;
        }

        /// <summary>
        /// Supprime le nouveau fichier
        /// sans modifier la dernière pièce
        /// </summary>
        public bool DeleteNew(out string errMsg)
        {
            bool success = false;

            // The new file is deleted without a trash copy.
            if (doubles.Serveur.DeleteFile(fFilePath, out errMsg))
            {
                success = doubles.Serveur.DeleteFile(fPotFile.PotVerrouFilePath, out errMsg);
            }

            return success;
        }

        /// <summary>
        /// Supprime le nouveau fichier sans modifier la dernière pièce
        /// Réenvoi le nouveau fichier dans le répertoire d'entrée du serveur
        /// </summary>
        public bool ReinjectNew(out string errMsg)
        {
            bool success = false;

            string fullDestFilePath = doubles.Serveur.InputDir + "\\" + fFileName;
            if (doubles.Serveur.MoveFile(fFilePath, fullDestFilePath, out errMsg))
            {
                // Here, and only here, a null fPotFile is tolerated. The lock file is deleted only
                // when a pot file exists.
                if (fPotFile != null)
                {
                    // The result of deleting the lock file is ignored. The method reports success
                    // once the move has worked, though errMsg may still hold this delete's
                    // message.
                    doubles.Serveur.DeleteFile(fPotFile.PotVerrouFilePath, out errMsg);
                }
                success = true;
            }
            
            return success;
        }

    }
}
