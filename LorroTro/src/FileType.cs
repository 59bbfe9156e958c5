/*
 * Holds a description, a search criteria string and a preview Type describing one kind of file,
 * passed together with a path to Action.DoAction. The constructor sets all three values, and the
 * property setters can replace them later.
 */
using System;

namespace LorroTro
{
    public class FileType
    {
        private string _Description;
        private string _SearchCriteria;
        private Type _PreviewType;

        public string Description
        {
            get { return _Description; }
            set { _Description = value; }
        }

        public string SearchCriteria
        {
            get { return _SearchCriteria; }
            set { _SearchCriteria = value; }
        }

        public Type PreviewType
        {
            get { return _PreviewType; }
            set { _PreviewType = value; }
        }

        public FileType(string parDescription, string parSearchCriteria, Type parPreviewType)
        {
            _Description = parDescription;
            _SearchCriteria = parSearchCriteria;
            _PreviewType = parPreviewType;
        }
    }

}
