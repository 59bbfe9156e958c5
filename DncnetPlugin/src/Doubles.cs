/*
 * Builds the server's list of double files by scanning its double directory for files with the DNC
 * extension. Each file name carries its pot name before the first '-'. The server resolves that
 * name to a pot, and a DblFile is built for the file. It is kept, keyed by file name, only when
 * that pot is a known machine or common pot.
 */
using System;
using System.Collections.Generic;
using System.IO;

using syreTix;

namespace DncnetPlugin
{
    public class Doubles
    {

        #region Properties

        public Serveur Serveur
        {
            get { return fServeur; }
        }

        /// <summary>
        /// Objets double sélectionnés dans le répertoire DBL
        /// Key + filepath
        /// </summary>
        public Dictionary<string, DblFile> ListDblFiles
        {
            get { return fListDblFiles; }
        }

        public string DataDir
        {
            get { return fDataDir; }
        }
        #endregion


        #region private members

        private string doublesPath;
        private Serveur fServeur;
        private Dictionary<string, DblFile> fListDblFiles;
        private string fDataDir;

        #endregion

        #region Constructors
        /// <summary>
        /// GetDoubles runs last because it reads doublesPath and fServeur, which are assigned just
        /// before.
        /// </summary>
        public Doubles(Serveur serveur)
        {
            fServeur = serveur;
            doublesPath = serveur.DoubleDir;
            fDataDir = serveur.DataDir;
            GetDoubles();
        }
        #endregion
        private void GetDoubles()
        {
            fListDblFiles = new Dictionary<string, DblFile>();
            DblFile objmp;

            // Directory.GetFiles throws when doublesPath does not exist, so the constructor fails
            // with it.
            string[] files = Directory.GetFiles(doublesPath, string.Format("*{0}",fServeur.ExtDnc));

            foreach (string path in files)
            {
                string filename = Path.GetFileName(path);

                if (filename.IndexOf('-') > -1)
                {
                    // For example, "MILL1-PART.DNC" gives pot name "MILL1"; names without '-' were
                    // already skipped.
                    string potName = filename.Substring(0, filename.IndexOf('-'));

                    DncPot potObject = fServeur.GetDncPotByName(potName);

                    if (potObject != null)
                    {
                        objmp = new DblFile(path, potObject, this);

                        if (objmp.DncPot != null)
                            if (fServeur.MachineExists(objmp.DncPot.Name) || fServeur.PotCommunExists(objmp.DncPot.Name))
                            {
                                // Dictionary.Add throws on a duplicate key, so two files with the
                                // same FileName would stop the scan.
                                fListDblFiles.Add(objmp.FileName, objmp);
                            }
                    }
                }
            }
        }
    }
}
