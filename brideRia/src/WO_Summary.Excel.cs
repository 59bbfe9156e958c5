/*
 * Defines WO_Summary, an IcamNet_Model entity holding one row of work-order data. The row covers
 * name, state, priority, maintenance type and criticality, an equipment ID and name, a user ID and
 * name, three optional dates and two optional integer sums. It has no navigation properties, so
 * UserID and EquipmentID are plain values, not relationships. Its entity key is compound: the
 * eight non-nullable columns WorkOrderID, WorkOrderName, WorkOrderState, Priority,
 * MaintenanceType, Criticality, EquipmentID and EquipmentName are all key members, and
 * CreateWO_Summary takes exactly those eight. Key setters compare before reporting, while the
 * nullable columns report every assignment.
 */
namespace brideRia
{
    using System;
    using System.Data.Objects.DataClasses;
    using System.Runtime.Serialization;
    
    /// <summary>
    /// Serializable and DataContract let the entity go through binary or data contract
    /// serialization. All sixteen properties are marked DataMember, so all are in the contract.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="WO_Summary")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public class WO_Summary : EntityObject
    {
        #region Factory Method
        
        /// <summary>
        /// Create a new WO_Summary object.
        /// </summary>
        /// <param name="workOrderID">Initial value of the WorkOrderID property.</param>
        /// <param name="workOrderName">Initial value of the WorkOrderName property.</param>
        /// <param name="workOrderState">Initial value of the WorkOrderState property.</param>
        /// <param name="priority">Initial value of the Priority property.</param>
        /// <param name="maintenanceType">Initial value of the MaintenanceType property.</param>
        /// <param name="criticality">Initial value of the Criticality property.</param>
        /// <param name="equipmentID">Initial value of the EquipmentID property.</param>
        /// <param name="equipmentName">Initial value of the EquipmentName property.</param>
        public static WO_Summary CreateWO_Summary(int workOrderID, global::System.String workOrderName, int workOrderState, int priority, int maintenanceType, int criticality, int equipmentID, global::System.String equipmentName)
        {
            // The eight arguments fill the whole entity key. A new object's fields are 0 and null,
            // so an argument equal to that default skips its setter's body. A null workOrderName
            // or equipmentName is therefore left null without reaching SetValidValue's null check,
            // and an int of 0 reports nothing. Any non-null string is checked and stored.
            WO_Summary wO_Summary = new WO_Summary();
            wO_Summary.WorkOrderID = workOrderID;
            wO_Summary.WorkOrderName = workOrderName;
            wO_Summary.WorkOrderState = workOrderState;
            wO_Summary.Priority = priority;
            wO_Summary.MaintenanceType = maintenanceType;
            wO_Summary.Criticality = criticality;
            wO_Summary.EquipmentID = equipmentID;
            wO_Summary.EquipmentName = equipmentName;
            return wO_Summary;
        }

        #endregion

        #region Primitive Properties
        
        /// <summary>
        /// First of the eight key members. Identity in the context is the combination of all eight.
        /// Two summaries with WorkOrderID 5 but Priority 1 and 2 are distinct entities, while two
        /// with every key value equal are the same entity. The guard lets the same value be
        /// reassigned without reporting a key change.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public int WorkOrderID
        {
            get
            {
                return _WorkOrderID;
            }
            set
            {
                if (_WorkOrderID != value)
                {
                    ReportPropertyChanging("WorkOrderID");
                    _WorkOrderID = StructuralObject.SetValidValue(value, "WorkOrderID");
                    ReportPropertyChanged("WorkOrderID");
                }
            }
        }
        private int _WorkOrderID;
    
        /// <summary>
        /// String key member. The != test is C# string value equality, so assigning an equal but
        /// separate string does nothing. A different value goes to SetValidValue with false, which
        /// throws ConstraintException on null after the changing notice.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.String WorkOrderName
        {
            get
            {
                return _WorkOrderName;
            }
            set
            {
                if (_WorkOrderName != value)
                {
                    ReportPropertyChanging("WorkOrderName");
                    _WorkOrderName = StructuralObject.SetValidValue(value, false, "WorkOrderName");
                    ReportPropertyChanged("WorkOrderName");
                }
            }
        }
        private global::System.String _WorkOrderName;
    
        /// <summary>
        /// Int key member guarded like WorkOrderID. The number is stored as given, with no range
        /// check.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public int WorkOrderState
        {
            get
            {
                return _WorkOrderState;
            }
            set
            {
                if (_WorkOrderState != value)
                {
                    ReportPropertyChanging("WorkOrderState");
                    _WorkOrderState = StructuralObject.SetValidValue(value, "WorkOrderState");
                    ReportPropertyChanged("WorkOrderState");
                }
            }
        }
        private int _WorkOrderState;
    
        /// <summary>
        /// Optional text outside the key. Null is allowed, and every assignment is reported, even
        /// of the same text.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Description
        {
            get
            {
                return _Description;
            }
            set
            {
                ReportPropertyChanging("Description");
                _Description = StructuralObject.SetValidValue(value, true, "Description");
                ReportPropertyChanged("Description");
            }
        }
        private global::System.String _Description;
    
        /// <summary>
        /// Priority, MaintenanceType and Criticality are further int key members with the same
        /// guard and no range check. Changing any of them changes the entity's identity.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public int Priority
        {
            get
            {
                return _Priority;
            }
            set
            {
                if (_Priority != value)
                {
                    ReportPropertyChanging("Priority");
                    _Priority = StructuralObject.SetValidValue(value, "Priority");
                    ReportPropertyChanged("Priority");
                }
            }
        }
        private int _Priority;
    
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public int MaintenanceType
        {
            get
            {
                return _MaintenanceType;
            }
            set
            {
                if (_MaintenanceType != value)
                {
                    ReportPropertyChanging("MaintenanceType");
                    _MaintenanceType = StructuralObject.SetValidValue(value, "MaintenanceType");
                    ReportPropertyChanged("MaintenanceType");
                }
            }
        }
        private int _MaintenanceType;
    
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public int Criticality
        {
            get
            {
                return _Criticality;
            }
            set
            {
                if (_Criticality != value)
                {
                    ReportPropertyChanging("Criticality");
                    _Criticality = StructuralObject.SetValidValue(value, "Criticality");
                    ReportPropertyChanged("Criticality");
                }
            }
        }
        private int _Criticality;
    
        /// <summary>
        /// AssignationDate, ExecutionDate and CloseDate are nullable DateTime columns outside the
        /// key. Null means no date is stored, and every assignment is reported.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> AssignationDate
        {
            get
            {
                return _AssignationDate;
            }
            set
            {
                ReportPropertyChanging("AssignationDate");
                _AssignationDate = StructuralObject.SetValidValue(value, "AssignationDate");
                ReportPropertyChanged("AssignationDate");
            }
        }
        private Nullable<global::System.DateTime> _AssignationDate;
    
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> ExecutionDate
        {
            get
            {
                return _ExecutionDate;
            }
            set
            {
                ReportPropertyChanging("ExecutionDate");
                _ExecutionDate = StructuralObject.SetValidValue(value, "ExecutionDate");
                ReportPropertyChanged("ExecutionDate");
            }
        }
        private Nullable<global::System.DateTime> _ExecutionDate;
    
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> CloseDate
        {
            get
            {
                return _CloseDate;
            }
            set
            {
                ReportPropertyChanging("CloseDate");
                _CloseDate = StructuralObject.SetValidValue(value, "CloseDate");
                ReportPropertyChanged("CloseDate");
            }
        }
        private Nullable<global::System.DateTime> _CloseDate;
    
        /// <summary>
        /// DurationSum and TimeUsedSum are nullable ints left null by CreateWO_Summary. Any int,
        /// negative ones included, is stored as given.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<int> DurationSum
        {
            get
            {
                return _DurationSum;
            }
            set
            {
                ReportPropertyChanging("DurationSum");
                _DurationSum = StructuralObject.SetValidValue(value, "DurationSum");
                ReportPropertyChanged("DurationSum");
            }
        }
        private Nullable<int> _DurationSum;
    
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<int> TimeUsedSum
        {
            get
            {
                return _TimeUsedSum;
            }
            set
            {
                ReportPropertyChanging("TimeUsedSum");
                _TimeUsedSum = StructuralObject.SetValidValue(value, "TimeUsedSum");
                ReportPropertyChanged("TimeUsedSum");
            }
        }
        private Nullable<int> _TimeUsedSum;
    
        /// <summary>
        /// UserID here is a nullable scalar with no navigation property, unlike User_UserRole.User.
        /// Null and 0 are distinct stored values.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<int> UserID
        {
            get
            {
                return _UserID;
            }
            set
            {
                ReportPropertyChanging("UserID");
                _UserID = StructuralObject.SetValidValue(value, "UserID");
                ReportPropertyChanged("UserID");
            }
        }
        private Nullable<int> _UserID;
    
        /// <summary>
        /// Optional text stored as given. This class does not derive it from UserID.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String UserName
        {
            get
            {
                return _UserName;
            }
            set
            {
                ReportPropertyChanging("UserName");
                _UserName = StructuralObject.SetValidValue(value, true, "UserName");
                ReportPropertyChanged("UserName");
            }
        }
        private global::System.String _UserName;
    
        /// <summary>
        /// EquipmentID and EquipmentName complete the eight-part key. EquipmentID uses the same int
        /// guard as the other key members.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public int EquipmentID
        {
            get
            {
                return _EquipmentID;
            }
            set
            {
                if (_EquipmentID != value)
                {
                    ReportPropertyChanging("EquipmentID");
                    _EquipmentID = StructuralObject.SetValidValue(value, "EquipmentID");
                    ReportPropertyChanged("EquipmentID");
                }
            }
        }
        private int _EquipmentID;
    
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.String EquipmentName
        {
            get
            {
                return _EquipmentName;
            }
            set
            {
                // As with WorkOrderName, a null is checked only when it differs from the current
                // value. On a fresh object whose field is already null, assigning null is skipped
                // entirely.
                if (_EquipmentName != value)
                {
                    ReportPropertyChanging("EquipmentName");
                    _EquipmentName = StructuralObject.SetValidValue(value, false, "EquipmentName");
                    ReportPropertyChanged("EquipmentName");
                }
            }
        }
        private global::System.String _EquipmentName;

        #endregion

    }
}
