/*
 * Keeps twelve on/off filter flags for the notes list in the flags array, and each public property
 * reaches its slot through its own name. Setters raise PropertyChanged only when the value really
 * changes, so bound views refresh. Load pushes the stored values through the same setter, so each
 * flag it changes raises the event, and Save writes every flag back.
 */
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace AlraLio
{
    /// <summary>
    /// Filtre de la liste des notes. Les indicateurs sont enregistrés dans l'ini utilisateur
    /// (Params.Filtres, clé FILTRES) sous forme de "1"/"0", dans l'ordre de Names.
    /// </summary>
    internal class Filtre : INotifyPropertyChanged
    {
        /// <summary>
        /// Position i names flags[i], and each entry must match a property name exactly. A name
        /// missing here makes IndexOf return -1, and the array access then throws.
        /// </summary>
        private static readonly string[] Names = { "User", "PourTous", "SousObjet", "Faible", "Moyen", "Eleve", "ToutesNotes", "System", "Standard", "Logbook", "Alarm", "Custom" };

        // Sans filtre enregistré : tout est affiché, sans les sous-objets.
        private readonly bool[] flags = { true, true, false, true, true, true, false, true, true, true, true, true };

        public event PropertyChangedEventHandler PropertyChanged;

        public bool User { get { return Get(); } set { Set(value); } }
        public bool PourTous { get { return Get(); } set { Set(value); } }
        public bool SousObjet { get { return Get(); } set { Set(value); } }
        public bool Faible { get { return Get(); } set { Set(value); } }
        public bool Moyen { get { return Get(); } set { Set(value); } }
        public bool Eleve { get { return Get(); } set { Set(value); } }
        public bool ToutesNotes { get { return Get(); } set { Set(value); } }
        public bool System { get { return Get(); } set { Set(value); } }
        public bool Standard { get { return Get(); } set { Set(value); } }
        public bool Logbook { get { return Get(); } set { Set(value); } }
        public bool Alarm { get { return Get(); } set { Set(value); } }
        public bool Custom { get { return Get(); } set { Set(value); } }

        /// <summary>
        /// The compiler passes the calling property's name, so Moyen, for example, gives index 4.
        /// </summary>
        private bool Get([CallerMemberName] string name = null)
        {
            return flags[global::System.Array.IndexOf(Names, name)];
        }

        private void Set(bool value, [CallerMemberName] string name = null)
        {
            int i = global::System.Array.IndexOf(Names, name);
            if (flags[i] == value) return;
            flags[i] = value;
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }

        internal void Load()
        {
            string[] saved = Globals.PluginParams.Filtres;
            // Entries are read up to the shorter of the two lengths, so missing entries leave
            // their flags unchanged and extra ones are ignored. Only "1" after trimming sets a
            // flag, so " 1 " gives true and "true" gives false.
            for (int i = 0; i < Names.Length && i < saved.Length; i++)
            {
                Set(saved[i].Trim() == "1", Names[i]);
            }
        }

        internal void Save()
        {
            string[] values = new string[Names.Length];
            for (int i = 0; i < Names.Length; i++)
            {
                values[i] = flags[i] ? "1" : "0";
            }
            Globals.PluginParams.Filtres = values;
        }
    }
}
