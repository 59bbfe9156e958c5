using System;
using System.Globalization;

namespace DncnetPlugin
{
    /// <summary>
    /// Motif du verrouillage d'un fichier : première ligne du fichier verrou,
    /// "date heure|utilisateur|motif".
    /// </summary>
    public class Reason
    {
        private const string DATE_FORMAT = "yyyy-MM-dd HH:mm:ss";

        public DateTime Timestamp { get; private set; }
        public string Username { get; private set; }
        public string Ground { get; private set; }

        public Reason(string username, string ground) : this(DateTime.Now, username, ground) { }

        private Reason(DateTime timestamp, string username, string ground)
        {
            Timestamp = timestamp;
            Username = username ?? string.Empty;
            // Le motif tient sur la seule première ligne du fichier verrou.
            Ground = (ground ?? string.Empty).Replace("\r", " ").Replace("\n", " ");
        }

        public string Format()
        {
            return string.Join("|", Timestamp.ToString(DATE_FORMAT, CultureInfo.InvariantCulture), Username.Replace("|", " "), Ground);
        }

        /// <summary>
        /// Le motif garde les '|' qu'il contient : seules les deux premières séparations comptent.
        /// </summary>
        public static bool TryToParse(string line, out Reason reason)
        {
            reason = null;
            string[] parts = (line ?? string.Empty).Split(new[] { '|' }, 3);
            DateTime timestamp;
            if (parts.Length < 3 || !DateTime.TryParseExact(parts[0], DATE_FORMAT, CultureInfo.InvariantCulture, DateTimeStyles.None, out timestamp))
                return false;
            reason = new Reason(timestamp, parts[1], parts[2]);
            return true;
        }
    }
}
