using System;
using System.ComponentModel;
using System.Data.Objects.DataClasses;
using System.Runtime.Serialization;
using System.Xml.Serialization;
namespace brideRia
{
    
    
    /// <summary>
    /// There are no comments for iCAMnet.IcamNet_Model.Note_Destinataire in the schema.
    /// </summary>
    /// <KeyProperties>
    /// IDNote
    /// IDDestinataire
    /// Team
    /// </KeyProperties>
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="Note_Destinataire")]
    public partial class Note_Destinataire : EntityObject
    {
        #region Factory Method
        
        /// <summary>
        /// Create a new Note_Destinataire object.
        /// </summary>
        /// <param name="iDNote">Initial value of the IDNote property.</param>
        /// <param name="iDDestinataire">Initial value of the IDDestinataire property.</param>
        /// <param name="team">Initial value of the Team property.</param>
        public static Note_Destinataire CreateNote_Destinataire(int iDNote, int iDDestinataire, global::System.String team)
        {
            Note_Destinataire note_Destinataire = new Note_Destinataire();
            note_Destinataire.IDNote = iDNote;
            note_Destinataire.IDDestinataire = iDDestinataire;
            note_Destinataire.Team = team;
            return note_Destinataire;
        }
        #endregion
        #region Primitive Properties
        
        /// <summary>
        /// There are no comments for Property IDNote in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public int IDNote
        {
            get
            {
                return this._IDNote;
            }
            set
            {
                if (this._IDNote != value)
                {
                    this.OnIDNoteChanging(value);
                    this.ReportPropertyChanging("IDNote");
                    this._IDNote = StructuralObject.SetValidValue(value, "IDNote");
                    this.ReportPropertyChanged("IDNote");
                    this.OnIDNoteChanged();
                }
            }
        }
        private int _IDNote;
        partial void OnIDNoteChanging(int value);
        partial void OnIDNoteChanged();
        
        /// <summary>
        /// There are no comments for Property IDDestinataire in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public int IDDestinataire
        {
            get
            {
                return this._IDDestinataire;
            }
            set
            {
                if (this._IDDestinataire != value)
                {
                    this.OnIDDestinataireChanging(value);
                    this.ReportPropertyChanging("IDDestinataire");
                    this._IDDestinataire = StructuralObject.SetValidValue(value, "IDDestinataire");
                    this.ReportPropertyChanged("IDDestinataire");
                    this.OnIDDestinataireChanged();
                }
            }
        }
        private int _IDDestinataire;
        partial void OnIDDestinataireChanging(int value);
        partial void OnIDDestinataireChanged();
        
        /// <summary>
        /// There are no comments for Property Quittance in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> Quittance
        {
            get
            {
                return this._Quittance;
            }
            set
            {
                this.OnQuittanceChanging(value);
                this.ReportPropertyChanging("Quittance");
                this._Quittance = StructuralObject.SetValidValue(value, "Quittance");
                this.ReportPropertyChanged("Quittance");
                this.OnQuittanceChanged();
            }
        }
        private Nullable<global::System.DateTime> _Quittance;
        partial void OnQuittanceChanging(Nullable<global::System.DateTime> value);
        partial void OnQuittanceChanged();
        
        /// <summary>
        /// There are no comments for Property Team in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.String Team
        {
            get
            {
                return this._Team;
            }
            set
            {
                if (this._Team != value)
                {
                    this.OnTeamChanging(value);
                    this.ReportPropertyChanging("Team");
                    this._Team = StructuralObject.SetValidValue(value, false, "Team");
                    this.ReportPropertyChanged("Team");
                    this.OnTeamChanged();
                }
            }
        }
        private global::System.String _Team;
        partial void OnTeamChanging(global::System.String value);
        partial void OnTeamChanged();
        
        /// <summary>
        /// There are no comments for Property Comment in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Comment
        {
            get
            {
                return this._Comment;
            }
            set
            {
                this.OnCommentChanging(value);
                this.ReportPropertyChanging("Comment");
                this._Comment = StructuralObject.SetValidValue(value, true, "Comment");
                this.ReportPropertyChanged("Comment");
                this.OnCommentChanged();
            }
        }
        private global::System.String _Comment;
        partial void OnCommentChanging(global::System.String value);
        partial void OnCommentChanged();
        #endregion

        #region Navigation Properties
        
        /// <summary>
        /// There are no comments for T_Note in the schema.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Note_Destinataire_T_Note", "T_Note")]
        public T_Note T_Note
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Note>("IcamNet_Model.FK_Note_Destinataire_T_Note", "T_Note").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Note>("IcamNet_Model.FK_Note_Destinataire_T_Note", "T_Note").Value = value;
            }
        }

        /// <summary>
        /// There are no comments for T_Note in the schema.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<T_Note> T_NoteReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Note>("IcamNet_Model.FK_Note_Destinataire_T_Note", "T_Note");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<T_Note>("IcamNet_Model.FK_Note_Destinataire_T_Note", "T_Note", value);
                }
            }
        }
        
        /// <summary>
        /// There are no comments for T_User in the schema.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Note_Destinataire_T_User", "T_User")]
        public T_User T_User
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_User>("IcamNet_Model.FK_Note_Destinataire_T_User", "T_User").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_User>("IcamNet_Model.FK_Note_Destinataire_T_User", "T_User").Value = value;
            }
        }

        /// <summary>
        /// There are no comments for T_User in the schema.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<T_User> T_UserReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_User>("IcamNet_Model.FK_Note_Destinataire_T_User", "T_User");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<T_User>("IcamNet_Model.FK_Note_Destinataire_T_User", "T_User", value);
                }
            }
        }

        #endregion

    }
}
