using System;
using System.ComponentModel;
using System.Data.Objects.DataClasses;
using System.Runtime.Serialization;
using System.Xml.Serialization;
namespace brideRia
{
    
    
    /// <summary>
    /// There are no comments for iCAMnet.IcamNet_Model.MaintenanceProcedure in the schema.
    /// </summary>
    /// <KeyProperties>
    /// MaintenanceProcedureID
    /// </KeyProperties>
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="MaintenanceProcedure")]
    public partial class MaintenanceProcedure : EntityObject
    {
        #region Factory Method
        
        /// <summary>
        /// Create a new MaintenanceProcedure object.
        /// </summary>
        /// <param name="maintenanceProcedureID">Initial value of the MaintenanceProcedureID property.</param>
        /// <param name="maintenanceProcedureName">Initial value of the MaintenanceProcedureName property.</param>
        /// <param name="priority">Initial value of the Priority property.</param>
        /// <param name="criticality">Initial value of the Criticality property.</param>
        /// <param name="interval">Initial value of the Interval property.</param>
        /// <param name="intervalUnit">Initial value of the IntervalUnit property.</param>
        /// <param name="preferedDay">Initial value of the PreferedDay property.</param>
        public static MaintenanceProcedure CreateMaintenanceProcedure(int maintenanceProcedureID, global::System.String maintenanceProcedureName, int priority, int criticality, int interval, int intervalUnit, int preferedDay)
        {
            MaintenanceProcedure maintenanceProcedure = new MaintenanceProcedure();
            maintenanceProcedure.MaintenanceProcedureID = maintenanceProcedureID;
            maintenanceProcedure.MaintenanceProcedureName = maintenanceProcedureName;
            maintenanceProcedure.Priority = priority;
            maintenanceProcedure.Criticality = criticality;
            maintenanceProcedure.Interval = interval;
            maintenanceProcedure.IntervalUnit = intervalUnit;
            maintenanceProcedure.PreferedDay = preferedDay;
            return maintenanceProcedure;
        }
        #endregion
        #region Primitive Properties
        
        /// <summary>
        /// There are no comments for Property MaintenanceProcedureID in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public int MaintenanceProcedureID
        {
            get
            {
                return this._MaintenanceProcedureID;
            }
            set
            {
                if (this._MaintenanceProcedureID != value)
                {
                    this.OnMaintenanceProcedureIDChanging(value);
                    this.ReportPropertyChanging("MaintenanceProcedureID");
                    this._MaintenanceProcedureID = StructuralObject.SetValidValue(value, "MaintenanceProcedureID");
                    this.ReportPropertyChanged("MaintenanceProcedureID");
                    this.OnMaintenanceProcedureIDChanged();
                }
            }
        }
        private int _MaintenanceProcedureID;
        partial void OnMaintenanceProcedureIDChanging(int value);
        partial void OnMaintenanceProcedureIDChanged();
        
        /// <summary>
        /// There are no comments for Property MaintenanceProcedureName in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.String MaintenanceProcedureName
        {
            get
            {
                return this._MaintenanceProcedureName;
            }
            set
            {
                this.OnMaintenanceProcedureNameChanging(value);
                this.ReportPropertyChanging("MaintenanceProcedureName");
                this._MaintenanceProcedureName = StructuralObject.SetValidValue(value, false, "MaintenanceProcedureName");
                this.ReportPropertyChanged("MaintenanceProcedureName");
                this.OnMaintenanceProcedureNameChanged();
            }
        }
        private global::System.String _MaintenanceProcedureName;
        partial void OnMaintenanceProcedureNameChanging(global::System.String value);
        partial void OnMaintenanceProcedureNameChanged();
        
        /// <summary>
        /// There are no comments for Property Description in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Description
        {
            get
            {
                return this._Description;
            }
            set
            {
                this.OnDescriptionChanging(value);
                this.ReportPropertyChanging("Description");
                this._Description = StructuralObject.SetValidValue(value, true, "Description");
                this.ReportPropertyChanged("Description");
                this.OnDescriptionChanged();
            }
        }
        private global::System.String _Description;
        partial void OnDescriptionChanging(global::System.String value);
        partial void OnDescriptionChanged();
        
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
        
        /// <summary>
        /// There are no comments for Property Priority in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public int Priority
        {
            get
            {
                return this._Priority;
            }
            set
            {
                this.OnPriorityChanging(value);
                this.ReportPropertyChanging("Priority");
                this._Priority = StructuralObject.SetValidValue(value, "Priority");
                this.ReportPropertyChanged("Priority");
                this.OnPriorityChanged();
            }
        }
        private int _Priority;
        partial void OnPriorityChanging(int value);
        partial void OnPriorityChanged();
        
        /// <summary>
        /// There are no comments for Property Criticality in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public int Criticality
        {
            get
            {
                return this._Criticality;
            }
            set
            {
                this.OnCriticalityChanging(value);
                this.ReportPropertyChanging("Criticality");
                this._Criticality = StructuralObject.SetValidValue(value, "Criticality");
                this.ReportPropertyChanged("Criticality");
                this.OnCriticalityChanged();
            }
        }
        private int _Criticality;
        partial void OnCriticalityChanging(int value);
        partial void OnCriticalityChanged();
        
        /// <summary>
        /// There are no comments for Property Interval in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public int Interval
        {
            get
            {
                return this._Interval;
            }
            set
            {
                this.OnIntervalChanging(value);
                this.ReportPropertyChanging("Interval");
                this._Interval = StructuralObject.SetValidValue(value, "Interval");
                this.ReportPropertyChanged("Interval");
                this.OnIntervalChanged();
            }
        }
        private int _Interval;
        partial void OnIntervalChanging(int value);
        partial void OnIntervalChanged();
        
        /// <summary>
        /// There are no comments for Property IntervalUnit in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public int IntervalUnit
        {
            get
            {
                return this._IntervalUnit;
            }
            set
            {
                this.OnIntervalUnitChanging(value);
                this.ReportPropertyChanging("IntervalUnit");
                this._IntervalUnit = StructuralObject.SetValidValue(value, "IntervalUnit");
                this.ReportPropertyChanged("IntervalUnit");
                this.OnIntervalUnitChanged();
            }
        }
        private int _IntervalUnit;
        partial void OnIntervalUnitChanging(int value);
        partial void OnIntervalUnitChanged();
        
        /// <summary>
        /// There are no comments for Property PreferedDay in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public int PreferedDay
        {
            get
            {
                return this._PreferedDay;
            }
            set
            {
                this.OnPreferedDayChanging(value);
                this.ReportPropertyChanging("PreferedDay");
                this._PreferedDay = StructuralObject.SetValidValue(value, "PreferedDay");
                this.ReportPropertyChanged("PreferedDay");
                this.OnPreferedDayChanged();
            }
        }
        private int _PreferedDay;
        partial void OnPreferedDayChanging(int value);
        partial void OnPreferedDayChanged();
        
        /// <summary>
        /// There are no comments for Property FirstOccurence in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> FirstOccurence
        {
            get
            {
                return this._FirstOccurence;
            }
            set
            {
                this.OnFirstOccurenceChanging(value);
                this.ReportPropertyChanging("FirstOccurence");
                this._FirstOccurence = StructuralObject.SetValidValue(value, "FirstOccurence");
                this.ReportPropertyChanged("FirstOccurence");
                this.OnFirstOccurenceChanged();
            }
        }
        private Nullable<global::System.DateTime> _FirstOccurence;
        partial void OnFirstOccurenceChanging(Nullable<global::System.DateTime> value);
        partial void OnFirstOccurenceChanged();
        #endregion

        #region Navigation Properties
        
        /// <summary>
        /// There are no comments for Equipment_MaintenanceProcedure in the schema.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Equipment_MaintenanceProcedure_MaintenanceProcedure", "Equipment_MaintenanceProcedure")]
        public EntityCollection<Equipment_MaintenanceProcedure> Equipment_MaintenanceProcedure
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<Equipment_MaintenanceProcedure>("IcamNet_Model.FK_Equipment_MaintenanceProcedure_MaintenanceProcedure", "Equipment_MaintenanceProcedure");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<Equipment_MaintenanceProcedure>("IcamNet_Model.FK_Equipment_MaintenanceProcedure_MaintenanceProcedure", "Equipment_MaintenanceProcedure", value);
                }
            }
        }
        
        /// <summary>
        /// There are no comments for MaintenanceMap in the schema.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_MaintenanceProcedure_MaintenanceMap", "MaintenanceMap")]
        public MaintenanceMap MaintenanceMap
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<MaintenanceMap>("IcamNet_Model.FK_MaintenanceProcedure_MaintenanceMap", "MaintenanceMap").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<MaintenanceMap>("IcamNet_Model.FK_MaintenanceProcedure_MaintenanceMap", "MaintenanceMap").Value = value;
            }
        }

        /// <summary>
        /// There are no comments for MaintenanceMap in the schema.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<MaintenanceMap> MaintenanceMapReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<MaintenanceMap>("IcamNet_Model.FK_MaintenanceProcedure_MaintenanceMap", "MaintenanceMap");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<MaintenanceMap>("IcamNet_Model.FK_MaintenanceProcedure_MaintenanceMap", "MaintenanceMap", value);
                }
            }
        }
        
        /// <summary>
        /// There are no comments for MaintenanceOperation_MaintenanceProcedure in the schema.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_MaintenanceOperation_MaintenanceProcedure_MaintenanceProcedure", "MaintenanceOperation_MaintenanceProcedure")]
        public EntityCollection<MaintenanceOperation_MaintenanceProcedure> MaintenanceOperation_MaintenanceProcedure
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<MaintenanceOperation_MaintenanceProcedure>("IcamNet_Model.FK_MaintenanceOperation_MaintenanceProcedure_MaintenanceProcedure", "MaintenanceOperation_MaintenanceProcedure");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<MaintenanceOperation_MaintenanceProcedure>("IcamNet_Model.FK_MaintenanceOperation_MaintenanceProcedure_MaintenanceProcedure", "MaintenanceOperation_MaintenanceProcedure", value);
                }
            }
        }

        #endregion

    }
}
