namespace brideRia {
    using System;
    using System.ComponentModel;
    using System.Data.EntityClient;
    using System.Data.Objects;
    using System.Data.Objects.DataClasses;
    using System.Runtime.Serialization;
    using System.Xml.Serialization;
    
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="WorkOrder")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public class WorkOrder : EntityObject {
        /// <summary>
        /// Create a new WorkOrder object.
        /// </summary>
        /// <param name="workOrderID">Initial value of the WorkOrderID property.</param>
        /// <param name="workOrderName">Initial value of the WorkOrderName property.</param>
        /// <param name="workOrderState">Initial value of the WorkOrderState property.</param>
        /// <param name="maintenanceType">Initial value of the MaintenanceType property.</param>
        /// <param name="priority">Initial value of the Priority property.</param>
        /// <param name="criticality">Initial value of the Criticality property.</param>
        /// <param name="generationTag">Initial value of the GenerationTag property.</param>
        public static WorkOrder CreateWorkOrder(global::System.Int32 workOrderID, global::System.String workOrderName, global::System.Int32 workOrderState, global::System.Int32 maintenanceType, global::System.Int32 priority, global::System.Int32 criticality, global::System.DateTime generationTag) {
            WorkOrder workOrder = new WorkOrder();
            workOrder.WorkOrderID = workOrderID;
            workOrder.WorkOrderName = workOrderName;
            workOrder.WorkOrderState = workOrderState;
            workOrder.MaintenanceType = maintenanceType;
            workOrder.Priority = priority;
            workOrder.Criticality = criticality;
            workOrder.GenerationTag = generationTag;
            return workOrder;
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 WorkOrderID {
            get {
                return _WorkOrderID;
            }
            set {
                if (_WorkOrderID != value) {
                    ReportPropertyChanging("WorkOrderID");
                    _WorkOrderID = StructuralObject.SetValidValue(value, "WorkOrderID");
                    ReportPropertyChanged("WorkOrderID");
                }
            }
        }
        private global::System.Int32 _WorkOrderID;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.String WorkOrderName {
            get {
                return _WorkOrderName;
            }
            set {
                ReportPropertyChanging("WorkOrderName");
                _WorkOrderName = StructuralObject.SetValidValue(value, false, "WorkOrderName");
                ReportPropertyChanged("WorkOrderName");
            }
        }
        private global::System.String _WorkOrderName;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 WorkOrderState {
            get {
                return _WorkOrderState;
            }
            set {
                ReportPropertyChanging("WorkOrderState");
                _WorkOrderState = StructuralObject.SetValidValue(value, "WorkOrderState");
                ReportPropertyChanged("WorkOrderState");
            }
        }
        private global::System.Int32 _WorkOrderState;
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
                ReportPropertyChanging("Description");
                _Description = StructuralObject.SetValidValue(value, true, "Description");
                ReportPropertyChanged("Description");
            }
        }
        private global::System.String _Description;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 MaintenanceType {
            get {
                return _MaintenanceType;
            }
            set {
                ReportPropertyChanging("MaintenanceType");
                _MaintenanceType = StructuralObject.SetValidValue(value, "MaintenanceType");
                ReportPropertyChanged("MaintenanceType");
            }
        }
        private global::System.Int32 _MaintenanceType;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 Priority {
            get {
                return _Priority;
            }
            set {
                ReportPropertyChanging("Priority");
                _Priority = StructuralObject.SetValidValue(value, "Priority");
                ReportPropertyChanged("Priority");
            }
        }
        private global::System.Int32 _Priority;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 Criticality {
            get {
                return _Criticality;
            }
            set {
                ReportPropertyChanging("Criticality");
                _Criticality = StructuralObject.SetValidValue(value, "Criticality");
                ReportPropertyChanged("Criticality");
            }
        }
        private global::System.Int32 _Criticality;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> AssignationDate {
            get {
                return _AssignationDate;
            }
            set {
                ReportPropertyChanging("AssignationDate");
                _AssignationDate = StructuralObject.SetValidValue(value, "AssignationDate");
                ReportPropertyChanged("AssignationDate");
            }
        }
        private Nullable<global::System.DateTime> _AssignationDate;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> ExecutionDate {
            get {
                return _ExecutionDate;
            }
            set {
                ReportPropertyChanging("ExecutionDate");
                _ExecutionDate = StructuralObject.SetValidValue(value, "ExecutionDate");
                ReportPropertyChanged("ExecutionDate");
            }
        }
        private Nullable<global::System.DateTime> _ExecutionDate;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> CloseDate {
            get {
                return _CloseDate;
            }
            set {
                ReportPropertyChanging("CloseDate");
                _CloseDate = StructuralObject.SetValidValue(value, "CloseDate");
                ReportPropertyChanged("CloseDate");
            }
        }
        private Nullable<global::System.DateTime> _CloseDate;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.DateTime GenerationTag {
            get {
                return _GenerationTag;
            }
            set {
                ReportPropertyChanging("GenerationTag");
                _GenerationTag = StructuralObject.SetValidValue(value, "GenerationTag");
                ReportPropertyChanged("GenerationTag");
            }
        }
        private global::System.DateTime _GenerationTag;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.Int32> MaintenanceProcedureID {
            get {
                return _MaintenanceProcedureID;
            }
            set {
                ReportPropertyChanging("MaintenanceProcedureID");
                _MaintenanceProcedureID = StructuralObject.SetValidValue(value, "MaintenanceProcedureID");
                ReportPropertyChanged("MaintenanceProcedureID");
            }
        }
        private Nullable<global::System.Int32> _MaintenanceProcedureID;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.Int32> MaintenanceCategoryID {
            get {
                return _MaintenanceCategoryID;
            }
            set {
                ReportPropertyChanging("MaintenanceCategoryID");
                _MaintenanceCategoryID = StructuralObject.SetValidValue(value, "MaintenanceCategoryID");
                ReportPropertyChanged("MaintenanceCategoryID");
            }
        }
        private Nullable<global::System.Int32> _MaintenanceCategoryID;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.Int32> MaintenanceSubCategoryID {
            get {
                return _MaintenanceSubCategoryID;
            }
            set {
                ReportPropertyChanging("MaintenanceSubCategoryID");
                _MaintenanceSubCategoryID = StructuralObject.SetValidValue(value, "MaintenanceSubCategoryID");
                ReportPropertyChanged("MaintenanceSubCategoryID");
            }
        }
        private Nullable<global::System.Int32> _MaintenanceSubCategoryID;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_WorkOrder_Equipment", "Equipment")]
        public Equipment Equipment {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Equipment>("IcamNet_Model.FK_WorkOrder_Equipment", "Equipment").Value;
            }
            set {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Equipment>("IcamNet_Model.FK_WorkOrder_Equipment", "Equipment").Value = value;
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<Equipment> EquipmentReference {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Equipment>("IcamNet_Model.FK_WorkOrder_Equipment", "Equipment");
            }
            set {
                if ((value != null)) {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<Equipment>("IcamNet_Model.FK_WorkOrder_Equipment", "Equipment", value);
                }
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_InterventionRequest_WorkOrder", "InterventionRequest")]
        public EntityCollection<InterventionRequest> InterventionRequest
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<InterventionRequest>("IcamNet_Model.FK_InterventionRequest_WorkOrder", "InterventionRequest");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<InterventionRequest>("IcamNet_Model.FK_InterventionRequest_WorkOrder", "InterventionRequest", value);
                }
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_WorkOrder_User", "User")]
        public User User {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<User>("IcamNet_Model.FK_WorkOrder_User", "User").Value;
            }
            set {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<User>("IcamNet_Model.FK_WorkOrder_User", "User").Value = value;
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<User> UserReference {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<User>("IcamNet_Model.FK_WorkOrder_User", "User");
            }
            set {
                if ((value != null)) {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<User>("IcamNet_Model.FK_WorkOrder_User", "User", value);
                }
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Task_WorkOrder", "WorkTask")]
        public EntityCollection<WorkTask> WorkTask
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<WorkTask>("IcamNet_Model.FK_Task_WorkOrder", "WorkTask");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<WorkTask>("IcamNet_Model.FK_Task_WorkOrder", "WorkTask", value);
                }
            }
        }
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="WorkTask")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public class WorkTask : EntityObject {
        /// <summary>
        /// Create a new WorkTask object.
        /// </summary>
        /// <param name="workTaskID">Initial value of the WorkTaskID property.</param>
        /// <param name="workTaskName">Initial value of the WorkTaskName property.</param>
        /// <param name="workTaskState">Initial value of the WorkTaskState property.</param>
        /// <param name="position">Initial value of the Position property.</param>
        /// <param name="executionDate">Initial value of the ExecutionDate property.</param>
        /// <param name="duration">Initial value of the Duration property.</param>
        /// <param name="needExtern">Initial value of the NeedExtern property.</param>
        /// <param name="timeUsed">Initial value of the TimeUsed property.</param>
        /// <param name="maintenanceOperationID">Initial value of the MaintenanceOperationID property.</param>
        public static WorkTask CreateWorkTask(global::System.Int32 workTaskID, global::System.String workTaskName, global::System.Int32 workTaskState, global::System.Int32 position, global::System.DateTime executionDate, global::System.Int32 duration, global::System.Boolean needExtern, global::System.Int32 timeUsed, global::System.Int32 maintenanceOperationID) {
            WorkTask workTask = new WorkTask();
            workTask.WorkTaskID = workTaskID;
            workTask.WorkTaskName = workTaskName;
            workTask.WorkTaskState = workTaskState;
            workTask.Position = position;
            workTask.ExecutionDate = executionDate;
            workTask.Duration = duration;
            workTask.NeedExtern = needExtern;
            workTask.TimeUsed = timeUsed;
            workTask.MaintenanceOperationID = maintenanceOperationID;
            return workTask;
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 WorkTaskID {
            get {
                return _WorkTaskID;
            }
            set {
                if (_WorkTaskID != value) {
                    ReportPropertyChanging("WorkTaskID");
                    _WorkTaskID = StructuralObject.SetValidValue(value, "WorkTaskID");
                    ReportPropertyChanged("WorkTaskID");
                }
            }
        }
        private global::System.Int32 _WorkTaskID;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.String WorkTaskName {
            get {
                return _WorkTaskName;
            }
            set {
                ReportPropertyChanging("WorkTaskName");
                _WorkTaskName = StructuralObject.SetValidValue(value, false, "WorkTaskName");
                ReportPropertyChanged("WorkTaskName");
            }
        }
        private global::System.String _WorkTaskName;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 WorkTaskState {
            get {
                return _WorkTaskState;
            }
            set {
                ReportPropertyChanging("WorkTaskState");
                _WorkTaskState = StructuralObject.SetValidValue(value, "WorkTaskState");
                ReportPropertyChanged("WorkTaskState");
            }
        }
        private global::System.Int32 _WorkTaskState;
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
                ReportPropertyChanging("Description");
                _Description = StructuralObject.SetValidValue(value, true, "Description");
                ReportPropertyChanged("Description");
            }
        }
        private global::System.String _Description;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 Position {
            get {
                return _Position;
            }
            set {
                ReportPropertyChanging("Position");
                _Position = StructuralObject.SetValidValue(value, "Position");
                ReportPropertyChanged("Position");
            }
        }
        private global::System.Int32 _Position;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.DateTime ExecutionDate {
            get {
                return _ExecutionDate;
            }
            set {
                ReportPropertyChanging("ExecutionDate");
                _ExecutionDate = StructuralObject.SetValidValue(value, "ExecutionDate");
                ReportPropertyChanged("ExecutionDate");
            }
        }
        private global::System.DateTime _ExecutionDate;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> OnWorkDate {
            get {
                return _OnWorkDate;
            }
            set {
                ReportPropertyChanging("OnWorkDate");
                _OnWorkDate = StructuralObject.SetValidValue(value, "OnWorkDate");
                ReportPropertyChanged("OnWorkDate");
            }
        }
        private Nullable<global::System.DateTime> _OnWorkDate;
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
                ReportPropertyChanging("Duration");
                _Duration = StructuralObject.SetValidValue(value, "Duration");
                ReportPropertyChanged("Duration");
            }
        }
        private global::System.Int32 _Duration;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Boolean NeedExtern {
            get {
                return _NeedExtern;
            }
            set {
                ReportPropertyChanging("NeedExtern");
                _NeedExtern = StructuralObject.SetValidValue(value, "NeedExtern");
                ReportPropertyChanged("NeedExtern");
            }
        }
        private global::System.Boolean _NeedExtern;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 TimeUsed {
            get {
                return _TimeUsed;
            }
            set {
                ReportPropertyChanging("TimeUsed");
                _TimeUsed = StructuralObject.SetValidValue(value, "TimeUsed");
                ReportPropertyChanged("TimeUsed");
            }
        }
        private global::System.Int32 _TimeUsed;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 MaintenanceOperationID {
            get {
                return _MaintenanceOperationID;
            }
            set {
                ReportPropertyChanging("MaintenanceOperationID");
                _MaintenanceOperationID = StructuralObject.SetValidValue(value, "MaintenanceOperationID");
                ReportPropertyChanged("MaintenanceOperationID");
            }
        }
        private global::System.Int32 _MaintenanceOperationID;
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Consumable_WorkTask_WorkTask", "Consumable_WorkTask")]
        public EntityCollection<Consumable_WorkTask> Consumable_WorkTask
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<Consumable_WorkTask>("IcamNet_Model.FK_Consumable_WorkTask_WorkTask", "Consumable_WorkTask");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<Consumable_WorkTask>("IcamNet_Model.FK_Consumable_WorkTask_WorkTask", "Consumable_WorkTask", value);
                }
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Task_User", "User")]
        public User User {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<User>("IcamNet_Model.FK_Task_User", "User").Value;
            }
            set {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<User>("IcamNet_Model.FK_Task_User", "User").Value = value;
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<User> UserReference {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<User>("IcamNet_Model.FK_Task_User", "User");
            }
            set {
                if ((value != null)) {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<User>("IcamNet_Model.FK_Task_User", "User", value);
                }
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Task_WorkOrder", "WorkOrder")]
        public WorkOrder WorkOrder {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<WorkOrder>("IcamNet_Model.FK_Task_WorkOrder", "WorkOrder").Value;
            }
            set {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<WorkOrder>("IcamNet_Model.FK_Task_WorkOrder", "WorkOrder").Value = value;
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<WorkOrder> WorkOrderReference {
            get {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<WorkOrder>("IcamNet_Model.FK_Task_WorkOrder", "WorkOrder");
            }
            set {
                if ((value != null)) {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<WorkOrder>("IcamNet_Model.FK_Task_WorkOrder", "WorkOrder", value);
                }
            }
        }
    }
}
