namespace AlraLio
{
    /// <summary>
    /// Modes de FormNotes.NoteMode : 1 affiche les lignes codées du modèle.
    /// </summary>
    internal static class NoteMode
    {
        internal const int Edit = 1;
    }
}
