using System;
using System.IO;

using syreTix;

namespace DncnetPlugin
{
    public class DocFile : BaseFile
    {
        #region Properties
        /// <summary>
        /// Is it a link?
        /// </summary>
        public bool IsLink
        {
            get { return fIsLink; }
        }

        /// <summary>
        /// InfoStrings: infos table
        /// {
        ///		fInfoString[0] = this.Ext;
        ///		fInfoString[1] = (this.Size/1000).ToString();
        ///		fInfoString[2] = this.LastWriteTime.ToString("dd.MM.yyyy HH:mm");
        /// }
        /// </summary>
        public string[] InfoStrings
        {
            get { return fInfoStrings; }
        }

        /// <summary>
        /// Returns the extension of the file at the creation of doc object
        /// </summary>
        public string BaseExt
        {
            get { return fBaseExt; }
        }

        /// <summary>
        /// Target file name wWth extension if the file is a LNK
        /// </summary>
        public string TargetFileName
        {
            get { return fTargetFileName; }
        }

        /// <summary>
        /// Returns file name without pre fix
        /// </summary>
        public string FileNameWithoutPrefix
        {
            get { return fFileNameWithoutPrefix; }
        }

        #endregion
        #region Public Constants
        /// <summary>
        /// link extension
        /// </summary>
        public const string LINKEXT = ".LNK";
        #endregion
        #region Private members

        private PotFile isoFile;
        private bool fIsLink;

        #endregion

        #region Constructors

        /// <summary>
        /// Constructeur avec le nom du fichier (avec extension)
        /// et le path, donc pas besoin de récupérer la date de dernière écrite du
        /// fichier. Bien préférable car le GetLastWRiteTime est trop lent dans le cas
        /// ou on fait une liste complète des fichiers dans un repertoire
        /// </summary>
        /// <param name="filePath">path du fichier</param>
        /// <param name="aIsoFile">l'objet iso associé</param>
        public DocFile(PotFile aIsoFile, string filePath)
            : base(filePath, "")
        {
            isoFile = aIsoFile;
            // The link test ignores case; the target name is taken from the part before ".LNK".
            fIsLink = (fExt.ToUpper() == LINKEXT);
            ResetFileProp();
            RefreshInfo();
        }

        #endregion

        #region Public members
        /// <summary>
        /// Update the InfoStrings properties
        /// </summary>
        public void RefreshInfo()
        {
            // Sizes use 1000 bytes per kilo, not 1024. For example, 2 500 bytes gives "2.50 kB"
            // (the separators follow the current culture).
            fInfoStrings = new string[4];
            fInfoStrings[0] = fBaseExt.TrimStart('.');

            if (Globals.Lang.Lang.Equals(syreTix.LangDef.Francais))
                fInfoStrings[1] = (this.fileInfo.Length / 1000f).ToString("#,0.00 ko");
            else
                fInfoStrings[1] = (this.fileInfo.Length / 1000f).ToString("#,0.00 kB");

            fInfoStrings[2] = this.fileInfo.LastWriteTime.ToString("dd.MM.yyyy HH:mm");

            if (fIsLink)
                fInfoStrings[3] = Globals.Lang.GetMsg("txt_4");
            else
                fInfoStrings[3] = Globals.Lang.GetMsg("txt_3");
        }
        #endregion
        #region Private members
        private string[] fInfoStrings;

        /// <summary>
        /// Extension du fichier au moment de la creation de l'objet
        /// </summary>
        private string fBaseExt;

        /// <summary>
        /// Fichier cible avec extension si le fichier est un lien
        /// </summary>
        private string fTargetFileName;

        private string fFileNameWithoutPrefix;

        /// <summary>
        /// Mise a jour des propriétés relatives au fichier
        /// </summary>
        private void ResetFileProp()
        {
            if (fIsLink)
            {
                // For a link, the remaining name is the target file name, so the extension and
                // prefix come from the target, not from ".LNK".
                fBaseExt = Path.GetExtension(fFileNameWithoutExt).ToUpper();
                fTargetFileName = fFileNameWithoutExt;
                fFileNameWithoutExt = Path.GetFileNameWithoutExtension(fFileNameWithoutExt);

                // The prefix match is case-sensitive for links but ignores case for plain files;
                // when there is no "<program>_" prefix, FileNameWithoutPrefix stays null.
                if (fTargetFileName.StartsWith(isoFile.FileNameWithoutExt + "_"))
                    fFileNameWithoutPrefix = fTargetFileName.Substring(isoFile.FileNameWithoutExt.Length + 1);
            }
            else
            {
                fBaseExt = Path.GetExtension(fFileName).ToUpper();
                if (fFileName.StartsWith(isoFile.FileNameWithoutExt + "_",StringComparison.CurrentCultureIgnoreCase))
                    fFileNameWithoutPrefix = fFileName.Substring(isoFile.FileNameWithoutExt.Length + 1);
            }
        }
        #endregion
    }
}
