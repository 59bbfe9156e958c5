/*
 * Maps the Entity Framework entity T_GroupePerso, with an integer key and a required name, and
 * links it to one owning T_Entreprise and to collections of T_Machine and T_Note. Scalar setters
 * report each edit through the EntityObject change notifications. All relationship access goes
 * through the inherited relationship manager, addressed by association and role names that must
 * match the attributes on each property. Instances can be shallow-copied through ICloneable.
 */
namespace brideRia {
    using System;
    using System.ComponentModel;
    using System.Data.Objects.DataClasses;
    using System.Runtime.Serialization;
    using System.Xml.Serialization;
    
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="T_GroupePerso")]
    public class T_GroupePerso : EntityObject, ICloneable {
        /// <summary>
        /// Create a new T_GroupePerso object.
        /// </summary>
        /// <param name="id">Initial value of the ID property.</param>
        /// <param name="name">Initial value of the Name property.</param>
        public static T_GroupePerso CreateT_GroupePerso(int id, string name) {
            // The properties are set through their setters, so a null name makes this factory
            // throw from the Name setter.
            return new T_GroupePerso() { ID=id, Name=name };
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
                // The events are raised only when the key differs, so reassigning an equal value
                // is silent.
                if ((this._ID != value)) {
                    // Reporting before the write and again after it lets a tracker see both the
                    // old and the new value.
                    this.ReportPropertyChanging("ID");
                    this._ID = StructuralObject.SetValidValue(value, "ID");
                    this.ReportPropertyChanged("ID");
                }
            }
        }
        private int _ID;
        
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
                // Name is declared non-nullable (false), so a null value causes an exception
                // instead of being stored.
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
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_T_GroupePerso_T_Entreprise", "T_Entreprise")]
        public T_Entreprise T_Entreprise {
            get {
                // Gives null when no enterprise is attached or loaded for this group.
                return ((IEntityWithRelationships)(this)).RelationshipManager.GetRelatedReference<T_Entreprise>("IcamNet_Model.FK_T_GroupePerso_T_Entreprise", "T_Entreprise").Value;
            }
            // Unlike the Reference setter below, this one passes null through, which detaches the
            // group from its enterprise.
            set {
                ((IEntityWithRelationships)(this)).RelationshipManager.GetRelatedReference<T_Entreprise>("IcamNet_Model.FK_T_GroupePerso_T_Entreprise", "T_Entreprise").Value = value;
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<T_Entreprise> T_EntrepriseReference {
            get {
                // Exposes the EntityReference wrapper, which callers can use to load or inspect
                // the owning T_Entreprise.
                return ((IEntityWithRelationships)(this)).RelationshipManager.GetRelatedReference<T_Entreprise>("IcamNet_Model.FK_T_GroupePerso_T_Entreprise", "T_Entreprise");
            }
            set {
                // Null is ignored. A non-null reference is installed as this end of the
                // association, which is how deserialization restores it through this DataMember.
                if ((value != null)) {
                    ((IEntityWithRelationships)(this)).RelationshipManager.InitializeRelatedReference<T_Entreprise>("IcamNet_Model.FK_T_GroupePerso_T_Entreprise", "T_Entreprise", value);
                }
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "Machine_GroupePerso", "T_Machine")]
        public EntityCollection<T_Machine> T_Machine {
            get {
                // Reaches machines through the Machine_GroupePerso association; the live
                // collection returned reflects additions and removals immediately.
                return ((IEntityWithRelationships)(this)).RelationshipManager.GetRelatedCollection<T_Machine>("IcamNet_Model.Machine_GroupePerso", "T_Machine");
            }
            set {
                // A null assignment leaves the current collection untouched.
                if ((value != null)) {
                    ((IEntityWithRelationships)(this)).RelationshipManager.InitializeRelatedCollection<T_Machine>("IcamNet_Model.Machine_GroupePerso", "T_Machine", value);
                }
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "Note_GroupePerso", "T_Note")]
        public EntityCollection<T_Note> T_Note {
            get {
                return ((IEntityWithRelationships)(this)).RelationshipManager.GetRelatedCollection<T_Note>("IcamNet_Model.Note_GroupePerso", "T_Note");
            }
            set {
                // Null values are skipped here as in the other collection setters.
                if ((value != null)) {
                    ((IEntityWithRelationships)(this)).RelationshipManager.InitializeRelatedCollection<T_Note>("IcamNet_Model.Note_GroupePerso", "T_Note", value);
                }
            }
        }
	
	/// <summary>
	/// The copy is shallow: the key, name and every reference-type field are shared with or copied
	/// from the source as they are, with no new objects created.
	/// </summary>
	public object Clone() {
		return MemberwiseClone();
	}
    }
}
