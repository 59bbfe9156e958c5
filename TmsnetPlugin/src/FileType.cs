/*
 * Holds a file category's description, its search criteria string and the type used to preview it.
 * Preview.DoAction creates an instance of PreviewType when showing such a file.
 */
using System;

namespace TmsnetPlugin
{
    public class FileType
    {
        private string _Description;
        private string _SearchCriteria;
        private Type _PreviewType;

        public string Description
        {
            get
            {
                return this._Description;
            }
            set
            {
                this._Description = value;
            }
        }

        public string SearchCriteria
        {
            get
            {
                return this._SearchCriteria;
            }
            set
            {
                this._SearchCriteria = value;
            }
        }

        /// <summary>
        /// The type must implement IPreview, derive from Control and have a public parameterless
        /// constructor. A null value makes DoAction report that no preview is available.
        /// </summary>
        public Type PreviewType
        {
            get
            {
               return this._PreviewType;
            }
            set
            {
                this._PreviewType = value;
            }
        }

        public FileType(string parDescription, string parSearchCriteria, Type parPreviewType)
        {
            this._Description = parDescription;
            this._SearchCriteria = parSearchCriteria;
            this._PreviewType = parPreviewType;
        }
    }
}
