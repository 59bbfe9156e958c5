using System;
using System.IO;
using System.Text;

namespace DncnetPlugin
{
    /// <summary>
    /// Copie, déplace et supprime les fichiers du serveur au travers de Serveur
    /// (en local ou par les commandes du serveur selon son WriteMode).
    /// </summary>
    internal class FileHelper
    {
        private readonly Serveur serveur;

        internal FileHelper(Serveur serveur)
        {
            this.serveur = serveur;
        }

        internal void Copy(string sourceFilePath, string destinationFilePath, bool overwrite = false)
        {
            string errMsg;
            if (overwrite && File.Exists(destinationFilePath))
                Delete(destinationFilePath);
            if (!serveur.CopyFile(sourceFilePath, destinationFilePath, out errMsg))
                throw new ApplicationException(errMsg);
        }

        internal void Move(string sourceFilePath, string destinationFilePath)
        {
            string errMsg;
            if (!serveur.MoveFile(sourceFilePath, destinationFilePath, out errMsg))
                throw new ApplicationException(errMsg);
        }

        internal void Delete(string filePath)
        {
            string errMsg;
            if (!serveur.DeleteFile(filePath, out errMsg))
                throw new ApplicationException(errMsg);
        }

        /// <summary>
        /// Le texte est écrit dans un fichier temporaire puis copié vers la destination.
        /// </summary>
        internal void WriteAllText(string destinationFilePath, string contents, Encoding encoding)
        {
            string tempPath = GetTempFilePath(destinationFilePath);
            File.WriteAllText(tempPath, contents, encoding);
            CopyAndDropTemp(tempPath, destinationFilePath);
        }

        internal void WriteAllLines(string destinationFilePath, string[] contents, Encoding encoding)
        {
            string tempPath = GetTempFilePath(destinationFilePath);
            File.WriteAllLines(tempPath, contents, encoding);
            CopyAndDropTemp(tempPath, destinationFilePath);
        }

        /// <summary>
        /// Transfère un fichier local vers un chemin du serveur en passant par le dossier temporaire.
        /// </summary>
        internal void Transfer(string sourceFilePath, string destinationFilePath, bool overwrite = false)
        {
            string tempPath = GetTempFilePath(sourceFilePath);
            File.Copy(sourceFilePath, tempPath, true);
            if (overwrite && File.Exists(destinationFilePath))
                Delete(destinationFilePath);
            CopyAndDropTemp(tempPath, destinationFilePath);
        }

        /// <summary>
        /// Copie le fichier sous son nom dans le dossier temporaire, puis le déplace d'un coup dans
        /// l'entrée DNC : le serveur ne voit jamais un fichier à moitié écrit.
        /// </summary>
        internal void CopyToDncnetIWithLock(string sourceFilePath, string inputDir, string tempDir, string fileName)
        {
            string tempPath = Path.Combine(tempDir, Path.GetRandomFileName() + "$" + fileName);
            File.Copy(sourceFilePath, tempPath, true);
            Move(tempPath, Path.Combine(inputDir, fileName));
        }

        /// <summary>
        /// Crée un fichier vide au nom unique dans le dossier temporaire du serveur et retourne son chemin.
        /// </summary>
        internal string GetTempFilePath(string filePath, string extension = ".TMP")
        {
            for (int i = 0; i < 3; i++)
            {
                string tempPath = Path.Combine(serveur.TempDir, Path.GetRandomFileName() + "$" + Path.GetFileNameWithoutExtension(filePath)) + extension;
                try
                {
                    new FileStream(tempPath, FileMode.CreateNew).Close();
                    return tempPath;
                }
                catch (IOException) { }
            }
            throw new ApplicationException("Cannot create a temporary file.");
        }

        private void CopyAndDropTemp(string tempPath, string destinationFilePath)
        {
            try
            {
                Copy(tempPath, destinationFilePath, true);
            }
            finally
            {
                try { File.Delete(tempPath); } catch { }
            }
        }
    }
}
