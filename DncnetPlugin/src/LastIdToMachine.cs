using System;
using System.IO;

namespace DncnetPlugin
{
    /// <summary>
    /// Dernier identifiant de programme envoyé à la machine : première ligne du fichier
    /// LastIdToMachine.txt du pot, daté par sa dernière écriture.
    /// </summary>
    public class LastIdToMachine
    {
        public const string FILE_NAME = "LastIdToMachine.txt";

        private readonly string filePath;

        public string LastId { get; private set; } = string.Empty;
        public DateTime LastUpdateTime { get; private set; }

        /// <summary>
        /// Sans dossier de pot : aucun identifiant, Update ne fait rien.
        /// </summary>
        public LastIdToMachine() { }

        public LastIdToMachine(string dncPath)
        {
            filePath = Path.Combine(dncPath, FILE_NAME);
            Update();
        }

        public void Update()
        {
            if (filePath == null)
                return;
            LastId = string.Empty;
            try
            {
                if (File.Exists(filePath))
                {
                    string[] lines = syreTix.Utils.WriteSafeFileReadAllLines(filePath, System.Text.Encoding.Default);
                    if (lines.Length > 0 && lines[0] != null)
                        LastId = lines[0].Trim();
                    LastUpdateTime = File.GetLastWriteTime(filePath);
                }
            }
            catch (IOException) { }
        }
    }
}
