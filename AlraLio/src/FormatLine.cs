namespace AlraLio
{
    /// <summary>
    /// Une ligne du fichier modèle de FormNotes : '?' ligne de saisie avec son libellé, '&amp;' titre.
    /// </summary>
    internal class FormatLine
    {
        internal readonly char formatType;
        internal readonly string title;

        internal FormatLine(char formatType, string title)
        {
            this.formatType = formatType;
            this.title = title;
        }
    }
}
