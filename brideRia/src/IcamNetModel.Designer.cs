namespace brideRia {
    using System;
    using System.ComponentModel;
    using System.Data.Objects;
    using System.Data.Objects.DataClasses;
    using System.Runtime.Serialization;
    using System.Xml.Serialization;


    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="Consumable_WorkTask")]
    [Serializable()]
    public class Consumable_WorkTask : EntityObject {
        /// <summary>
        /// Create a new Consumable_WorkTask object.
        /// </summary>
        /// <param name="con_WTa_ID">Initial value of the Con_WTa_ID property.</param>
        /// <param name="quantity">Initial value of the Quantity property.</param>
        public static Consumable_WorkTask CreateConsumable_WorkTask(global::System.Int32 con_WTa_ID, global::System.Int32 quantity) {
            Consumable_WorkTask consumable_WorkTask = new Consumable_WorkTask();
            consumable_WorkTask.Con_WTa_ID = con_WTa_ID;
            consumable_WorkTask.Quantity = quantity;
            return consumable_WorkTask;
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 Con_WTa_ID {
            get {
                return _Con_WTa_ID;
            }
            set {
                if (_Con_WTa_ID != value) {
                    this.ReportPropertyChanging("Con_WTa_ID");
                    _Con_WTa_ID = StructuralObject.SetValidValue(value, "Con_WTa_ID");
                    this.ReportPropertyChanged("Con_WTa_ID");
                }
            }
        }
        private global::System.Int32 _Con_WTa_ID;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 Quantity {
            get {
                return _Quantity;
            }
            set {
                this.ReportPropertyChanging("Quantity");
                _Quantity = StructuralObject.SetValidValue(value, "Quantity");
                this.ReportPropertyChanged("Quantity");
            }
        }
        private global::System.Int32 _Quantity;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Consumable_WorkTask_Consumable", "Consumable")]
        public Consumable Consumable {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Consumable>("IcamNet_Model.FK_Consumable_WorkTask_Consumable", "Consumable").Value;
            }
            set {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Consumable>("IcamNet_Model.FK_Consumable_WorkTask_Consumable", "Consumable").Value = value;
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<Consumable> ConsumableReference {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Consumable>("IcamNet_Model.FK_Consumable_WorkTask_Consumable", "Consumable");
            }
            set {
                if ((value != null)) {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<Consumable>("IcamNet_Model.FK_Consumable_WorkTask_Consumable", "Consumable", value);
                }
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Consumable_WorkTask_WorkTask", "WorkTask")]
        public WorkTask WorkTask {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<WorkTask>("IcamNet_Model.FK_Consumable_WorkTask_WorkTask", "WorkTask").Value;
            }
            set {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<WorkTask>("IcamNet_Model.FK_Consumable_WorkTask_WorkTask", "WorkTask").Value = value;
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<WorkTask> WorkTaskReference {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<WorkTask>("IcamNet_Model.FK_Consumable_WorkTask_WorkTask", "WorkTask");
            }
            set {
                if ((value != null)) {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<WorkTask>("IcamNet_Model.FK_Consumable_WorkTask_WorkTask", "WorkTask", value);
                }
            }
        }
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="ConsumableCategory")]
    [Serializable()]
    public class ConsumableCategory : EntityObject {
        /// <summary>
        /// Create a new ConsumableCategory object.
        /// </summary>
        /// <param name="consumableCategoryID">Initial value of the ConsumableCategoryID property.</param>
        /// <param name="consumableCategoryName">Initial value of the ConsumableCategoryName property.</param>
        public static ConsumableCategory CreateConsumableCategory(global::System.Int32 consumableCategoryID, global::System.String consumableCategoryName) {
            ConsumableCategory consumableCategory = new ConsumableCategory();
            consumableCategory.ConsumableCategoryID = consumableCategoryID;
            consumableCategory.ConsumableCategoryName = consumableCategoryName;
            return consumableCategory;
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 ConsumableCategoryID {
            get {
                return _ConsumableCategoryID;
            }
            set {
                if (_ConsumableCategoryID != value) {
                    this.ReportPropertyChanging("ConsumableCategoryID");
                    _ConsumableCategoryID = StructuralObject.SetValidValue(value, "ConsumableCategoryID");
                    this.ReportPropertyChanged("ConsumableCategoryID");
                }
            }
        }
        private global::System.Int32 _ConsumableCategoryID;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.String ConsumableCategoryName {
            get {
                return _ConsumableCategoryName;
            }
            set {
                this.ReportPropertyChanging("ConsumableCategoryName");
                _ConsumableCategoryName = StructuralObject.SetValidValue(value, false, "ConsumableCategoryName");
                this.ReportPropertyChanged("ConsumableCategoryName");
            }
        }
        private global::System.String _ConsumableCategoryName;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Description {
            get {
                return _Description;
            }
            set {
                this.ReportPropertyChanging("Description");
                _Description = StructuralObject.SetValidValue(value, true, "Description");
                this.ReportPropertyChanged("Description");
            }
        }
        private global::System.String _Description;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_ConsumableCategory_Consumable", "Consumable")]
        public Consumable Consumable {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Consumable>("IcamNet_Model.FK_ConsumableCategory_Consumable", "Consumable").Value;
            }
            set {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Consumable>("IcamNet_Model.FK_ConsumableCategory_Consumable", "Consumable").Value = value;
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<Consumable> ConsumableReference {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Consumable>("IcamNet_Model.FK_ConsumableCategory_Consumable", "Consumable");
            }
            set {
                if ((value != null)) {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<Consumable>("IcamNet_Model.FK_ConsumableCategory_Consumable", "Consumable", value);
                }
            }
        }
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="Contact")]
    [Serializable()]
    public class Contact : EntityObject {
        /// <summary>
        /// Create a new Contact object.
        /// </summary>
        /// <param name="contactID">Initial value of the ContactID property.</param>
        /// <param name="civility">Initial value of the Civility property.</param>
        public static Contact CreateContact(global::System.Int32 contactID, global::System.Int32 civility) {
            Contact contact = new Contact();
            contact.ContactID = contactID;
            contact.Civility = civility;
            return contact;
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 ContactID {
            get {
                return _ContactID;
            }
            set {
                if (_ContactID != value) {
                    this.ReportPropertyChanging("ContactID");
                    _ContactID = StructuralObject.SetValidValue(value, "ContactID");
                    this.ReportPropertyChanged("ContactID");
                }
            }
        }
        private global::System.Int32 _ContactID;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 Civility {
            get {
                return _Civility;
            }
            set {
                this.ReportPropertyChanging("Civility");
                _Civility = StructuralObject.SetValidValue(value, "Civility");
                this.ReportPropertyChanged("Civility");
            }
        }
        private global::System.Int32 _Civility;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String FirstName {
            get {
                return _FirstName;
            }
            set {
                this.ReportPropertyChanging("FirstName");
                _FirstName = StructuralObject.SetValidValue(value, true, "FirstName");
                this.ReportPropertyChanged("FirstName");
            }
        }
        private global::System.String _FirstName;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String LastName {
            get {
                return _LastName;
            }
            set {
                this.ReportPropertyChanging("LastName");
                _LastName = StructuralObject.SetValidValue(value, true, "LastName");
                this.ReportPropertyChanged("LastName");
            }
        }
        private global::System.String _LastName;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Email {
            get {
                return _Email;
            }
            set {
                this.ReportPropertyChanging("Email");
                _Email = StructuralObject.SetValidValue(value, true, "Email");
                this.ReportPropertyChanged("Email");
            }
        }
        private global::System.String _Email;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String ContactFunction {
            get {
                return _ContactFunction;
            }
            set {
                this.ReportPropertyChanging("ContactFunction");
                _ContactFunction = StructuralObject.SetValidValue(value, true, "ContactFunction");
                this.ReportPropertyChanged("ContactFunction");
            }
        }
        private global::System.String _ContactFunction;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Description {
            get {
                return _Description;
            }
            set {
                this.ReportPropertyChanging("Description");
                _Description = StructuralObject.SetValidValue(value, true, "Description");
                this.ReportPropertyChanged("Description");
            }
        }
        private global::System.String _Description;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Supplier_Contact_Contact", "Supplier_Contact")]
        public EntityCollection<Supplier_Contact> Supplier_Contact {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<Supplier_Contact>("IcamNet_Model.FK_Supplier_Contact_Contact", "Supplier_Contact");
            }
            set {
                if ((value != null)) {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<Supplier_Contact>("IcamNet_Model.FK_Supplier_Contact_Contact", "Supplier_Contact", value);
                }
            }
        }
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="Counter")]
    [Serializable()]
    public class Counter : EntityObject {
        /// <summary>
        /// Create a new Counter object.
        /// </summary>
        /// <param name="counterID">Initial value of the CounterID property.</param>
        /// <param name="counterState">Initial value of the CounterState property.</param>
        /// <param name="initialValue">Initial value of the InitialValue property.</param>
        /// <param name="warningValue">Initial value of the WarningValue property.</param>
        /// <param name="alarmValue">Initial value of the AlarmValue property.</param>
        public static Counter CreateCounter(global::System.Int32 counterID, global::System.Int32 counterState, global::System.Int32 initialValue, global::System.Int32 warningValue, global::System.Int32 alarmValue) {
            Counter counter = new Counter();
            counter.CounterID = counterID;
            counter.CounterState = counterState;
            counter.InitialValue = initialValue;
            counter.WarningValue = warningValue;
            counter.AlarmValue = alarmValue;
            return counter;
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 CounterID {
            get {
                return _CounterID;
            }
            set {
                if (_CounterID != value) {
                    this.ReportPropertyChanging("CounterID");
                    _CounterID = StructuralObject.SetValidValue(value, "CounterID");
                    this.ReportPropertyChanged("CounterID");
                }
            }
        }
        private global::System.Int32 _CounterID;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 CounterState {
            get {
                return _CounterState;
            }
            set {
                this.ReportPropertyChanging("CounterState");
                _CounterState = StructuralObject.SetValidValue(value, "CounterState");
                this.ReportPropertyChanged("CounterState");
            }
        }
        private global::System.Int32 _CounterState;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 InitialValue {
            get {
                return _InitialValue;
            }
            set {
                this.ReportPropertyChanging("InitialValue");
                _InitialValue = StructuralObject.SetValidValue(value, "InitialValue");
                this.ReportPropertyChanged("InitialValue");
            }
        }
        private global::System.Int32 _InitialValue;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> InitialDate {
            get {
                return _InitialDate;
            }
            set {
                this.ReportPropertyChanging("InitialDate");
                _InitialDate = StructuralObject.SetValidValue(value, "InitialDate");
                this.ReportPropertyChanged("InitialDate");
            }
        }
        private Nullable<global::System.DateTime> _InitialDate;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 WarningValue {
            get {
                return _WarningValue;
            }
            set {
                this.ReportPropertyChanging("WarningValue");
                _WarningValue = StructuralObject.SetValidValue(value, "WarningValue");
                this.ReportPropertyChanged("WarningValue");
            }
        }
        private global::System.Int32 _WarningValue;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> WarningDate {
            get {
                return _WarningDate;
            }
            set {
                this.ReportPropertyChanging("WarningDate");
                _WarningDate = StructuralObject.SetValidValue(value, "WarningDate");
                this.ReportPropertyChanged("WarningDate");
            }
        }
        private Nullable<global::System.DateTime> _WarningDate;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 AlarmValue {
            get {
                return _AlarmValue;
            }
            set {
                this.ReportPropertyChanging("AlarmValue");
                _AlarmValue = StructuralObject.SetValidValue(value, "AlarmValue");
                this.ReportPropertyChanged("AlarmValue");
            }
        }
        private global::System.Int32 _AlarmValue;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> AlarmDate {
            get {
                return _AlarmDate;
            }
            set {
                this.ReportPropertyChanging("AlarmDate");
                _AlarmDate = StructuralObject.SetValidValue(value, "AlarmDate");
                this.ReportPropertyChanged("AlarmDate");
            }
        }
        private Nullable<global::System.DateTime> _AlarmDate;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Counter_CounterType", "CounterType")]
        public CounterType CounterType {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<CounterType>("IcamNet_Model.FK_Counter_CounterType", "CounterType").Value;
            }
            set {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<CounterType>("IcamNet_Model.FK_Counter_CounterType", "CounterType").Value = value;
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<CounterType> CounterTypeReference {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<CounterType>("IcamNet_Model.FK_Counter_CounterType", "CounterType");
            }
            set {
                if ((value != null)) {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<CounterType>("IcamNet_Model.FK_Counter_CounterType", "CounterType", value);
                }
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Counter_Equipment", "Equipment")]
        public Equipment Equipment {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Equipment>("IcamNet_Model.FK_Counter_Equipment", "Equipment").Value;
            }
            set {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Equipment>("IcamNet_Model.FK_Counter_Equipment", "Equipment").Value = value;
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<Equipment> EquipmentReference {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Equipment>("IcamNet_Model.FK_Counter_Equipment", "Equipment");
            }
            set {
                if ((value != null)) {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<Equipment>("IcamNet_Model.FK_Counter_Equipment", "Equipment", value);
                }
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Counter_MaintenanceMap", "MaintenanceMap")]
        public MaintenanceMap MaintenanceMap {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<MaintenanceMap>("IcamNet_Model.FK_Counter_MaintenanceMap", "MaintenanceMap").Value;
            }
            set {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<MaintenanceMap>("IcamNet_Model.FK_Counter_MaintenanceMap", "MaintenanceMap").Value = value;
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<MaintenanceMap> MaintenanceMapReference {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<MaintenanceMap>("IcamNet_Model.FK_Counter_MaintenanceMap", "MaintenanceMap");
            }
            set {
                if ((value != null)) {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<MaintenanceMap>("IcamNet_Model.FK_Counter_MaintenanceMap", "MaintenanceMap", value);
                }
            }
        }
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="CounterType")]
    [Serializable()]
    public class CounterType : EntityObject {
        /// <summary>
        /// Create a new CounterType object.
        /// </summary>
        /// <param name="counterTypeID">Initial value of the CounterTypeID property.</param>
        /// <param name="counterTypeName">Initial value of the CounterTypeName property.</param>
        /// <param name="code">Initial value of the Code property.</param>
        /// <param name="unit">Initial value of the Unit property.</param>
        public static CounterType CreateCounterType(global::System.Int32 counterTypeID, global::System.String counterTypeName, global::System.Int32 code, global::System.Int32 unit) {
            CounterType counterType = new CounterType();
            counterType.CounterTypeID = counterTypeID;
            counterType.CounterTypeName = counterTypeName;
            counterType.Code = code;
            counterType.Unit = unit;
            return counterType;
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 CounterTypeID {
            get {
                return _CounterTypeID;
            }
            set {
                if (_CounterTypeID != value) {
                    this.ReportPropertyChanging("CounterTypeID");
                    _CounterTypeID = StructuralObject.SetValidValue(value, "CounterTypeID");
                    this.ReportPropertyChanged("CounterTypeID");
                }
            }
        }
        private global::System.Int32 _CounterTypeID;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.String CounterTypeName {
            get {
                return _CounterTypeName;
            }
            set {
                this.ReportPropertyChanging("CounterTypeName");
                _CounterTypeName = StructuralObject.SetValidValue(value, false, "CounterTypeName");
                this.ReportPropertyChanged("CounterTypeName");
            }
        }
        private global::System.String _CounterTypeName;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 Code {
            get {
                return _Code;
            }
            set {
                this.ReportPropertyChanging("Code");
                _Code = StructuralObject.SetValidValue(value, "Code");
                this.ReportPropertyChanged("Code");
            }
        }
        private global::System.Int32 _Code;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 Unit {
            get {
                return _Unit;
            }
            set {
                this.ReportPropertyChanging("Unit");
                _Unit = StructuralObject.SetValidValue(value, "Unit");
                this.ReportPropertyChanged("Unit");
            }
        }
        private global::System.Int32 _Unit;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Counter_CounterType", "Counter")]
        public EntityCollection<Counter> Counter {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<Counter>("IcamNet_Model.FK_Counter_CounterType", "Counter");
            }
            set {
                if ((value != null)) {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<Counter>("IcamNet_Model.FK_Counter_CounterType", "Counter", value);
                }
            }
        }
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="DayCounter")]
    [Serializable()]
    public class DayCounter : EntityObject {
        /// <summary>
        /// Create a new DayCounter object.
        /// </summary>
        /// <param name="dayCounterID">Initial value of the DayCounterID property.</param>
        /// <param name="date">Initial value of the Date property.</param>
        /// <param name="equipmentName">Initial value of the EquipmentName property.</param>
        /// <param name="code">Initial value of the Code property.</param>
        /// <param name="duration">Initial value of the Duration property.</param>
        public static DayCounter CreateDayCounter(global::System.Int32 dayCounterID, global::System.DateTime date, global::System.String equipmentName, global::System.Int32 code, global::System.Int32 duration) {
            DayCounter dayCounter = new DayCounter();
            dayCounter.DayCounterID = dayCounterID;
            dayCounter.Date = date;
            dayCounter.EquipmentName = equipmentName;
            dayCounter.Code = code;
            dayCounter.Duration = duration;
            return dayCounter;
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 DayCounterID {
            get {
                return _DayCounterID;
            }
            set {
                if (_DayCounterID != value) {
                    this.ReportPropertyChanging("DayCounterID");
                    _DayCounterID = StructuralObject.SetValidValue(value, "DayCounterID");
                    this.ReportPropertyChanged("DayCounterID");
                }
            }
        }
        private global::System.Int32 _DayCounterID;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.DateTime Date {
            get {
                return _Date;
            }
            set {
                this.ReportPropertyChanging("Date");
                _Date = StructuralObject.SetValidValue(value, "Date");
                this.ReportPropertyChanged("Date");
            }
        }
        private global::System.DateTime _Date;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.String EquipmentName {
            get {
                return _EquipmentName;
            }
            set {
                this.ReportPropertyChanging("EquipmentName");
                _EquipmentName = StructuralObject.SetValidValue(value, false, "EquipmentName");
                this.ReportPropertyChanged("EquipmentName");
            }
        }
        private global::System.String _EquipmentName;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 Code {
            get {
                return _Code;
            }
            set {
                this.ReportPropertyChanging("Code");
                _Code = StructuralObject.SetValidValue(value, "Code");
                this.ReportPropertyChanged("Code");
            }
        }
        private global::System.Int32 _Code;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 Duration {
            get {
                return _Duration;
            }
            set {
                this.ReportPropertyChanging("Duration");
                _Duration = StructuralObject.SetValidValue(value, "Duration");
                this.ReportPropertyChanged("Duration");
            }
        }
        private global::System.Int32 _Duration;
    }
}
