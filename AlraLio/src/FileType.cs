/*
 * Holds a description and search criteria together with the preview Type. Preview.DoAction creates
 * that Type with Activator, so it needs a parameterless constructor and must implement IPreview. A
 * null PreviewType means no preview is offered.
 */
using System;

namespace AlraLio
{
    public class FileType
    {
        private string _Description;
        public string Description
        {
            get { return _Description; }
            set { _Description = value; }
        }

        private string _SearchCriteria;

        public string SearchCriteria
        {
            get { return _SearchCriteria; }
            set { _SearchCriteria = value; }
        }

        private Type _PreviewType;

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
