namespace TmsnetPlugin
{
    /// <summary>
    /// Lecture d'un fichier kit-outils : numéro du kit, titres de page acceptés, cellule du titre,
    /// lignes des outils et colonnes des valeurs (numéros de colonne à partir de 1).
    /// </summary>
    internal struct KitToolParams
    {
        public string kitNr;
        public syreTix.Language lang;
        public syreTix.LogSystem log;
        public string[] kitNrDesignation;
        public CellPoint kitTitlePoint;
        public int toolFromRow;
        public int toolToRow;
        public int correcteurCol;
        public int longOutilCol;
        public int valCorrectCol;
        public int rayonCol;
        public int tasseauCol;
        public int vqzCol;
    }
}
