/*
 * Defines the Equipment entity of the IcamNet_Model conceptual model as an Entity Framework
 * EntityObject. Scalar columns live in private backing fields, and related entities are looked up
 * through the RelationshipManager. Each scalar setter runs the same sequence: a partial Changing
 * hook, ReportPropertyChanging, StructuralObject.SetValidValue, the field write,
 * ReportPropertyChanged, then a partial Changed hook, so an attached ObjectContext can record the
 * modification. Navigation properties keep no state of their own; each one finds its
 * EntityReference or EntityCollection by relationship name and role, and those strings must match
 * the model's association metadata. CreateEquipment builds a detached instance with the four
 * non-nullable scalars filled in.
 */
namespace brideRia
{
    using System;
    using System.Data.Objects.DataClasses;
    using System.ComponentModel;
    using System.Xml.Serialization;
    using System.Runtime.Serialization;

    [System.Serializable]
    [EdmEntityType(NamespaceName="IcamNet_Model", Name="Equipment")]
    [DataContract(IsReference=true)]
    public partial class Equipment : EntityObject
    {
    
        #region Factory Method
    
        /// <summary>
        /// Create a new Equipment object.
        /// </summary>
        /// <param name="equipmentID">Initial value of the EquipmentID property.</param>
        /// <param name="equipmentName">Initial value of the EquipmentName property.</param>
        /// <param name="equipmentState">Initial value of the EquipmentState property.</param>
        /// <param name="criticality">Initial value of the Criticality property.</param>
        public static Equipment CreateEquipment(global::System.Int32 equipmentID, global::System.String equipmentName, global::System.Int32 equipmentState, global::System.Int32 criticality)
        {
            // The factory assigns through the public setters rather than the fields, so every
            // value is validated and reported. Passing a null equipmentName throws from the
            // EquipmentName setter, because that property is declared non-nullable. The new object
            // is not attached to any context here, so nothing records these assignments as pending
            // changes.
            Equipment equipment = new Equipment();
            // A fresh Equipment has _EquipmentID at 0. A factory call with equipmentID 0 therefore
            // hits the setter's equality guard and raises no notification, while a call with 5
            // runs the full hook and report sequence.
            equipment.EquipmentID = equipmentID;
            equipment.EquipmentName = equipmentName;
            equipment.EquipmentState = equipmentState;
            // Criticality and EquipmentState, like the factory's other integer argument, are
            // stored with no range check, so any Int32, including negatives, is accepted.
            equipment.Criticality = criticality;
            return equipment;
        }

        #endregion
        #region Primitive Properties
    
        /// <summary>
        /// EntityKeyProperty=true makes this the entity key. Its value, together with the entity
        /// set, is what an ObjectContext uses to identify this object, so two Equipment objects
        /// with the same ID cannot both be tracked by one context.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=true, IsNullable=false)]
        [DataMember()]
        public global::System.Int32 EquipmentID
        {
            get
            {
                return _EquipmentID;
            }
            set
            {
                // This is the only scalar setter in the class that compares first. Assigning the
                // current key again, for example 42 over 42, returns without calling the hooks or
                // reporting a change, so re-setting an unchanged key never reaches the change
                // tracker.
                if (_EquipmentID != value)
                {
                    // The Changing hook runs before anything is reported, so an implementation
                    // still sees the old key in _EquipmentID and the incoming one in value. An
                    // exception thrown here stops the assignment before any notification goes out.
                    OnEquipmentIDChanging(value);
                    // ReportPropertyChanging has to come before the field write so the tracker can
                    // capture the original value. It is paired with ReportPropertyChanged after
                    // the write, and reordering the two would break that capture.
                    ReportPropertyChanging("EquipmentID");
                    // For a plain Int32, SetValidValue has no null case to reject and returns the
                    // value unchanged. The property name is passed for error reporting.
                    _EquipmentID = StructuralObject.SetValidValue(value, "EquipmentID");
                    ReportPropertyChanged("EquipmentID");
                    // The Changed hook runs last, after both notifications, so an implementation
                    // reads the new key from the property.
                    OnEquipmentIDChanged();
                }
            }
        }
        /// <summary>
        /// This field holds the key. It defaults to 0 until a setter or the materializer writes it.
        /// </summary>
        private global::System.Int32 _EquipmentID;
        /// <summary>
        /// These partial methods, like every On...Changing/On...Changed pair below, do nothing
        /// unless another part of this partial class supplies a body. They are the place to add
        /// validation or side effects without touching the property code.
        /// </summary>
        partial void OnEquipmentIDChanging(global::System.Int32 value);
        partial void OnEquipmentIDChanged();
    
        /// <summary>
        /// EquipmentName is the only non-nullable string column. Its setter rejects null, but it
        /// has no equality guard.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=false)]
        [DataMember()]
        public global::System.String EquipmentName
        {
            get
            {
                return _EquipmentName;
            }
            set
            {
                // With no equality check, assigning the same name again still runs both hooks and
                // both reports. On a tracked entity that can mark the property modified even
                // though the text did not change, and the same holds for every scalar setter
                // below.
                OnEquipmentNameChanging(value);
                ReportPropertyChanging("EquipmentName");
                // The false argument tells SetValidValue that null is not allowed. A null value
                // throws here, after ReportPropertyChanging has already run but before the write,
                // so _EquipmentName keeps its previous value. An empty string is accepted.
                _EquipmentName = StructuralObject.SetValidValue(value, false, "EquipmentName");
                ReportPropertyChanged("EquipmentName");
                OnEquipmentNameChanged();
            }
        }
        /// <summary>
        /// This field holds null on an object created with new Equipment() until the name is
        /// assigned, even though the column is non-nullable; only the setter enforces the rule.
        /// </summary>
        private global::System.String _EquipmentName;
        partial void OnEquipmentNameChanging(global::System.String value);
        partial void OnEquipmentNameChanged();
    
        /// <summary>
        /// EquipmentState is a non-nullable Int32. Neither this setter nor the factory restricts it
        /// to any set of values.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=false)]
        [DataMember()]
        public global::System.Int32 EquipmentState
        {
            get
            {
                return _EquipmentState;
            }
            set
            {
                OnEquipmentStateChanging(value);
                ReportPropertyChanging("EquipmentState");
                // SetValidValue passes an Int32 through unchanged, so the only checks on this
                // property are whatever the partial Changing hook adds.
                _EquipmentState = StructuralObject.SetValidValue(value, "EquipmentState");
                ReportPropertyChanged("EquipmentState");
                OnEquipmentStateChanged();
            }
        }
        private global::System.Int32 _EquipmentState;
        partial void OnEquipmentStateChanging(global::System.Int32 value);
        partial void OnEquipmentStateChanged();
    
        /// <summary>
        /// This is the first of several optional string columns. Each one passes true to
        /// SetValidValue, so null is stored as null and an empty string is stored as given.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public global::System.String EquipmentIdentifier
        {
            get
            {
                return _EquipmentIdentifier;
            }
            set
            {
                OnEquipmentIdentifierChanging(value);
                ReportPropertyChanging("EquipmentIdentifier");
                // Passing true means null is accepted without an exception. Clearing the
                // identifier is simply an assignment of null.
                _EquipmentIdentifier = StructuralObject.SetValidValue(value, true, "EquipmentIdentifier");
                ReportPropertyChanged("EquipmentIdentifier");
                OnEquipmentIdentifierChanged();
            }
        }
        private global::System.String _EquipmentIdentifier;
        partial void OnEquipmentIdentifierChanging(global::System.String value);
        partial void OnEquipmentIdentifierChanged();
    
        /// <summary>
        /// Description is an optional free-text column with the same nullable-string handling as
        /// EquipmentIdentifier; no length limit is checked here.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public global::System.String Description
        {
            get
            {
                return _Description;
            }
            set
            {
                OnDescriptionChanging(value);
                ReportPropertyChanging("Description");
                // Any length is passed through at this point, so a value longer than the database
                // column only fails when the change is saved, if the store enforces the limit.
                _Description = StructuralObject.SetValidValue(value, true, "Description");
                ReportPropertyChanged("Description");
                OnDescriptionChanged();
            }
        }
        private global::System.String _Description;
        partial void OnDescriptionChanging(global::System.String value);
        partial void OnDescriptionChanged();
    
        /// <summary>
        /// Comment is an optional string. It follows the same null-accepting pattern.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public global::System.String Comment
        {
            get
            {
                return _Comment;
            }
            set
            {
                OnCommentChanging(value);
                ReportPropertyChanging("Comment");
                // A null value passes validation because of the true argument.
                _Comment = StructuralObject.SetValidValue(value, true, "Comment");
                ReportPropertyChanged("Comment");
                OnCommentChanged();
            }
        }
        private global::System.String _Comment;
        partial void OnCommentChanging(global::System.String value);
        partial void OnCommentChanged();
    
        /// <summary>
        /// Mark is an optional string with no format rule applied in the setter.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public global::System.String Mark
        {
            get
            {
                return _Mark;
            }
            set
            {
                OnMarkChanging(value);
                ReportPropertyChanging("Mark");
                // Null is stored as null, and the change is reported even when the value is the
                // same as before.
                _Mark = StructuralObject.SetValidValue(value, true, "Mark");
                ReportPropertyChanged("Mark");
                OnMarkChanged();
            }
        }
        private global::System.String _Mark;
        partial void OnMarkChanging(global::System.String value);
        partial void OnMarkChanged();
    
        /// <summary>
        /// Model is an optional string, validated only for nullability, which it allows.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public global::System.String Model
        {
            get
            {
                return _Model;
            }
            set
            {
                OnModelChanging(value);
                ReportPropertyChanging("Model");
                // Null is accepted; no trimming or normalisation is applied before storing.
                _Model = StructuralObject.SetValidValue(value, true, "Model");
                ReportPropertyChanged("Model");
                OnModelChanged();
            }
        }
        private global::System.String _Model;
        partial void OnModelChanging(global::System.String value);
        partial void OnModelChanged();
    
        /// <summary>
        /// Because this class has a member named Type, an unqualified Type inside the class refers
        /// to this string property rather than System.Type.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public global::System.String Type
        {
            get
            {
                return _Type;
            }
            set
            {
                OnTypeChanging(value);
                ReportPropertyChanging("Type");
                // Null is accepted, just like the other optional strings.
                _Type = StructuralObject.SetValidValue(value, true, "Type");
                ReportPropertyChanged("Type");
                OnTypeChanged();
            }
        }
        private global::System.String _Type;
        partial void OnTypeChanging(global::System.String value);
        partial void OnTypeChanged();
    
        /// <summary>
        /// SerialNumber is optional, and the entity does not enforce uniqueness. Two Equipment
        /// objects may carry the same serial unless the database rejects it on save.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public global::System.String SerialNumber
        {
            get
            {
                return _SerialNumber;
            }
            set
            {
                OnSerialNumberChanging(value);
                ReportPropertyChanging("SerialNumber");
                // Null and empty values both pass.
                _SerialNumber = StructuralObject.SetValidValue(value, true, "SerialNumber");
                ReportPropertyChanged("SerialNumber");
                OnSerialNumberChanged();
            }
        }
        private global::System.String _SerialNumber;
        partial void OnSerialNumberChanging(global::System.String value);
        partial void OnSerialNumberChanged();
    
        /// <summary>
        /// Criticality is a required Int32. As with EquipmentState, any value, including 0 or
        /// negatives, is stored.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=false)]
        [DataMember()]
        public global::System.Int32 Criticality
        {
            get
            {
                return _Criticality;
            }
            set
            {
                OnCriticalityChanging(value);
                ReportPropertyChanging("Criticality");
                // An Int32 passes through SetValidValue unchanged.
                _Criticality = StructuralObject.SetValidValue(value, "Criticality");
                ReportPropertyChanged("Criticality");
                OnCriticalityChanged();
            }
        }
        private global::System.Int32 _Criticality;
        partial void OnCriticalityChanging(global::System.Int32 value);
        partial void OnCriticalityChanged();
    
        /// <summary>
        /// SecurityInstruction is a Nullable&lt;Int32&gt;. Null means no value and is distinct from
        /// 0.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public Nullable<global::System.Int32> SecurityInstruction
        {
            get
            {
                return _SecurityInstruction;
            }
            set
            {
                OnSecurityInstructionChanging(value);
                ReportPropertyChanging("SecurityInstruction");
                // The nullable overload of SetValidValue returns both null and numeric values as
                // given.
                _SecurityInstruction = StructuralObject.SetValidValue(value, "SecurityInstruction");
                ReportPropertyChanged("SecurityInstruction");
                OnSecurityInstructionChanged();
            }
        }
        private Nullable<global::System.Int32> _SecurityInstruction;
        partial void OnSecurityInstructionChanging(Nullable<global::System.Int32> value);
        partial void OnSecurityInstructionChanged();
    
        /// <summary>
        /// LocationDetail is an optional string describing placement. It is separate from the
        /// TreeNodeItem location relationship further down and is not checked against it.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public global::System.String LocationDetail
        {
            get
            {
                return _LocationDetail;
            }
            set
            {
                OnLocationDetailChanging(value);
                ReportPropertyChanging("LocationDetail");
                // Null is accepted.
                _LocationDetail = StructuralObject.SetValidValue(value, true, "LocationDetail");
                ReportPropertyChanged("LocationDetail");
                OnLocationDetailChanged();
            }
        }
        private global::System.String _LocationDetail;
        partial void OnLocationDetailChanging(global::System.String value);
        partial void OnLocationDetailChanged();
    
        /// <summary>
        /// This is the first of five optional dates: manufacture, purchase, warranty, installation
        /// and revocation. Each setter works independently, so no ordering is enforced; an
        /// InstallationDate earlier than PurchaseDate is accepted.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public Nullable<global::System.DateTime> ManufactureDate
        {
            get
            {
                return _ManufactureDate;
            }
            set
            {
                OnManufactureDateChanging(value);
                ReportPropertyChanging("ManufactureDate");
                // SetValidValue returns the nullable DateTime as given, so null clears the date,
                // and DateTimeKind is not adjusted here.
                _ManufactureDate = StructuralObject.SetValidValue(value, "ManufactureDate");
                ReportPropertyChanged("ManufactureDate");
                OnManufactureDateChanged();
            }
        }
        private Nullable<global::System.DateTime> _ManufactureDate;
        partial void OnManufactureDateChanging(Nullable<global::System.DateTime> value);
        partial void OnManufactureDateChanged();
    
        /// <summary>
        /// PurchaseDate is optional. Nothing compares it with ManufactureDate or WarrantyDate.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public Nullable<global::System.DateTime> PurchaseDate
        {
            get
            {
                return _PurchaseDate;
            }
            set
            {
                OnPurchaseDateChanging(value);
                ReportPropertyChanging("PurchaseDate");
                // Null clears the date.
                _PurchaseDate = StructuralObject.SetValidValue(value, "PurchaseDate");
                ReportPropertyChanged("PurchaseDate");
                OnPurchaseDateChanged();
            }
        }
        private Nullable<global::System.DateTime> _PurchaseDate;
        partial void OnPurchaseDateChanging(Nullable<global::System.DateTime> value);
        partial void OnPurchaseDateChanged();
    
        /// <summary>
        /// WarrantyDate is optional. The class does not check whether the warranty has expired
        /// relative to any other date.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public Nullable<global::System.DateTime> WarrantyDate
        {
            get
            {
                return _WarrantyDate;
            }
            set
            {
                OnWarrantyDateChanging(value);
                ReportPropertyChanging("WarrantyDate");
                // Null is accepted, and any DateTime value is stored unchanged.
                _WarrantyDate = StructuralObject.SetValidValue(value, "WarrantyDate");
                ReportPropertyChanged("WarrantyDate");
                OnWarrantyDateChanged();
            }
        }
        private Nullable<global::System.DateTime> _WarrantyDate;
        partial void OnWarrantyDateChanging(Nullable<global::System.DateTime> value);
        partial void OnWarrantyDateChanged();
    
        /// <summary>
        /// InstallationDate is optional and independent of the other dates.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public Nullable<global::System.DateTime> InstallationDate
        {
            get
            {
                return _InstallationDate;
            }
            set
            {
                OnInstallationDateChanging(value);
                ReportPropertyChanging("InstallationDate");
                // Null clears the value.
                _InstallationDate = StructuralObject.SetValidValue(value, "InstallationDate");
                ReportPropertyChanged("InstallationDate");
                OnInstallationDateChanged();
            }
        }
        private Nullable<global::System.DateTime> _InstallationDate;
        partial void OnInstallationDateChanging(Nullable<global::System.DateTime> value);
        partial void OnInstallationDateChanged();
    
        /// <summary>
        /// RevocationDate is optional. Setting it does not change EquipmentState or any other
        /// property in this class.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public Nullable<global::System.DateTime> RevocationDate
        {
            get
            {
                return _RevocationDate;
            }
            set
            {
                OnRevocationDateChanging(value);
                ReportPropertyChanging("RevocationDate");
                // Null is accepted.
                _RevocationDate = StructuralObject.SetValidValue(value, "RevocationDate");
                ReportPropertyChanged("RevocationDate");
                OnRevocationDateChanged();
            }
        }
        private Nullable<global::System.DateTime> _RevocationDate;
        partial void OnRevocationDateChanging(Nullable<global::System.DateTime> value);
        partial void OnRevocationDateChanged();
    
        /// <summary>
        /// IcamnetID is a nullable Int32 that is separate from the EquipmentID key. Nothing here
        /// requires it to be unique, and null is allowed.
        /// </summary>
        [EdmScalarProperty(EntityKeyProperty=false, IsNullable=true)]
        [DataMember()]
        public Nullable<global::System.Int32> IcamnetID
        {
            get
            {
                return _IcamnetID;
            }
            set
            {
                OnIcamnetIDChanging(value);
                ReportPropertyChanging("IcamnetID");
                // Null and any integer pass through unchanged.
                _IcamnetID = StructuralObject.SetValidValue(value, "IcamnetID");
                ReportPropertyChanged("IcamnetID");
                OnIcamnetIDChanged();
            }
        }
        private Nullable<global::System.Int32> _IcamnetID;
        partial void OnIcamnetIDChanging(Nullable<global::System.Int32> value);
        partial void OnIcamnetIDChanged();

        #endregion

        #region Navigation Properties
    
        /// <summary>
        /// Every navigation property carries XmlIgnore and SoapIgnore, which keep it out of XML and
        /// SOAP serialization, but it is still a DataMember. DataContract serialization therefore
        /// includes related entities, and the class-level IsReference=true lets shared and cyclic
        /// references, such as the self-relationship below, serialize once instead of looping.
        /// </summary>
        [XmlIgnore]
        [SoapIgnore]
        [DataMember()]
        [EdmRelationshipNavigationProperty("IcamNet_Model", "FK_Counter_Equipment", "Counter")]
        public EntityCollection<Counter> Counter
        {
            get
            {
                // The getter returns the EntityCollection that the relationship manager holds for
                // the Counter role of FK_Counter_Equipment. Adding or removing items on it creates
                // or removes the relationship, and its contents are only what the relationship
                // manager currently holds.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<Counter>("IcamNet_Model.FK_Counter_Equipment", "Counter");
            }
            set
            {
                // A null assignment is silently ignored and leaves the existing collection in
                // place. A non-null collection is handed to InitializeRelatedCollection, which is
                // how a deserialized collection gets connected.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<Counter>("IcamNet_Model.FK_Counter_Equipment", "Counter", value);
                }
            }
        }
    
        /// <summary>
        /// Department is a single related entity. The getter and setter work on the same
        /// EntityReference that DepartmentReference exposes, so the two stay in step.
        /// </summary>
        [XmlIgnore]
        [SoapIgnore]
        [DataMember()]
        [EdmRelationshipNavigationProperty("IcamNet_Model", "FK_Equipment_Department", "Department")]
        public Department Department
        {
            get
            {
                // Value is null when no Department is related or the related one has not been
                // loaded into this object's graph.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Department>("IcamNet_Model.FK_Equipment_Department", "Department").Value;
            }
            // Assigning a Department replaces the association, and assigning null removes it, both
            // through EntityReference.Value.
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Department>("IcamNet_Model.FK_Equipment_Department", "Department").Value = value;
            }
        }
        /// <summary>
        /// Deprecated Method for setting related properties, instead use the Navigation Property directly
        /// </summary>
        [Browsable(false)]
        [DataMember()]
        public EntityReference<Department> DepartmentReference
        {
            // DepartmentReference exposes the EntityReference object itself, which offers loading
            // and key access that Department does not. It uses the same relationship name and role
            // as Department.
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Department>("IcamNet_Model.FK_Equipment_Department", "Department");
            }
            set
            {
                // Null is ignored here, unlike the Department setter, where null clears the
                // relationship.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<Department>("IcamNet_Model.FK_Equipment_Department", "Department", value);
                }
            }
        }
    
        /// <summary>
        /// FK_Equipment_Equipment relates Equipment to Equipment. Equipment1 is the collection end
        /// with role Equipment1, and Equipment2 is the single end with role Equipment. Both are
        /// ends of the same association, so the relationship manager keeps them in step: adding b
        /// to a.Equipment1 makes b.Equipment2 return a.
        /// </summary>
        [XmlIgnore]
        [SoapIgnore]
        [DataMember()]
        [EdmRelationshipNavigationProperty("IcamNet_Model", "FK_Equipment_Equipment", "Equipment1")]
        public EntityCollection<Equipment> Equipment1
        {
            get
            {
                // The role string Equipment1 selects the collection end. Swapping it with the
                // Equipment role used by Equipment2 would read the opposite side of the
                // self-relationship.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<Equipment>("IcamNet_Model.FK_Equipment_Equipment", "Equipment1");
            }
            set
            {
                // Null is ignored, and a non-null collection is connected through
                // InitializeRelatedCollection.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<Equipment>("IcamNet_Model.FK_Equipment_Equipment", "Equipment1", value);
                }
            }
        }
    
        /// <summary>
        /// Equipment2 is the single-valued end of the self-relationship. It returns the one
        /// Equipment whose Equipment1 collection contains this object, or null.
        /// </summary>
        [XmlIgnore]
        [SoapIgnore]
        [DataMember()]
        [EdmRelationshipNavigationProperty("IcamNet_Model", "FK_Equipment_Equipment", "Equipment")]
        public Equipment Equipment2
        {
            get
            {
                // Value is null when this equipment has no related entity on the Equipment role or
                // it is not loaded.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Equipment>("IcamNet_Model.FK_Equipment_Equipment", "Equipment").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Equipment>("IcamNet_Model.FK_Equipment_Equipment", "Equipment").Value = value;
            }
        }
        /// <summary>
        /// Deprecated Method for setting related properties, instead use the Navigation Property directly
        /// </summary>
        [Browsable(false)]
        [DataMember()]
        public EntityReference<Equipment> Equipment2Reference
        {
            get
            {
                // The reference and Equipment2 share the relationship name and the Equipment role,
                // so loading through this reference fills what Equipment2 returns.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Equipment>("IcamNet_Model.FK_Equipment_Equipment", "Equipment");
            }
            set
            {
                // Null is ignored; only a non-null reference is initialized.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<Equipment>("IcamNet_Model.FK_Equipment_Equipment", "Equipment", value);
                }
            }
        }
    
        /// <summary>
        /// EquipmentGroup is a single related group. Reads and writes go through
        /// EntityReference.Value in the same way as Department.
        /// </summary>
        [XmlIgnore]
        [SoapIgnore]
        [DataMember()]
        [EdmRelationshipNavigationProperty("IcamNet_Model", "FK_Equipment_EquipmentGroup", "EquipmentGroup")]
        public EquipmentGroup EquipmentGroup
        {
            get
            {
                // Null is returned when no group is related or loaded.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<EquipmentGroup>("IcamNet_Model.FK_Equipment_EquipmentGroup", "EquipmentGroup").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<EquipmentGroup>("IcamNet_Model.FK_Equipment_EquipmentGroup", "EquipmentGroup").Value = value;
            }
        }
        /// <summary>
        /// Deprecated Method for setting related properties, instead use the Navigation Property directly
        /// </summary>
        [Browsable(false)]
        [DataMember()]
        public EntityReference<EquipmentGroup> EquipmentGroupReference
        {
            get
            {
                // This returns the EntityReference for the same FK_Equipment_EquipmentGroup
                // relationship that EquipmentGroup uses.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<EquipmentGroup>("IcamNet_Model.FK_Equipment_EquipmentGroup", "EquipmentGroup");
            }
            set
            {
                // Null assignments have no effect.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<EquipmentGroup>("IcamNet_Model.FK_Equipment_EquipmentGroup", "EquipmentGroup", value);
                }
            }
        }
    
        /// <summary>
        /// EquipmentType is a single related type entity. Assigning null through this property
        /// removes the association.
        /// </summary>
        [XmlIgnore]
        [SoapIgnore]
        [DataMember()]
        [EdmRelationshipNavigationProperty("IcamNet_Model", "FK_Equipment_EquipmentType", "EquipmentType")]
        public EquipmentType EquipmentType
        {
            get
            {
                // Null is returned when no type is related or loaded.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<EquipmentType>("IcamNet_Model.FK_Equipment_EquipmentType", "EquipmentType").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<EquipmentType>("IcamNet_Model.FK_Equipment_EquipmentType", "EquipmentType").Value = value;
            }
        }
        /// <summary>
        /// Deprecated Method for setting related properties, instead use the Navigation Property directly
        /// </summary>
        [Browsable(false)]
        [DataMember()]
        public EntityReference<EquipmentType> EquipmentTypeReference
        {
            get
            {
                // The reference object shares the relationship name and role with EquipmentType.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<EquipmentType>("IcamNet_Model.FK_Equipment_EquipmentType", "EquipmentType");
            }
            set
            {
                // Null is ignored.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<EquipmentType>("IcamNet_Model.FK_Equipment_EquipmentType", "EquipmentType", value);
                }
            }
        }
    
        /// <summary>
        /// Equipment_MaintenanceProcedure is a collection that has the same name as its element
        /// type. Adding items creates rows in the FK_Equipment_MaintenanceProcedure_Equipment
        /// relationship.
        /// </summary>
        [XmlIgnore]
        [SoapIgnore]
        [DataMember()]
        [EdmRelationshipNavigationProperty("IcamNet_Model", "FK_Equipment_MaintenanceProcedure_Equipment", "Equipment_MaintenanceProcedure")]
        public EntityCollection<Equipment_MaintenanceProcedure> Equipment_MaintenanceProcedure
        {
            get
            {
                // Within this class, Equipment_MaintenanceProcedure in the generic argument
                // resolves to the type because a type is expected there, while the property of the
                // same name is used elsewhere.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<Equipment_MaintenanceProcedure>("IcamNet_Model.FK_Equipment_MaintenanceProcedure_Equipment", "Equipment_MaintenanceProcedure");
            }
            set
            {
                // Null is ignored, and the existing collection remains.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<Equipment_MaintenanceProcedure>("IcamNet_Model.FK_Equipment_MaintenanceProcedure_Equipment", "Equipment_MaintenanceProcedure", value);
                }
            }
        }
    
        /// <summary>
        /// Supplier is a single related supplier. Null clears the link.
        /// </summary>
        [XmlIgnore]
        [SoapIgnore]
        [DataMember()]
        [EdmRelationshipNavigationProperty("IcamNet_Model", "FK_Equipment_Supplier", "Supplier")]
        public Supplier Supplier
        {
            get
            {
                // Null is returned when no supplier is related or loaded.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Supplier>("IcamNet_Model.FK_Equipment_Supplier", "Supplier").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Supplier>("IcamNet_Model.FK_Equipment_Supplier", "Supplier").Value = value;
            }
        }
        /// <summary>
        /// Deprecated Method for setting related properties, instead use the Navigation Property directly
        /// </summary>
        [Browsable(false)]
        [DataMember()]
        public EntityReference<Supplier> SupplierReference
        {
            get
            {
                // The reference object shares FK_Equipment_Supplier and the Supplier role with the
                // Supplier property.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Supplier>("IcamNet_Model.FK_Equipment_Supplier", "Supplier");
            }
            set
            {
                // Null assignments leave the reference untouched.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<Supplier>("IcamNet_Model.FK_Equipment_Supplier", "Supplier", value);
                }
            }
        }
    
        /// <summary>
        /// TreeNodeItem, TreeNodeItem1 and TreeNodeItem2 all point to TreeNodeItem and all use the
        /// same role name. Only the relationship name tells them apart:
        /// FK_Equipment_TreeNodeLocation here, TreeNodeOrganisation for TreeNodeItem1 and
        /// TreeNodeTechnique for TreeNodeItem2. A mismatched string would silently link the wrong
        /// tree.
        /// </summary>
        [XmlIgnore]
        [SoapIgnore]
        [DataMember()]
        [EdmRelationshipNavigationProperty("IcamNet_Model", "FK_Equipment_TreeNodeLocation", "TreeNodeItem")]
        public TreeNodeItem TreeNodeItem
        {
            get
            {
                // This reads through the location relationship. Null means no location node is
                // related or loaded.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<TreeNodeItem>("IcamNet_Model.FK_Equipment_TreeNodeLocation", "TreeNodeItem").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<TreeNodeItem>("IcamNet_Model.FK_Equipment_TreeNodeLocation", "TreeNodeItem").Value = value;
            }
        }
        /// <summary>
        /// Deprecated Method for setting related properties, instead use the Navigation Property directly
        /// </summary>
        [Browsable(false)]
        [DataMember()]
        public EntityReference<TreeNodeItem> TreeNodeItemReference
        {
            get
            {
                // The reference object for the location relationship matches TreeNodeItem's name
                // and role strings.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<TreeNodeItem>("IcamNet_Model.FK_Equipment_TreeNodeLocation", "TreeNodeItem");
            }
            set
            {
                // Null is ignored.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<TreeNodeItem>("IcamNet_Model.FK_Equipment_TreeNodeLocation", "TreeNodeItem", value);
                }
            }
        }
    
        /// <summary>
        /// TreeNodeItem1 uses FK_Equipment_TreeNodeOrganisation. The same TreeNodeItem instance may
        /// be assigned here and to the other two properties, because each is a separate
        /// association.
        /// </summary>
        [XmlIgnore]
        [SoapIgnore]
        [DataMember()]
        [EdmRelationshipNavigationProperty("IcamNet_Model", "FK_Equipment_TreeNodeOrganisation", "TreeNodeItem")]
        public TreeNodeItem TreeNodeItem1
        {
            get
            {
                // Null means no organisation node is related or loaded.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<TreeNodeItem>("IcamNet_Model.FK_Equipment_TreeNodeOrganisation", "TreeNodeItem").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<TreeNodeItem>("IcamNet_Model.FK_Equipment_TreeNodeOrganisation", "TreeNodeItem").Value = value;
            }
        }
        /// <summary>
        /// Deprecated Method for setting related properties, instead use the Navigation Property directly
        /// </summary>
        [Browsable(false)]
        [DataMember()]
        public EntityReference<TreeNodeItem> TreeNodeItem1Reference
        {
            get
            {
                // These strings must stay identical to TreeNodeItem1's so that both properties
                // address the same relationship end.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<TreeNodeItem>("IcamNet_Model.FK_Equipment_TreeNodeOrganisation", "TreeNodeItem");
            }
            set
            {
                // Null is ignored.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<TreeNodeItem>("IcamNet_Model.FK_Equipment_TreeNodeOrganisation", "TreeNodeItem", value);
                }
            }
        }
    
        /// <summary>
        /// TreeNodeItem2 uses FK_Equipment_TreeNodeTechnique and follows the same reference pattern
        /// as the other two tree links.
        /// </summary>
        [XmlIgnore]
        [SoapIgnore]
        [DataMember()]
        [EdmRelationshipNavigationProperty("IcamNet_Model", "FK_Equipment_TreeNodeTechnique", "TreeNodeItem")]
        public TreeNodeItem TreeNodeItem2
        {
            get
            {
                // Null means no technique node is related or loaded.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<TreeNodeItem>("IcamNet_Model.FK_Equipment_TreeNodeTechnique", "TreeNodeItem").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<TreeNodeItem>("IcamNet_Model.FK_Equipment_TreeNodeTechnique", "TreeNodeItem").Value = value;
            }
        }
        /// <summary>
        /// Deprecated Method for setting related properties, instead use the Navigation Property directly
        /// </summary>
        [Browsable(false)]
        [DataMember()]
        public EntityReference<TreeNodeItem> TreeNodeItem2Reference
        {
            get
            {
                // This returns the EntityReference for the technique relationship, matching
                // TreeNodeItem2.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<TreeNodeItem>("IcamNet_Model.FK_Equipment_TreeNodeTechnique", "TreeNodeItem");
            }
            set
            {
                // Null assignments have no effect.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<TreeNodeItem>("IcamNet_Model.FK_Equipment_TreeNodeTechnique", "TreeNodeItem", value);
                }
            }
        }
    
        /// <summary>
        /// WorkOrder is the collection of work orders tied to this equipment through
        /// FK_WorkOrder_Equipment. Adding a WorkOrder creates that relationship.
        /// </summary>
        [XmlIgnore]
        [SoapIgnore]
        [DataMember()]
        [EdmRelationshipNavigationProperty("IcamNet_Model", "FK_WorkOrder_Equipment", "WorkOrder")]
        public EntityCollection<WorkOrder> WorkOrder
        {
            get
            {
                // The collection holds only what the relationship manager currently tracks for
                // this end, so it can be empty even if matching rows exist in the database.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<WorkOrder>("IcamNet_Model.FK_WorkOrder_Equipment", "WorkOrder");
            }
            set
            {
                // Null is ignored, and a non-null collection is connected through
                // InitializeRelatedCollection.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<WorkOrder>("IcamNet_Model.FK_WorkOrder_Equipment", "WorkOrder", value);
                }
            }
        }

        #endregion

    }}
