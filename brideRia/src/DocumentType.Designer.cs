using System;
using System.Data.EntityClient;
using System.Data.Objects.DataClasses;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace brideRia
{
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [Serializable()]
    [DataContract(IsReference = true)]
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="DocumentType")]
    public class DocumentType : EntityObject
    {
        #region Factory Method
    
        /// <summary>
        /// Create a new DocumentType object.
        /// </summary>
        /// <param name="documentTypeID">Initial value of the DocumentTypeID property.</param>
        /// <param name="documentTypeName">Initial value of the DocumentTypeName property.</param>
        public static DocumentType CreateDocumentType(global::System.Int32 documentTypeID, global::System.String documentTypeName)
        {
            DocumentType documentType = new DocumentType();
            documentType.DocumentTypeID = documentTypeID;
            documentType.DocumentTypeName = documentTypeName;
            return documentType;
        }

        #endregion
        #region Primitive Properties
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMember()]
        public global::System.Int32 DocumentTypeID
        {
            get
            {
                return _DocumentTypeID;
            }
            set
            {
                if (_DocumentTypeID != value)
                {
                    ReportPropertyChanging("DocumentTypeID");
                    _DocumentTypeID = StructuralObject.SetValidValue(value, "DocumentTypeID");
                    ReportPropertyChanged("DocumentTypeID");
                }
            }
        }
        private global::System.Int32 _DocumentTypeID;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMember()]
        public global::System.String DocumentTypeName
        {
            get
            {
                return _DocumentTypeName;
            }
            set
            {
                ReportPropertyChanging("DocumentTypeName");
                _DocumentTypeName = StructuralObject.SetValidValue(value, false, "DocumentTypeName");
                ReportPropertyChanged("DocumentTypeName");
            }
        }
        private global::System.String _DocumentTypeName;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public global::System.String Filter
        {
            get
            {
                return _Filter;
            }
            set
            {
                ReportPropertyChanging("Filter");
                _Filter = StructuralObject.SetValidValue(value, true, "Filter");
                ReportPropertyChanged("Filter");
            }
        }
        private global::System.String _Filter;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public global::System.Byte[] Picture
        {
            get
            {
                return StructuralObject.GetValidValue(_Picture);
            }
            set
            {
                ReportPropertyChanging("Picture");
                _Picture = StructuralObject.SetValidValue(value, true, "Picture");
                ReportPropertyChanged("Picture");
            }
        }
        private global::System.Byte[] _Picture;

        #endregion
        #region Navigation Properties
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Document_DocumentType", "Document")]
        public EntityCollection<Document> Document
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<Document>("IcamNet_Model.FK_Document_DocumentType", "Document");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<Document>("IcamNet_Model.FK_Document_DocumentType", "Document", value);
                }
            }
        }

        #endregion
    }
}
