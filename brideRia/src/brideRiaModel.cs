/*
 * Defines entity classes for a conceptual model: a server with its workshops, machines, notes and
 * owning company; note types; users, user groups, group membership, features and per-group feature
 * rights. Each scalar setter writes its backing field between ReportPropertyChanging and
 * ReportPropertyChanged, so the change tracker in the EntityObject base sees every effective edit.
 * Each value also passes through SetValidValue, which rejects null for the non-nullable strings.
 * Navigation properties keep no state of their own; they read and write relationship ends through
 * the entity's RelationshipManager, looked up by relationship and role name strings. The factory
 * methods build each entity through those same setters, so a new entity is validated and notified
 * exactly as a later edit would be. T_Type adds value-style equality and a classification, both
 * derived by parsing its Code into the NoteTypes enumeration.
 */
using System;
namespace brideRia
{
    /// <summary>
    /// Server entity. IsReference=true in the data contract makes the serializer keep object
    /// identity, so entities reached from both ends of a relationship through the DataMember
    /// navigation properties are written as references and not duplicated.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="T_Serveur")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public class T_Serveur: global::System.Data.Objects.DataClasses.EntityObject, ICloneable
    {
        #region Factory Method
    
        /// <summary>
        /// Create a new T_Serveur object.
        /// </summary>
        public static T_Serveur CreateT_Serveur(int id, string name, string binDir, int position)
        {
            // Every assignment goes through the public setter, so a null name or binDir throws
            // here, at creation. Notifications are raised for each field except an id of 0: the ID
            // setter's equality check finds it equal to the field's default and skips.
            T_Serveur t_Serveur = new T_Serveur();
            t_Serveur.ID = id;
            t_Serveur.Name = name;
            t_Serveur.BinDir = binDir;
            t_Serveur.Position = position;
            return t_Serveur;
        }

        #endregion
        #region Primitive Properties
    
        /// <summary>
        /// Only the key setter has an equality guard. The Name, BinDir and Position setters below
        /// report changing and changed even when the same value is assigned again.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public int ID
        {
            get
            {
                return _ID;
            }
            set
            {
                if (_ID != value)
                {
                    ReportPropertyChanging("ID");
                    // For a non-nullable int, SetValidValue returns the value unchanged, so any
                    // int, including 0 and negatives, is accepted as the key.
                    _ID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ID");
                    ReportPropertyChanged("ID");
                }
            }
        }
        private int _ID;
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public string Name
        {
            get
            {
                return _Name;
            }
            set
            {
                // No equality guard here, so assigning the current name still raises both
                // notifications.
                ReportPropertyChanging("Name");
                // The false argument marks the string as non-nullable, so SetValidValue throws for
                // null. Because ReportPropertyChanging has already run by then,
                // ReportPropertyChanged is not reached on that path and the old value stays in the
                // field.
                _Name = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Name");
                ReportPropertyChanged("Name");
            }
        }
        private string _Name;
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public string BinDir
        {
            get
            {
                return _BinDir;
            }
            set
            {
                ReportPropertyChanging("BinDir");
                // Same rule as Name: only null is refused, so an empty string or one with only
                // spaces is stored as given.
                _BinDir = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "BinDir");
                ReportPropertyChanged("BinDir");
            }
        }
        private string _BinDir;
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public int Position
        {
            get
            {
                return _Position;
            }
            set
            {
                ReportPropertyChanging("Position");
                // No range is enforced, so negative or duplicate positions across servers are
                // accepted by this class.
                _Position = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Position");
                ReportPropertyChanged("Position");
            }
        }
        private int _Position;

        #endregion

        #region Navigation Properties
    
        /// <summary>
        /// The collection is fetched from the RelationshipManager on every get and is not cached in
        /// a field. XmlIgnore and SoapIgnore keep it out of XML and SOAP serialization, while
        /// DataMember keeps it in data-contract serialization.
        /// </summary>
        [global::System.Xml.Serialization.XmlIgnoreAttribute()]
        [global::System.Xml.Serialization.SoapIgnoreAttribute()]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        [global::System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_T_Atelier_T_Serveur", "T_Atelier")]
        public global::System.Data.Objects.DataClasses.EntityCollection<T_Atelier> T_Atelier
        {
            get
            {
                // Each read asks the manager for the collection at the named end. The items live
                // in the manager, so two reads return views of the same related set.
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<T_Atelier>("IcamNet_Model.FK_T_Atelier_T_Serveur", "T_Atelier");
            }
            set
            {
                // Assigning null is silently ignored, so this setter cannot detach the workshops.
                // Only a non-null collection is handed to InitializeRelatedCollection.
                if ((value != null))
                {
                    ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<T_Atelier>("IcamNet_Model.FK_T_Atelier_T_Serveur", "T_Atelier", value);
                }
            }
        }

        /// <summary>
        /// Single-valued end. Unlike the collection setters, this setter passes null straight to
        /// Value, which removes the link to the company.
        /// </summary>
        [global::System.Xml.Serialization.XmlIgnoreAttribute()]
        [global::System.Xml.Serialization.SoapIgnoreAttribute()]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        [global::System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_T_Serveur_T_Entreprise", "T_Entreprise")]
        public T_Entreprise T_Entreprise
        {
            get
            {
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Entreprise>("IcamNet_Model.FK_T_Serveur_T_Entreprise", "T_Entreprise").Value;
            }
            set
            {
                ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Entreprise>("IcamNet_Model.FK_T_Serveur_T_Entreprise", "T_Entreprise").Value = value;
            }
        }
        /// <summary>
        /// Exposes the EntityReference itself, whose Load and IsLoaded members manage the
        /// relationship. Browsable(false) hides it from property grids. Unlike the navigation
        /// properties around it, it carries no XmlIgnore.
        /// </summary>
        [global::System.ComponentModel.BrowsableAttribute(false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Data.Objects.DataClasses.EntityReference<T_Entreprise> T_EntrepriseReference
        {
            get
            {
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<T_Entreprise>("IcamNet_Model.FK_T_Serveur_T_Entreprise", "T_Entreprise");
            }
            set
            {
                // As with the collections, a null reference object is ignored rather than clearing
                // the relationship.
                if ((value != null))
                {
                    ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<T_Entreprise>("IcamNet_Model.FK_T_Serveur_T_Entreprise", "T_Entreprise", value);
                }
            }
        }

        /// <summary>
        /// Same pattern as the workshop collection, over the machine relationship end; the name
        /// strings must match the model exactly, since they are resolved at run time.
        /// </summary>
        [global::System.Xml.Serialization.XmlIgnoreAttribute()]
        [global::System.Xml.Serialization.SoapIgnoreAttribute()]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        [global::System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_T_Machine_T_Serveur", "T_Machine")]
        public global::System.Data.Objects.DataClasses.EntityCollection<T_Machine> T_Machine
        {
            get
            {
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<T_Machine>("IcamNet_Model.FK_T_Machine_T_Serveur", "T_Machine");
            }
            set
            {
                if ((value != null))
                {
                    ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<T_Machine>("IcamNet_Model.FK_T_Machine_T_Serveur", "T_Machine", value);
                }
            }
        }

        /// <summary>
        /// Notes link to a server through a relationship whose name has no FK_ prefix, unlike the
        /// others in this class. T_Type and T_User also expose T_Note collections over their own
        /// relationships, so one note can appear under its server, its type and its creator.
        /// </summary>
        [global::System.Xml.Serialization.XmlIgnoreAttribute()]
        [global::System.Xml.Serialization.SoapIgnoreAttribute()]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        [global::System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "Note_Serveur", "T_Note")]
        public global::System.Data.Objects.DataClasses.EntityCollection<T_Note> T_Note
        {
            get
            {
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<T_Note>("IcamNet_Model.Note_Serveur", "T_Note");
            }
            set
            {
                if ((value != null))
                {
                    ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<T_Note>("IcamNet_Model.Note_Serveur", "T_Note", value);
                }
            }
        }

        #endregion

        #region ICloneable Members

        /// <summary>
        /// Shallow copy of a tracked entity, raising no change notifications.
        /// </summary>
        public object Clone()
        {
            // MemberwiseClone copies every field, including the private ones inherited from
            // EntityObject. Strings and base-class references are therefore shared with the
            // original rather than duplicated.
            return this.MemberwiseClone();
        }

        #endregion

    }
    
    /// <summary>
    /// Note type entity. Besides its mapped columns, it classifies itself by parsing Code into
    /// NoteTypes. Equals, GetHashCode, NoteType and both Is flags all depend on that parsed value,
    /// not on ID.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="T_Type")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public class T_Type: global::System.Data.Objects.DataClasses.EntityObject
    {
        #region Factory Method
    
        /// <summary>
        /// Create a new T_Type object.
        /// </summary>
        public static T_Type CreateT_Type(int id, string code, string keyCode, string description)
        {
            // Code, KeyCode and Description must be non-null or their setters throw. The code
            // passed here also fixes NoteType, as traced in GetNoteType.
            T_Type t_Type = new T_Type();
            t_Type.ID = id;
            t_Type.Code = code;
            t_Type.KeyCode = keyCode;
            t_Type.Description = description;
            return t_Type;
        }
        #endregion
        #region Primitive Properties
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public int ID
        {
            get
            {
                return _ID;
            }
            set
            {
                if (_ID != value)
                {
                    ReportPropertyChanging("ID");
                    _ID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ID");
                    ReportPropertyChanged("ID");
                }
            }
        }
        private int _ID;
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public string Code
        {
            get
            {
                return _Code;
            }
            set
            {
                ReportPropertyChanging("Code");
                // Changing Code changes NoteType, and with it Equals and GetHashCode. An instance
                // held in a hash set or dictionary must not have its Code changed while stored
                // there, or lookups will miss it.
                _Code = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Code");
                ReportPropertyChanged("Code");
            }
        }
        private string _Code;
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public string KeyCode
        {
            get
            {
                return _KeyCode;
            }
            set
            {
                ReportPropertyChanging("KeyCode");
                _KeyCode = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "KeyCode");
                ReportPropertyChanged("KeyCode");
            }
        }
        private string _KeyCode;
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public string Description
        {
            get
            {
                return _Description;
            }
            set
            {
                ReportPropertyChanging("Description");
                _Description = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Description");
                ReportPropertyChanged("Description");
            }
        }
        private string _Description;

        #endregion
    
        #region Navigation Properties
    
        /// <summary>
        /// Notes of this type. This is a different relationship from the server's note collection,
        /// though it has the same element type.
        /// </summary>
        [global::System.Xml.Serialization.XmlIgnoreAttribute()]
        [global::System.Xml.Serialization.SoapIgnoreAttribute()]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        [global::System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_T_Note_T_Type", "T_Note")]
        public global::System.Data.Objects.DataClasses.EntityCollection<T_Note> T_Note
        {
            get
            {
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<T_Note>("IcamNet_Model.FK_T_Note_T_Type", "T_Note");
            }
            set
            {
                // A null assignment is ignored, as in the other collection setters.
                if ((value != null))
                {
                    ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<T_Note>("IcamNet_Model.FK_T_Note_T_Type", "T_Note", value);
                }
            }
        }

        #endregion
        #region Copy Constructor

        /// <summary>
        /// Declared explicitly because adding the copy constructor removes the implicit
        /// parameterless one, which the factory method and plain construction rely on.
        /// </summary>
        public T_Type()
        {
        }

        /// <summary>
        /// Copies the four backing fields directly, so SetValidValue never runs and no
        /// notifications are raised. Relationships and key state of otherItem are not carried over,
        /// and a null otherItem throws NullReferenceException.
        /// </summary>
        public T_Type(T_Type otherItem)
        {
            _ID = otherItem._ID;
            _Code = otherItem._Code;
            _KeyCode = otherItem._KeyCode;
            _Description = otherItem._Description;
        }
        #endregion

        /// <summary>
        /// Copies through the setters, so each property raises notifications and a null value
        /// throws. ID is left alone, so the target keeps its own key while taking the other type's
        /// texts. For example, copying from a type whose Code is Logbook makes this NoteType
        /// Logbook, and Equals between the two becomes true.
        /// </summary>
        public void CopyFrom(T_Type otherItem)
        {
            Code = otherItem.Code;
            KeyCode = otherItem.KeyCode;
            Description = otherItem.Description;
        }

        /// <summary>
        /// Values that GetNoteType can produce from Code. The values 1 to 4 count as document notes
        /// and 5 to 6 as notes with alarm.
        /// </summary>
        public enum NoteTypes
        {
            TransmissionFromCN = 1,
            TransmissionToCN = 2,
            ParametersOfCN = 3,
            Logbook = 4,
            Standard = 5,
            Custom = 6
        }

        /// <summary>
        /// Recomputed by parsing Code on every read. It follows Code edits immediately, but each
        /// read costs a parse, and a thrown and caught exception when Code does not parse.
        /// </summary>
        public T_Type.NoteTypes NoteType
        {
            get
            {
                return this.GetNoteType();
            }
        }


        /// <summary>
        /// True only for the first four kinds. A numeric Code outside 1 to 6, for example 9, parses
        /// to an undeclared value, so both this flag and IsNoteWithAlarm are false.
        /// </summary>
        public bool IsDocNote
        {
            get
            {
                NoteTypes noteTypes = this.GetNoteType();
                return noteTypes == NoteTypes.TransmissionFromCN || noteTypes == NoteTypes.TransmissionToCN || noteTypes == NoteTypes.ParametersOfCN || noteTypes == NoteTypes.Logbook;
            }
        }

        /// <summary>
        /// Custom is also the fallback for any Code that fails to parse. A misspelt code therefore
        /// reports true here.
        /// </summary>
        public bool IsNoteWithAlarm
        {
            get
            {
                NoteTypes noteTypes = this.GetNoteType();
                return noteTypes == NoteTypes.Standard || noteTypes == NoteTypes.Custom;
            }
        }

        /// <summary>
        /// Equality ignores ID, KeyCode and Description and compares only the parsed type. Two
        /// types whose Codes are Custom and some unparseable text both resolve to Custom and
        /// compare equal.
        /// </summary>
        public override bool Equals(object other)
        {
            if (other == null)
            {
                return false;
            }
            if (GetType() != other.GetType())
            {
                return false;
            }
            // The cast cannot give null here, because the GetType check above has already matched
            // the exact runtime type.
            T_Type otherT_Type = other as T_Type;
            return this.NoteType == otherT_Type.NoteType;
        }

        /// <summary>
        /// Consistent with Equals, because both derive from NoteType. The hash is the enum's
        /// numeric value, so Standard hashes to 5 and an undeclared parsed 9 hashes to 9.
        /// </summary>
        public override int GetHashCode()
        {
            return (int)this.NoteType;
        }

        /// <summary>
        /// Lists and displays bound to this object show the description. It is null on an instance
        /// made with new T_Type() until Description is assigned.
        /// </summary>
        public override string ToString()
        {
            return Description;
        }

        /// <summary>
        /// Enum.Parse accepts an exact-case member name such as Logbook, or a numeric string such
        /// as 4, and trims surrounding spaces. Lower-case logbook fails and yields Custom, while 4
        /// yields Logbook.
        /// </summary>
        private NoteTypes GetNoteType()
        {
            try
            {
                return (NoteTypes)Enum.Parse(typeof(NoteTypes), Code);
            }
            catch (Exception)
            {
                // Every exception type ends here, including ArgumentNullException for a null Code,
                // ArgumentException for unknown text and OverflowException for a number too large
                // for int.
                return NoteTypes.Custom;
            }
        }
    }
    
    /// <summary>
    /// User account entity. It links to note recipient records and to the notes it created; group
    /// membership is stored separately in T_User_T_UserGroup by matching IDs.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="T_User")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public class T_User: global::System.Data.Objects.DataClasses.EntityObject
    {
        #region Factory Method
    
        /// <summary>
        /// Create a new T_User object.
        /// </summary>
        public static T_User CreateT_User(int id, string utilisateur, string password, int droit)
        {
            // The name and password go through non-nullable setters, so null throws here. Droit
            // accepts any int.
            T_User t_User = new T_User();
            t_User.ID = id;
            t_User.Utilisateur = utilisateur;
            t_User.Password = password;
            t_User.Droit = droit;
            return t_User;
        }
        #endregion
        #region Primitive Properties
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public int ID
        {
            get
            {
                return _ID;
            }
            set
            {
                if (_ID != value)
                {
                    ReportPropertyChanging("ID");
                    _ID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ID");
                    ReportPropertyChanged("ID");
                }
            }
        }
        private int _ID;
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public string Utilisateur
        {
            get
            {
                return _Utilisateur;
            }
            set
            {
                ReportPropertyChanging("Utilisateur");
                _Utilisateur = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Utilisateur");
                ReportPropertyChanged("Utilisateur");
            }
        }
        private string _Utilisateur;

        /// <summary>
        /// Like the other scalar strings, null is refused and an empty string accepted. The value
        /// is stored exactly as passed.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public string Password
        {
            get
            {
                return _Password;
            }
            set
            {
                ReportPropertyChanging("Password");
                _Password = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Password");
                ReportPropertyChanged("Password");
            }
        }
        private string _Password;

        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public int Droit
        {
            get
            {
                return _Droit;
            }
            set
            {
                ReportPropertyChanging("Droit");
                _Droit = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Droit");
                ReportPropertyChanged("Droit");
            }
        }

        private int _Droit;
    
        #endregion

        #region Navigation Properties
    
        /// <summary>
        /// Recipient records that refer to this user, read live from the RelationshipManager on
        /// each get.
        /// </summary>
        [global::System.Xml.Serialization.XmlIgnoreAttribute()]
        [global::System.Xml.Serialization.SoapIgnoreAttribute()]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        [global::System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Note_Destinataire_T_User", "Note_Destinataire")]
        public global::System.Data.Objects.DataClasses.EntityCollection<Note_Destinataire> Note_Destinataire
        {
            get
            {
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<Note_Destinataire>("IcamNet_Model.FK_Note_Destinataire_T_User", "Note_Destinataire");
            }
            set
            {
                // A null collection is ignored, so the recipient links cannot be cleared by
                // assigning null.
                if ((value != null))
                {
                    ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<Note_Destinataire>("IcamNet_Model.FK_Note_Destinataire_T_User", "Note_Destinataire", value);
                }
            }
        }
    
        /// <summary>
        /// Notes whose creator is this user, over the Note_Createur relationship, which is separate
        /// from the recipient records above.
        /// </summary>
        [global::System.Xml.Serialization.XmlIgnoreAttribute()]
        [global::System.Xml.Serialization.SoapIgnoreAttribute()]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        [global::System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "Note_Createur", "T_Note")]
        public global::System.Data.Objects.DataClasses.EntityCollection<T_Note> T_Note
        {
            get
            {
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<T_Note>("IcamNet_Model.Note_Createur", "T_Note");
            }
            set
            {
                if ((value != null))
                {
                    ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<T_Note>("IcamNet_Model.Note_Createur", "T_Note", value);
                }
            }
        }

        #endregion
    }
    
    /// <summary>
    /// Membership row whose entity key is the pair of group ID and user ID. It has no navigation
    /// properties, so code joins it to users and groups by comparing these IDs.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="T_User_T_UserGroup")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public class T_User_T_UserGroup: global::System.Data.Objects.DataClasses.EntityObject
    {
        #region Factory Method
    
        /// <summary>
        /// Create a new T_User_T_UserGroup object.
        /// </summary>
        public static T_User_T_UserGroup CreateT_User_T_UserGroup(int iDUserGroup, int iDUser)
        {
            // Passing 0 for either ID leaves that field at its default without any notification,
            // because the key setters skip unchanged values.
            T_User_T_UserGroup t_User_T_UserGroup = new T_User_T_UserGroup();
            t_User_T_UserGroup.IDUserGroup = iDUserGroup;
            t_User_T_UserGroup.IDUser = iDUser;
            return t_User_T_UserGroup;
        }
        #endregion
        #region Primitive Properties
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public int IDUserGroup
        {
            get
            {
                return _IDUserGroup;
            }
            set
            {
                // Both key setters compare before notifying, so reassigning the current value on a
                // tracked row reports nothing.
                if (_IDUserGroup != value)
                {
                    ReportPropertyChanging("IDUserGroup");
                    _IDUserGroup = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "IDUserGroup");
                    ReportPropertyChanged("IDUserGroup");
                }
            }
        }
        private int _IDUserGroup;
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public int IDUser
        {
            get
            {
                return _IDUser;
            }
            set
            {
                if (_IDUser != value)
                {
                    ReportPropertyChanging("IDUser");
                    _IDUser = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "IDUser");
                    ReportPropertyChanged("IDUser");
                }
            }
        }
        private int _IDUser;

        #endregion
    
    }
    
    /// <summary>
    /// All three properties are key members, so identity depends on ID, Name and Description
    /// together. Changing a key property of an entity tracked as unchanged is refused by the object
    /// context, so renaming a stored group through Name fails.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="T_UserGroup")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public class T_UserGroup: global::System.Data.Objects.DataClasses.EntityObject
    {
        #region Factory Method
    
        /// <summary>
        /// Create a new T_UserGroup object.
        /// </summary>
        public static T_UserGroup CreateT_UserGroup(int id, string name, string description)
        {
            T_UserGroup t_UserGroup = new T_UserGroup();
            t_UserGroup.ID = id;
            t_UserGroup.Name = name;
            t_UserGroup.Description = description;
            return t_UserGroup;
        }
        #endregion
        #region Primitive Properties
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public int ID
        {
            get
            {
                return _ID;
            }
            set
            {
                if (_ID != value)
                {
                    ReportPropertyChanging("ID");
                    _ID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ID");
                    ReportPropertyChanged("ID");
                }
            }
        }
        private int _ID;
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public string Name
        {
            get
            {
                return _Name;
            }
            set
            {
                // Every setter in this class checks for an unchanged value first. String
                // inequality compares contents, so assigning an equal but distinct string raises
                // nothing.
                if (_Name != value)
                {
                    ReportPropertyChanging("Name");
                    _Name = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Name");
                    ReportPropertyChanged("Name");
                }
            }
        }
        private string _Name;
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public string Description
        {
            get
            {
                return _Description;
            }
            set
            {
                if (_Description != value)
                {
                    ReportPropertyChanging("Description");
                    _Description = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Description");
                    ReportPropertyChanged("Description");
                }
            }
        }
        private string _Description;

        #endregion
    
    }
    
    /// <summary>
    /// Feature entity keyed by ID alone. Feature and DependMachine are ordinary columns whose
    /// setters have no equality guard.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="T_UserGroupFeature")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public class T_UserGroupFeature: global::System.Data.Objects.DataClasses.EntityObject
    {
        #region Factory Method
    
        /// <summary>
        /// Create a new T_UserGroupFeature object.
        /// </summary>
        public static T_UserGroupFeature CreateT_UserGroupFeature(int id, string feature, bool dependMachine)
        {
            // Feature must be non-null or its setter throws. The bool has no invalid value.
            T_UserGroupFeature t_UserGroupFeature = new T_UserGroupFeature();
            t_UserGroupFeature.ID = id;
            t_UserGroupFeature.Feature = feature;
            t_UserGroupFeature.DependMachine = dependMachine;
            return t_UserGroupFeature;
        }
        #endregion
        #region Primitive Properties
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public int ID
        {
            get
            {
                return _ID;
            }
            set
            {
                if (_ID != value)
                {
                    ReportPropertyChanging("ID");
                    _ID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ID");
                    ReportPropertyChanged("ID");
                }
            }
        }
        private int _ID;
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public string Feature
        {
            get
            {
                return _Feature;
            }
            set
            {
                // Like the other unguarded setters, this one reports a change even when the same
                // text is assigned again.
                ReportPropertyChanging("Feature");
                _Feature = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "Feature");
                ReportPropertyChanged("Feature");
            }
        }
        private string _Feature;

        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public bool DependMachine
        {
            get
            {
                return _DependMachine;
            }
            set
            {
                ReportPropertyChanging("DependMachine");
                // For a bool, SetValidValue returns the value unchanged; the call only keeps the
                // notify, validate and notify sequence.
                _DependMachine = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "DependMachine");
                ReportPropertyChanged("DependMachine");
            }
        }
        private bool _DependMachine;

        #endregion
    
    }
    
    /// <summary>
    /// Right of a group on a feature. All four properties form the entity key, so the same group
    /// and feature with a different Droit or machine list is a distinct entity rather than an edit
    /// of an existing one.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="T_UserGroupFeatureRight")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public class T_UserGroupFeatureRight: global::System.Data.Objects.DataClasses.EntityObject
    {
        #region Factory Method
    
        /// <summary>
        /// Create a new T_UserGroupFeatureRight object.
        /// </summary>
        public static T_UserGroupFeatureRight CreateT_UserGroupFeatureRight(int iDUserGroup, int iDUserGroupFeature, int droit, string concernedMachines)
        {
            // ConcernedMachines is a non-nullable key part: null throws here, while an empty
            // string is accepted.
            T_UserGroupFeatureRight t_UserGroupFeatureRight = new T_UserGroupFeatureRight();
            t_UserGroupFeatureRight.IDUserGroup = iDUserGroup;
            t_UserGroupFeatureRight.IDUserGroupFeature = iDUserGroupFeature;
            t_UserGroupFeatureRight.Droit = droit;
            t_UserGroupFeatureRight.ConcernedMachines = concernedMachines;
            return t_UserGroupFeatureRight;
        }
        #endregion
        #region Primitive Properties
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public int IDUserGroup
        {
            get
            {
                return _IDUserGroup;
            }
            set
            {
                if (_IDUserGroup != value)
                {
                    ReportPropertyChanging("IDUserGroup");
                    _IDUserGroup = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "IDUserGroup");
                    ReportPropertyChanged("IDUserGroup");
                }
            }
        }
        private int _IDUserGroup;
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public int IDUserGroupFeature
        {
            get
            {
                return _IDUserGroupFeature;
            }
            set
            {
                if (_IDUserGroupFeature != value)
                {
                    ReportPropertyChanging("IDUserGroupFeature");
                    _IDUserGroupFeature = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "IDUserGroupFeature");
                    ReportPropertyChanged("IDUserGroupFeature");
                }
            }
        }
        private int _IDUserGroupFeature;
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public int Droit
        {
            get
            {
                return _Droit;
            }
            set
            {
                // Droit is part of the key, so editing it on a tracked right changes its identity.
                // The guard makes reassigning the same value a no-op with no notifications.
                if (_Droit != value)
                {
                    ReportPropertyChanging("Droit");
                    _Droit = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Droit");
                    ReportPropertyChanged("Droit");
                }
            }
        }
        private int _Droit;
    
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public string ConcernedMachines
        {
            get
            {
                return _ConcernedMachines;
            }
            set
            {
                if (_ConcernedMachines != value)
                {
                    ReportPropertyChanging("ConcernedMachines");
                    // Stored as one string; apart from refusing null, this class does not parse or
                    // check its contents.
                    _ConcernedMachines = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "ConcernedMachines");
                    ReportPropertyChanged("ConcernedMachines");
                }
            }
        }
        private string _ConcernedMachines;

        #endregion
    
    }
}
