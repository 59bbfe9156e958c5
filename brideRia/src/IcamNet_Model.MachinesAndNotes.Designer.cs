using System;
using System.ComponentModel;
using System.Data.Objects.DataClasses;
using System.Runtime.Serialization;
using System.Text;
using System.Xml.Serialization;

namespace brideRia
{
    #region Entités conceptuelles

    /// <summary>
    /// Il n'y a pas de documentation XML pour cet élément.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="T_Machine")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public partial class T_Machine : EntityObject
    {
        #region Méthodes de fabrique
    
        /// <summary>
        /// Créer un objet T_Machine.
        /// </summary>
        /// <param name="id">Valeur initiale de la propriété ID.</param>
        /// <param name="name">Valeur initiale de la propriété Name.</param>
        /// <param name="position">Valeur initiale de la propriété Position.</param>
        public static T_Machine CreateT_Machine(global::System.Int32 id, global::System.String name, global::System.Int32 position)
        {
            T_Machine t_Machine = new T_Machine();
            t_Machine.ID = id;
            t_Machine.Name = name;
            t_Machine.Position = position;
            return t_Machine;
        }

        #endregion
        #region Propriétés de primitive
    
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 ID
        {
            get
            {
                return _ID;
            }
            set
            {
                if (_ID != value)
                {
                    OnIDChanging(value);
                    ReportPropertyChanging("ID");
                    _ID = StructuralObject.SetValidValue(value, "ID");
                    ReportPropertyChanged("ID");
                    OnIDChanged();
                }
            }
        }
        private global::System.Int32 _ID;
        partial void OnIDChanging(global::System.Int32 value);
        partial void OnIDChanged();
    
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.String Name
        {
            get
            {
                return _Name;
            }
            set
            {
                OnNameChanging(value);
                ReportPropertyChanging("Name");
                _Name = StructuralObject.SetValidValue(value, false, "Name");
                ReportPropertyChanged("Name");
                OnNameChanged();
            }
        }
        private global::System.String _Name;
        partial void OnNameChanging(global::System.String value);
        partial void OnNameChanged();
    
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 Position
        {
            get
            {
                return _Position;
            }
            set
            {
                OnPositionChanging(value);
                ReportPropertyChanging("Position");
                _Position = StructuralObject.SetValidValue(value, "Position");
                ReportPropertyChanged("Position");
                OnPositionChanged();
            }
        }
        private global::System.Int32 _Position;
        partial void OnPositionChanging(global::System.Int32 value);
        partial void OnPositionChanged();

        #endregion
    
        #region Propriétés de navigation

        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_T_Machine_T_Atelier", "T_Atelier")]
        public T_Atelier T_Atelier
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Atelier>("IcamNet_Model.FK_T_Machine_T_Atelier", "T_Atelier").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Atelier>("IcamNet_Model.FK_T_Machine_T_Atelier", "T_Atelier").Value = value;
            }
        }
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<T_Atelier> T_AtelierReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Atelier>("IcamNet_Model.FK_T_Machine_T_Atelier", "T_Atelier");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<T_Atelier>("IcamNet_Model.FK_T_Machine_T_Atelier", "T_Atelier", value);
                }
            }
        }

        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_T_Machine_T_Serveur", "T_Serveur")]
        public T_Serveur T_Serveur
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Serveur>("IcamNet_Model.FK_T_Machine_T_Serveur", "T_Serveur").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Serveur>("IcamNet_Model.FK_T_Machine_T_Serveur", "T_Serveur").Value = value;
            }
        }
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<T_Serveur> T_ServeurReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Serveur>("IcamNet_Model.FK_T_Machine_T_Serveur", "T_Serveur");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<T_Serveur>("IcamNet_Model.FK_T_Machine_T_Serveur", "T_Serveur", value);
                }
            }
        }
    
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "Machine_GroupePerso", "T_GroupePerso")]
        public T_GroupePerso T_GroupePerso
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_GroupePerso>("IcamNet_Model.Machine_GroupePerso", "T_GroupePerso").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_GroupePerso>("IcamNet_Model.Machine_GroupePerso", "T_GroupePerso").Value = value;
            }
        }
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<T_GroupePerso> T_GroupePersoReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_GroupePerso>("IcamNet_Model.Machine_GroupePerso", "T_GroupePerso");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<T_GroupePerso>("IcamNet_Model.Machine_GroupePerso", "T_GroupePerso", value);
                }
            }
        }
    
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "Note_Machine", "T_Note")]
        public EntityCollection<T_Note> T_Note
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<T_Note>("IcamNet_Model.Note_Machine", "T_Note");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<T_Note>("IcamNet_Model.Note_Machine", "T_Note", value);
                }
            }
        }

        #endregion
    }
    
    /// <summary>
    /// Il n'y a pas de documentation XML pour cet élément.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="T_Note")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public partial class T_Note : EntityObject
    {
        #region Méthodes de fabrique
    
        /// <summary>
        /// Créer un objet T_Note.
        /// </summary>
        /// <param name="id">Valeur initiale de la propriété ID.</param>
        /// <param name="titre">Valeur initiale de la propriété Titre.</param>
        /// <param name="note">Valeur initiale de la propriété Note.</param>
        /// <param name="dateCreation">Valeur initiale de la propriété DateCreation.</param>
        /// <param name="typeAlarme">Valeur initiale de la propriété TypeAlarme.</param>
        /// <param name="nivImportance">Valeur initiale de la propriété NivImportance.</param>
        /// <param name="typeEnvoi">Valeur initiale de la propriété TypeEnvoi.</param>
        /// <param name="isSend">Valeur initiale de la propriété IsSend.</param>
        /// <param name="isAll">Valeur initiale de la propriété IsAll.</param>
        public static T_Note CreateT_Note(global::System.Int32 id, global::System.String titre, global::System.String note, global::System.DateTime dateCreation, global::System.Int32 typeAlarme, global::System.Int32 nivImportance, global::System.Int32 typeEnvoi, global::System.Boolean isSend, global::System.Boolean isAll)
        {
            T_Note t_Note = new T_Note();
            t_Note.ID = id;
            t_Note.Titre = titre;
            t_Note.Note = note;
            t_Note.DateCreation = dateCreation;
            t_Note.TypeAlarme = typeAlarme;
            t_Note.NivImportance = nivImportance;
            t_Note.TypeEnvoi = typeEnvoi;
            t_Note.IsSend = isSend;
            t_Note.IsAll = isAll;
            return t_Note;
        }

        #endregion
        #region Propriétés de primitive
    
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 ID
        {
            get
            {
                return _ID;
            }
            set
            {
                if (_ID != value)
                {
                    OnIDChanging(value);
                    ReportPropertyChanging("ID");
                    _ID = StructuralObject.SetValidValue(value, "ID");
                    ReportPropertyChanged("ID");
                    OnIDChanged();
                }
            }
        }
        private global::System.Int32 _ID;
        partial void OnIDChanging(global::System.Int32 value);
        partial void OnIDChanged();
    
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.String Titre
        {
            get
            {
                return _Titre;
            }
            set
            {
                OnTitreChanging(value);
                ReportPropertyChanging("Titre");
                _Titre = StructuralObject.SetValidValue(value, false, "Titre");
                ReportPropertyChanged("Titre");
                OnTitreChanged();
            }
        }
        private global::System.String _Titre;
        partial void OnTitreChanging(global::System.String value);
        partial void OnTitreChanged();
    
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.String Note
        {
            get
            {
                return _Note;
            }
            set
            {
                OnNoteChanging(value);
                ReportPropertyChanging("Note");
                _Note = StructuralObject.SetValidValue(value, false, "Note");
                ReportPropertyChanged("Note");
                OnNoteChanged();
            }
        }
        private global::System.String _Note;
        partial void OnNoteChanging(global::System.String value);
        partial void OnNoteChanged();
    
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.DateTime DateCreation
        {
            get
            {
                return _DateCreation;
            }
            set
            {
                OnDateCreationChanging(value);
                ReportPropertyChanging("DateCreation");
                _DateCreation = StructuralObject.SetValidValue(value, "DateCreation");
                ReportPropertyChanged("DateCreation");
                OnDateCreationChanged();
            }
        }
        private global::System.DateTime _DateCreation;
        partial void OnDateCreationChanging(global::System.DateTime value);
        partial void OnDateCreationChanged();
    
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 TypeAlarme
        {
            get
            {
                return _TypeAlarme;
            }
            set
            {
                OnTypeAlarmeChanging(value);
                ReportPropertyChanging("TypeAlarme");
                _TypeAlarme = StructuralObject.SetValidValue(value, "TypeAlarme");
                ReportPropertyChanged("TypeAlarme");
                OnTypeAlarmeChanged();
            }
        }
        private global::System.Int32 _TypeAlarme;
        partial void OnTypeAlarmeChanging(global::System.Int32 value);
        partial void OnTypeAlarmeChanged();
    
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 NivImportance
        {
            get
            {
                return _NivImportance;
            }
            set
            {
                OnNivImportanceChanging(value);
                ReportPropertyChanging("NivImportance");
                _NivImportance = StructuralObject.SetValidValue(value, "NivImportance");
                ReportPropertyChanged("NivImportance");
                OnNivImportanceChanged();
            }
        }
        private global::System.Int32 _NivImportance;
        partial void OnNivImportanceChanging(global::System.Int32 value);
        partial void OnNivImportanceChanged();
    
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 TypeEnvoi
        {
            get
            {
                return _TypeEnvoi;
            }
            set
            {
                OnTypeEnvoiChanging(value);
                ReportPropertyChanging("TypeEnvoi");
                _TypeEnvoi = StructuralObject.SetValidValue(value, "TypeEnvoi");
                ReportPropertyChanged("TypeEnvoi");
                OnTypeEnvoiChanged();
            }
        }
        private global::System.Int32 _TypeEnvoi;
        partial void OnTypeEnvoiChanging(global::System.Int32 value);
        partial void OnTypeEnvoiChanged();
    
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Destination
        {
            get
            {
                return _Destination;
            }
            set
            {
                OnDestinationChanging(value);
                ReportPropertyChanging("Destination");
                _Destination = StructuralObject.SetValidValue(value, true, "Destination");
                ReportPropertyChanged("Destination");
                OnDestinationChanged();
            }
        }
        private global::System.String _Destination;
        partial void OnDestinationChanging(global::System.String value);
        partial void OnDestinationChanged();
    
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Boolean IsSend
        {
            get
            {
                return _IsSend;
            }
            set
            {
                OnIsSendChanging(value);
                ReportPropertyChanging("IsSend");
                _IsSend = StructuralObject.SetValidValue(value, "IsSend");
                ReportPropertyChanged("IsSend");
                OnIsSendChanged();
            }
        }
        private global::System.Boolean _IsSend;
        partial void OnIsSendChanging(global::System.Boolean value);
        partial void OnIsSendChanged();
    
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Boolean IsAll
        {
            get
            {
                return _IsAll;
            }
            set
            {
                OnIsAllChanging(value);
                ReportPropertyChanging("IsAll");
                _IsAll = StructuralObject.SetValidValue(value, "IsAll");
                ReportPropertyChanged("IsAll");
                OnIsAllChanged();
            }
        }
        private global::System.Boolean _IsAll;
        partial void OnIsAllChanging(global::System.Boolean value);
        partial void OnIsAllChanged();
    
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> HeureAlarme
        {
            get
            {
                return _HeureAlarme;
            }
            set
            {
                OnHeureAlarmeChanging(value);
                ReportPropertyChanging("HeureAlarme");
                _HeureAlarme = StructuralObject.SetValidValue(value, "HeureAlarme");
                ReportPropertyChanged("HeureAlarme");
                OnHeureAlarmeChanged();
            }
        }
        private Nullable<global::System.DateTime> _HeureAlarme;
        partial void OnHeureAlarmeChanging(Nullable<global::System.DateTime> value);
        partial void OnHeureAlarmeChanged();
    
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> DateModification
        {
            get
            {
                return _DateModification;
            }
            set
            {
                OnDateModificationChanging(value);
                ReportPropertyChanging("DateModification");
                _DateModification = StructuralObject.SetValidValue(value, "DateModification");
                ReportPropertyChanged("DateModification");
                OnDateModificationChanged();
            }
        }
        private Nullable<global::System.DateTime> _DateModification;
        partial void OnDateModificationChanging(Nullable<global::System.DateTime> value);
        partial void OnDateModificationChanged();

        #endregion
    
        #region Propriétés de navigation

        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Note_Destinataire_T_Note", "Note_Destinataire")]
        public EntityCollection<Note_Destinataire> Note_Destinataire
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<Note_Destinataire>("IcamNet_Model.FK_Note_Destinataire_T_Note", "Note_Destinataire");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<Note_Destinataire>("IcamNet_Model.FK_Note_Destinataire_T_Note", "Note_Destinataire", value);
                }
            }
        }
    
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_T_Note_T_Type", "T_Type")]
        public T_Type T_Type
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Type>("IcamNet_Model.FK_T_Note_T_Type", "T_Type").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Type>("IcamNet_Model.FK_T_Note_T_Type", "T_Type").Value = value;
            }
        }
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<T_Type> T_TypeReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Type>("IcamNet_Model.FK_T_Note_T_Type", "T_Type");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<T_Type>("IcamNet_Model.FK_T_Note_T_Type", "T_Type", value);
                }
            }
        }

        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "Note_Atelier", "T_Atelier")]
        public T_Atelier T_Atelier
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Atelier>("IcamNet_Model.Note_Atelier", "T_Atelier").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Atelier>("IcamNet_Model.Note_Atelier", "T_Atelier").Value = value;
            }
        }
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<T_Atelier> T_AtelierReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Atelier>("IcamNet_Model.Note_Atelier", "T_Atelier");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<T_Atelier>("IcamNet_Model.Note_Atelier", "T_Atelier", value);
                }
            }
        }

        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "Note_Createur", "T_User")]
        public T_User T_User_Createur
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_User>("IcamNet_Model.Note_Createur", "T_User").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_User>("IcamNet_Model.Note_Createur", "T_User").Value = value;
            }
        }
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<T_User> T_User_CreateurReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_User>("IcamNet_Model.Note_Createur", "T_User");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<T_User>("IcamNet_Model.Note_Createur", "T_User", value);
                }
            }
        }

        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "Note_Entreprise", "T_Entreprise")]
        public T_Entreprise T_Entreprise
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Entreprise>("IcamNet_Model.Note_Entreprise", "T_Entreprise").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Entreprise>("IcamNet_Model.Note_Entreprise", "T_Entreprise").Value = value;
            }
        }
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<T_Entreprise> T_EntrepriseReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Entreprise>("IcamNet_Model.Note_Entreprise", "T_Entreprise");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<T_Entreprise>("IcamNet_Model.Note_Entreprise", "T_Entreprise", value);
                }
            }
        }

        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "Note_GroupePerso", "T_GroupePerso")]
        public T_GroupePerso T_GroupePerso
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_GroupePerso>("IcamNet_Model.Note_GroupePerso", "T_GroupePerso").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_GroupePerso>("IcamNet_Model.Note_GroupePerso", "T_GroupePerso").Value = value;
            }
        }
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<T_GroupePerso> T_GroupePersoReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_GroupePerso>("IcamNet_Model.Note_GroupePerso", "T_GroupePerso");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<T_GroupePerso>("IcamNet_Model.Note_GroupePerso", "T_GroupePerso", value);
                }
            }
        }

        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "Note_Machine", "T_Machine")]
        public T_Machine T_Machine
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Machine>("IcamNet_Model.Note_Machine", "T_Machine").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Machine>("IcamNet_Model.Note_Machine", "T_Machine").Value = value;
            }
        }
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<T_Machine> T_MachineReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Machine>("IcamNet_Model.Note_Machine", "T_Machine");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<T_Machine>("IcamNet_Model.Note_Machine", "T_Machine", value);
                }
            }
        }

        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "Note_Serveur", "T_Serveur")]
        public T_Serveur T_Serveur
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Serveur>("IcamNet_Model.Note_Serveur", "T_Serveur").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Serveur>("IcamNet_Model.Note_Serveur", "T_Serveur").Value = value;
            }
        }
        /// <summary>
        /// Il n'y a pas de documentation XML pour cet élément.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<T_Serveur> T_ServeurReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Serveur>("IcamNet_Model.Note_Serveur", "T_Serveur");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<T_Serveur>("IcamNet_Model.Note_Serveur", "T_Serveur", value);
                }
            }
        }

        #endregion
        #region Méthodes complémentaires C#
        
        public string Createur
        {
            get { return GetUserName(this.T_User_Createur); }
        }

        public string Destinataire
        {
             get { return "T_User_Destinataire"; }
        }
        
        public string DescriptionCode
        {
            get { return GetDescriptionCodeNote(); }
        }

        public string ObjectName
        {
            get { return GetObjectName(); }
        }

        public Type ObjectType
        {
            get { return GetObjectType(); }
        }

        public override string ToString() 
        {
	        StringBuilder sb = new StringBuilder("T_NOTE[\n");
	        sb.Append("ID =").Append(ID).Append('\n');
	        sb.Append("Titre =").Append(Titre).Append('\n');
	        sb.Append("Note =").Append(Note).Append('\n');
	        sb.Append("TypeAlarme=").Append(TypeAlarme).Append('\n');
	        sb.Append("NivImportance =").Append(NivImportance).Append('\n');
	        sb.Append("TypeEnvoi =").Append(TypeEnvoi).Append('\n');		        
	        sb.Append("Destination =").Append(Destination).Append('\n');	        
	        sb.Append("IsSend =").Append(IsSend).Append('\n');
	        sb.Append("IsAll =").Append(IsAll).Append('\n');	       	
	        sb.Append("HeureAlarme =").Append(HeureAlarme).Append('\n');	        
	        sb.Append("TYPE=").Append(T_Type == null ? "[NULL]" : ToString("Type" ,T_Type.Description)).Append('\n');
	        sb.Append("USER_CREATEUR=").Append(T_User_Createur == null ? "[NULL]" : ToString("User", T_User_Createur.Utilisateur)).Append('\n');
	        sb.Append("MACHINE=").Append(T_Machine == null ? "[NULL]" : ToString("Name", T_Machine.Name)).Append('\n');
	        sb.Append(']');
		
	        return sb.ToString();
        }

        private string ToString(string name, Object obj)
        {
	        return "["+name+"="+(obj == null ? "{NUL}" : obj.ToString())+"]";
        }

        private string GetUserName(T_User user) 
        {	    
	        if (user != null)
	        {
		        return user.Utilisateur; 
	        }
	        return null;
        }

        private string GetDescriptionCodeNote() 
        {
            if (this.T_Type != null)
            {
                return this.T_Type.Description;
            }
            return null;
        }

        private string GetObjectName()
        {
            string name = string.Empty;

            if (this.T_Entreprise != null)
            {
                name = this.T_Entreprise.Name;
            }
            else if (this.T_Serveur != null)
            {
                name = this.T_Serveur.Name;
            }
            else if (this.T_Atelier != null)
            {
                name = this.T_Atelier.Name;
            }
            else if (this.T_GroupePerso != null)
            {
                name = this.T_GroupePerso.Name;
            }
            else if (this.T_Machine != null)
            {
                name = this.T_Machine.Name;
            }

            return name;
        }

        private Type GetObjectType()
        {
            Type type = typeof(object);

            if (this.T_Entreprise != null)
            {
                type = this.T_Entreprise.GetType();
            }
            else if (this.T_Serveur != null)
            {
                type = this.T_Serveur.GetType();
            }
            else if (this.T_Atelier != null)
            {
                type = this.T_Atelier.GetType();
            }
            else if (this.T_GroupePerso != null)
            {
                type = this.T_GroupePerso.GetType();
            }
            else if (this.T_Machine != null)
            {
                type = this.T_Machine.GetType();
            }

            return type;
        }

        #endregion
    }

    #endregion
}
