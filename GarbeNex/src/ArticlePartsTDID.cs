using System;

namespace GarbeNex
{
    /// <summary>
    /// Classe pour gérer un élément d'un article sapid composé de parties élémentaires
    /// </summary>
    public class ArticlePartsTDID
    {
        /// <summary>
        /// Clé de l'article sapid
        /// </summary>
        private string fKey;
        /// <summary>
        /// The key identifies the composed article, while Index tells apart the elementary parts
        /// that share that key.
        /// </summary>
        public string Key
        {
            get { return fKey;}
        }

        /// <summary>
        /// Index de la partie élémentaire dans l'article sapid
        /// </summary>
        private int fIndex;
        public int Index
        {
            get { return fIndex; }
        }

        /// <summary>
        /// Libellé de la partie élémentaire
        /// </summary>
        private string fLabel;
        public string Label
        {
            get { return fLabel; }
        }

        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="key">Clé de l'article sapid</param>
        /// <param name="index">Index de la partie élémentaire de l'article sapid</param>
        /// <param name="label">Libellé de la partie élémentaire</param>
        public ArticlePartsTDID(string key, int index, string label)
        {
            // Values are stored as given, with no check for null or a negative index, and there is
            // no setter, so an instance never changes after construction.
            fKey = key;
            fIndex = index;
            fLabel = label;
        }
    }
}
