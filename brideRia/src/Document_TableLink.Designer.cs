using System;
using System.ComponentModel;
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
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="Document_TableLink")]
    public class Document_TableLink : EntityObject
    {
        #region Factory Method
    
        /// <summary>
        /// Create a new Document_TableLink object.
        /// </summary>
        /// <param name="documentID">Initial value of the DocumentID property.</param>
        /// <param name="tableLinkID">Initial value of the TableLinkID property.</param>
        /// <param name="tableName">Initial value of the TableName property.</param>
        public static Document_TableLink CreateDocument_TableLink(global::System.Int32 documentID, global::System.Int32 tableLinkID, global::System.String tableName)
        {
            Document_TableLink document_TableLink = new Document_TableLink();
            document_TableLink.DocumentID = documentID;
            document_TableLink.TableLinkID = tableLinkID;
            document_TableLink.TableName = tableName;
            return document_TableLink;
        }

        #endregion
        #region Primitive Properties
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMember()]
        public global::System.Int32 DocumentID
        {
            get
            {
                return _DocumentID;
            }
            set
            {
                if (_DocumentID != value)
                {
                    ReportPropertyChanging("DocumentID");
                    _DocumentID = StructuralObject.SetValidValue(value, "DocumentID");
                    ReportPropertyChanged("DocumentID");
                }
            }
        }
        private global::System.Int32 _DocumentID;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMember()]
        public global::System.Int32 TableLinkID
        {
            get
            {
                return _TableLinkID;
            }
            set
            {
                if (_TableLinkID != value)
                {
                    ReportPropertyChanging("TableLinkID");
                    _TableLinkID = StructuralObject.SetValidValue(value, "TableLinkID");
                    ReportPropertyChanged("TableLinkID");
                }
            }
        }
        private global::System.Int32 _TableLinkID;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMember()]
        public global::System.String TableName
        {
            get
            {
                return _TableName;
            }
            set
            {
                if (_TableName != value)
                {
                    ReportPropertyChanging("TableName");
                    _TableName = StructuralObject.SetValidValue(value, false, "TableName");
                    ReportPropertyChanged("TableName");
                }
            }
        }
        private global::System.String _TableName;

        #endregion
        #region Navigation Properties
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Document_TableLink_Document", "Document")]
        public Document Document
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Document>("IcamNet_Model.FK_Document_TableLink_Document", "Document").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Document>("IcamNet_Model.FK_Document_TableLink_Document", "Document").Value = value;
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<Document> DocumentReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Document>("IcamNet_Model.FK_Document_TableLink_Document", "Document");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<Document>("IcamNet_Model.FK_Document_TableLink_Document", "Document", value);
                }
            }
        }

        #endregion
    }
}
