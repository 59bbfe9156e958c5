/*
 * Maps the Entity Framework entity T_Entreprise, with an integer key and a required name, and
 * exposes collections of T_GroupePerso, T_Serveur and T_Note through the inherited relationship
 * manager. Whenever the key actually changes, the class also builds a MainEntreprise around itself
 * and exposes it read-only as Entreprise. That wrapper lives only in a non-serialized field, so it
 * exists only after ID has been assigned a new value on this instance.
 */
namespace brideRia {
    using System;
    using System.Data.Objects.DataClasses;
    using System.Runtime.Serialization;
    using System.Xml.Serialization;
    
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="T_Entreprise")]
    public class T_Entreprise : EntityObject {
        /// <summary>
        /// Create a new T_Entreprise object.
        /// </summary>
        /// <param name="id">Initial value of the ID property.</param>
        /// <param name="name">Initial value of the Name property.</param>
        public static T_Entreprise CreateT_Entreprise(int id, string name) {
            // CreateT_Entreprise(0, "x") never changes ID from its default 0, so OnIDChanged does
            // not run and Entreprise stays null.
            return new T_Entreprise() { ID=id, Name=name };
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public int ID {
            get {
                return this._ID;
            }
            set {
                // Setting the key to its current value skips the events and also skips rebuilding
                // the MainEntreprise.
                if ((this._ID != value)) {
                    this.ReportPropertyChanging("ID");
                    this._ID = StructuralObject.SetValidValue(value, "ID");
                    this.ReportPropertyChanged("ID");
                    // This runs after _ID holds the new value and the change has been reported, so
                    // the wrapper is built from the updated entity.
                    this.OnIDChanged();
                }
            }
        }
        private int _ID;
        private void OnIDChanged()
        {
            // Each key change discards the previous wrapper and creates a fresh one bound to this
            // instance.
            this.fEntreprise = new MainEntreprise(this);
        }
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public string Name {
            get {
                return this._Name;
            }
            set {
                this.ReportPropertyChanging("Name");
                // The false argument makes SetValidValue reject null for Name with an exception.
                this._Name = StructuralObject.SetValidValue(value, false, "Name");
                this.ReportPropertyChanged("Name");
            }
        }
        private string _Name;
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_T_GroupePerso_T_Entreprise", "T_GroupePerso")]
        public EntityCollection<T_GroupePerso> T_GroupePerso {
            get {
                // Returns the live collection for the FK_T_GroupePerso_T_Entreprise association,
                // so edits to it change the relationship.
                return ((IEntityWithRelationships)(this)).RelationshipManager.GetRelatedCollection<T_GroupePerso>("IcamNet_Model.FK_T_GroupePerso_T_Entreprise", "T_GroupePerso");
            }
            set {
                // Null assignments are ignored, so a deserializer or caller cannot clear the
                // collection this way.
                if ((value != null)) {
                    ((IEntityWithRelationships)(this)).RelationshipManager.InitializeRelatedCollection<T_GroupePerso>("IcamNet_Model.FK_T_GroupePerso_T_Entreprise", "T_GroupePerso", value);
                }
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_T_Serveur_T_Entreprise", "T_Serveur")]
        public EntityCollection<T_Serveur> T_Serveur {
            get {
                // The relationship and role names must agree with the attribute above.
                return ((IEntityWithRelationships)(this)).RelationshipManager.GetRelatedCollection<T_Serveur>("IcamNet_Model.FK_T_Serveur_T_Entreprise", "T_Serveur");
            }
            set {
                if ((value != null)) {
                    ((IEntityWithRelationships)(this)).RelationshipManager.InitializeRelatedCollection<T_Serveur>("IcamNet_Model.FK_T_Serveur_T_Entreprise", "T_Serveur", value);
                }
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "Note_Entreprise", "T_Note")]
        public EntityCollection<T_Note> T_Note {
            get {
                return ((IEntityWithRelationships)(this)).RelationshipManager.GetRelatedCollection<T_Note>("IcamNet_Model.Note_Entreprise", "T_Note");
            }
            set {
                if ((value != null)) {
                    ((IEntityWithRelationships)(this)).RelationshipManager.InitializeRelatedCollection<T_Note>("IcamNet_Model.Note_Entreprise", "T_Note", value);
                }
            }
        }
        /// <summary>
        /// Binary serialization skips this field. After such a round trip it is null until ID
        /// changes again, because restoring fields does not run the ID setter. It carries no
        /// DataMember, so data contract serialization leaves it out as well.
        /// </summary>
        [NonSerializedAttribute()]
	private MainEntreprise fEntreprise;
	
	/// <summary>
	/// Read-only: the only assignment is in OnIDChanged.
	/// </summary>
	public MainEntreprise Entreprise {
		get { return fEntreprise; }
	}
    }
}
