/*
 * Maps the Entity Framework entity T_Atelier, which has an integer key, a required name and an
 * integer position, and links it to one T_Serveur and to collections of T_Machine and T_Note.
 * Every scalar setter goes through the base class change reporting, so a tracking context sees
 * each edit. The navigation properties keep no fields of their own: they read and write through
 * the relationship manager inherited from EntityObject. Instances can also be shallow-copied
 * through ICloneable.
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
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="T_Atelier")]
    public class T_Atelier : EntityObject, ICloneable {
        /// <summary>
        /// Create a new T_Atelier object.
        /// </summary>
        /// <param name="id">Initial value of the ID property.</param>
        /// <param name="name">Initial value of the Name property.</param>
        /// <param name="position">Initial value of the Position property.</param>
        public static T_Atelier CreateT_Atelier(int id, string name, int position) {
            // The object initializer runs each property setter, so the change reports and the null
            // check on Name fire here too. Passing id 0 leaves ID untouched, because 0 is already
            // the field's default and the setter skips equal values.
            return new T_Atelier() { ID=id, Name=name, Position=position };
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
                // Only a real change is reported, so assigning the current key again (5 over 5)
                // raises no change events.
                if ((this._ID != value)) {
                    // Changing must come before the assignment and Changed after it, so a tracker
                    // can capture the old value before it is overwritten.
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
                // Unlike ID, this setter reports a change even when the new value equals the
                // stored one.
                this.ReportPropertyChanging("Name");
                // The false argument marks Name as not nullable, so SetValidValue throws on null
                // instead of storing it.
                this._Name = StructuralObject.SetValidValue(value, false, "Name");
                this.ReportPropertyChanged("Name");
            }
        }
        private string _Name;
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public int Position {
            get {
                return this._Position;
            }
            set {
                this.ReportPropertyChanging("Position");
                this._Position = StructuralObject.SetValidValue(value, "Position");
                this.ReportPropertyChanged("Position");
            }
        }
        private int _Position;
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_T_Atelier_T_Serveur", "T_Serveur")]
        public T_Serveur T_Serveur {
            get {
                // Yields null when no T_Serveur is attached or loaded at this end. The
                // relationship and role names must match those in the attribute above so that both
                // refer to the same association.
                return ((IEntityWithRelationships)(this)).RelationshipManager.GetRelatedReference<T_Serveur>("IcamNet_Model.FK_T_Atelier_T_Serveur", "T_Serveur").Value;
            }
            set {
                ((IEntityWithRelationships)(this)).RelationshipManager.GetRelatedReference<T_Serveur>("IcamNet_Model.FK_T_Atelier_T_Serveur", "T_Serveur").Value = value;
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<T_Serveur> T_ServeurReference {
            get {
                // Returns the reference object itself rather than its target, so callers can load
                // or inspect the link.
                return ((IEntityWithRelationships)(this)).RelationshipManager.GetRelatedReference<T_Serveur>("IcamNet_Model.FK_T_Atelier_T_Serveur", "T_Serveur");
            }
            set {
                // A null assignment is ignored and the current reference is kept. Because the
                // property is a DataMember, deserialization also arrives through this setter.
                if ((value != null)) {
                    ((IEntityWithRelationships)(this)).RelationshipManager.InitializeRelatedReference<T_Serveur>("IcamNet_Model.FK_T_Atelier_T_Serveur", "T_Serveur", value);
                }
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_T_Machine_T_Atelier", "T_Machine")]
        public EntityCollection<T_Machine> T_Machine {
            get {
                // Returns the live collection, so adding or removing a T_Machine here changes the
                // relationship itself.
                return ((IEntityWithRelationships)(this)).RelationshipManager.GetRelatedCollection<T_Machine>("IcamNet_Model.FK_T_Machine_T_Atelier", "T_Machine");
            }
            set {
                // Null is ignored, which leaves the existing collection in place.
                if ((value != null)) {
                    ((IEntityWithRelationships)(this)).RelationshipManager.InitializeRelatedCollection<T_Machine>("IcamNet_Model.FK_T_Machine_T_Atelier", "T_Machine", value);
                }
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "Note_Atelier", "T_Note")]
        public EntityCollection<T_Note> T_Note {
            get {
                // The Note_Atelier association is looked up the same way as the machine collection
                // above.
                return ((IEntityWithRelationships)(this)).RelationshipManager.GetRelatedCollection<T_Note>("IcamNet_Model.Note_Atelier", "T_Note");
            }
            set {
                if ((value != null)) {
                    ((IEntityWithRelationships)(this)).RelationshipManager.InitializeRelatedCollection<T_Note>("IcamNet_Model.Note_Atelier", "T_Note", value);
                }
            }
        }
	
	/// <summary>
	/// MemberwiseClone makes a shallow copy. Value fields are duplicated, while every
	/// reference-type field, inherited ones included, points to the same object in the copy as in
	/// the source.
	/// </summary>
	public object Clone() {
		return MemberwiseClone();
	}
    }
}
