namespace brideRia
{
    using System;
    using System.Data.Objects;
    using System.Data.Objects.DataClasses;
    using System.Data.EntityClient;
    using System.Xml.Serialization;
    using System.Runtime.Serialization;

    
    /// <summary>
    /// There are no comments for TMSSettings_History in the schema.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="TMSSettings_History")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public partial class TMSSettings_History : EntityObject
    {
        #region Factory Method
        
        /// <summary>
        /// Create a new TMSSettings_History object.
        /// </summary>
        /// <param name="machineName">Initial value of the MachineName property.</param>
        /// <param name="toolNr">Initial value of the ToolNr property.</param>
        /// <param name="toolFailure">Initial value of the ToolFailure property.</param>
        /// <param name="requestDate">Initial value of the RequestDate property.</param>
        /// <param name="tMSSettingsHistoryID">Initial value of the TMSSettingsHistoryID property.</param>
        public static TMSSettings_History CreateTMSSettings_History(global::System.String machineName, global::System.String toolNr, global::System.Int32 toolFailure, global::System.DateTime requestDate, global::System.Int32 tMSSettingsHistoryID)
        {
            TMSSettings_History tMSSettings_History = new TMSSettings_History();
            tMSSettings_History.MachineName = machineName;
            tMSSettings_History.ToolNr = toolNr;
            tMSSettings_History.ToolFailure = toolFailure;
            tMSSettings_History.RequestDate = requestDate;
            tMSSettings_History.TMSSettingsHistoryID = tMSSettingsHistoryID;
            return tMSSettings_History;
        }
        #endregion
        #region Primitive Properties
        
        /// <summary>
        /// There are no comments for Property MachineName in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.String MachineName
        {
            get
            {
                return _MachineName;
            }
            set
            {
                OnMachineNameChanging(value);
                ReportPropertyChanging("MachineName");
                _MachineName = StructuralObject.SetValidValue(value, false, "MachineName");
                ReportPropertyChanged("MachineName");
                OnMachineNameChanged();
            }
        }
        private global::System.String _MachineName;
        partial void OnMachineNameChanging(global::System.String value);
        partial void OnMachineNameChanged();
    
        /// <summary>
        /// There are no comments for Property ToolNr in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.String ToolNr
        {
            get
            {
                return _ToolNr;
            }
            set
            {
                OnToolNrChanging(value);
                ReportPropertyChanging("ToolNr");
                _ToolNr = StructuralObject.SetValidValue(value, false, "ToolNr");
                ReportPropertyChanged("ToolNr");
                OnToolNrChanged();
            }
        }
        private global::System.String _ToolNr;
        partial void OnToolNrChanging(global::System.String value);
        partial void OnToolNrChanged();
    
        /// <summary>
        /// There are no comments for Property LastValuesUpdateDate in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> LastValuesUpdateDate
        {
            get
            {
                return _LastValuesUpdateDate;
            }
            set
            {
                OnLastValuesUpdateDateChanging(value);
                ReportPropertyChanging("LastValuesUpdateDate");
                _LastValuesUpdateDate = StructuralObject.SetValidValue(value, "LastValuesUpdateDate");
                ReportPropertyChanged("LastValuesUpdateDate");
                OnLastValuesUpdateDateChanged();
            }
        }
        private Nullable<global::System.DateTime> _LastValuesUpdateDate;
        partial void OnLastValuesUpdateDateChanging(Nullable<global::System.DateTime> value);
        partial void OnLastValuesUpdateDateChanged();
    
        /// <summary>
        /// There are no comments for Property Value01 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Value01
        {
            get
            {
                return _Value01;
            }
            set
            {
                OnValue01Changing(value);
                ReportPropertyChanging("Value01");
                _Value01 = StructuralObject.SetValidValue(value, true, "Value01");
                ReportPropertyChanged("Value01");
                OnValue01Changed();
            }
        }
        private global::System.String _Value01;
        partial void OnValue01Changing(global::System.String value);
        partial void OnValue01Changed();
    
        /// <summary>
        /// There are no comments for Property Value02 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Value02
        {
            get
            {
                return _Value02;
            }
            set
            {
                OnValue02Changing(value);
                ReportPropertyChanging("Value02");
                _Value02 = StructuralObject.SetValidValue(value, true, "Value02");
                ReportPropertyChanged("Value02");
                OnValue02Changed();
            }
        }
        private global::System.String _Value02;
        partial void OnValue02Changing(global::System.String value);
        partial void OnValue02Changed();
    
        /// <summary>
        /// There are no comments for Property Value03 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Value03
        {
            get
            {
                return _Value03;
            }
            set
            {
                OnValue03Changing(value);
                ReportPropertyChanging("Value03");
                _Value03 = StructuralObject.SetValidValue(value, true, "Value03");
                ReportPropertyChanged("Value03");
                OnValue03Changed();
            }
        }
        private global::System.String _Value03;
        partial void OnValue03Changing(global::System.String value);
        partial void OnValue03Changed();
    
        /// <summary>
        /// There are no comments for Property Value04 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Value04
        {
            get
            {
                return _Value04;
            }
            set
            {
                OnValue04Changing(value);
                ReportPropertyChanging("Value04");
                _Value04 = StructuralObject.SetValidValue(value, true, "Value04");
                ReportPropertyChanged("Value04");
                OnValue04Changed();
            }
        }
        private global::System.String _Value04;
        partial void OnValue04Changing(global::System.String value);
        partial void OnValue04Changed();
    
        /// <summary>
        /// There are no comments for Property Value05 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Value05
        {
            get
            {
                return _Value05;
            }
            set
            {
                OnValue05Changing(value);
                ReportPropertyChanging("Value05");
                _Value05 = StructuralObject.SetValidValue(value, true, "Value05");
                ReportPropertyChanged("Value05");
                OnValue05Changed();
            }
        }
        private global::System.String _Value05;
        partial void OnValue05Changing(global::System.String value);
        partial void OnValue05Changed();
    
        /// <summary>
        /// There are no comments for Property Value06 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Value06
        {
            get
            {
                return _Value06;
            }
            set
            {
                OnValue06Changing(value);
                ReportPropertyChanging("Value06");
                _Value06 = StructuralObject.SetValidValue(value, true, "Value06");
                ReportPropertyChanged("Value06");
                OnValue06Changed();
            }
        }
        private global::System.String _Value06;
        partial void OnValue06Changing(global::System.String value);
        partial void OnValue06Changed();
    
        /// <summary>
        /// There are no comments for Property Value07 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Value07
        {
            get
            {
                return _Value07;
            }
            set
            {
                OnValue07Changing(value);
                ReportPropertyChanging("Value07");
                _Value07 = StructuralObject.SetValidValue(value, true, "Value07");
                ReportPropertyChanged("Value07");
                OnValue07Changed();
            }
        }
        private global::System.String _Value07;
        partial void OnValue07Changing(global::System.String value);
        partial void OnValue07Changed();
    
        /// <summary>
        /// There are no comments for Property Value08 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Value08
        {
            get
            {
                return _Value08;
            }
            set
            {
                OnValue08Changing(value);
                ReportPropertyChanging("Value08");
                _Value08 = StructuralObject.SetValidValue(value, true, "Value08");
                ReportPropertyChanged("Value08");
                OnValue08Changed();
            }
        }
        private global::System.String _Value08;
        partial void OnValue08Changing(global::System.String value);
        partial void OnValue08Changed();
    
        /// <summary>
        /// There are no comments for Property Value09 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Value09
        {
            get
            {
                return _Value09;
            }
            set
            {
                OnValue09Changing(value);
                ReportPropertyChanging("Value09");
                _Value09 = StructuralObject.SetValidValue(value, true, "Value09");
                ReportPropertyChanged("Value09");
                OnValue09Changed();
            }
        }
        private global::System.String _Value09;
        partial void OnValue09Changing(global::System.String value);
        partial void OnValue09Changed();
    
        /// <summary>
        /// There are no comments for Property Value10 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Value10
        {
            get
            {
                return _Value10;
            }
            set
            {
                OnValue10Changing(value);
                ReportPropertyChanging("Value10");
                _Value10 = StructuralObject.SetValidValue(value, true, "Value10");
                ReportPropertyChanged("Value10");
                OnValue10Changed();
            }
        }
        private global::System.String _Value10;
        partial void OnValue10Changing(global::System.String value);
        partial void OnValue10Changed();
    
        /// <summary>
        /// There are no comments for Property LastKitNameDetectionDate in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> LastKitNameDetectionDate
        {
            get
            {
                return _LastKitNameDetectionDate;
            }
            set
            {
                OnLastKitNameDetectionDateChanging(value);
                ReportPropertyChanging("LastKitNameDetectionDate");
                _LastKitNameDetectionDate = StructuralObject.SetValidValue(value, "LastKitNameDetectionDate");
                ReportPropertyChanged("LastKitNameDetectionDate");
                OnLastKitNameDetectionDateChanged();
            }
        }
        private Nullable<global::System.DateTime> _LastKitNameDetectionDate;
        partial void OnLastKitNameDetectionDateChanging(Nullable<global::System.DateTime> value);
        partial void OnLastKitNameDetectionDateChanged();
    
        /// <summary>
        /// There are no comments for Property KitNameDetected in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String KitNameDetected
        {
            get
            {
                return _KitNameDetected;
            }
            set
            {
                OnKitNameDetectedChanging(value);
                ReportPropertyChanging("KitNameDetected");
                _KitNameDetected = StructuralObject.SetValidValue(value, true, "KitNameDetected");
                ReportPropertyChanged("KitNameDetected");
                OnKitNameDetectedChanged();
            }
        }
        private global::System.String _KitNameDetected;
        partial void OnKitNameDetectedChanging(global::System.String value);
        partial void OnKitNameDetectedChanged();
    
        /// <summary>
        /// There are no comments for Property LastToolLifeUpdateDate in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> LastToolLifeUpdateDate
        {
            get
            {
                return _LastToolLifeUpdateDate;
            }
            set
            {
                OnLastToolLifeUpdateDateChanging(value);
                ReportPropertyChanging("LastToolLifeUpdateDate");
                _LastToolLifeUpdateDate = StructuralObject.SetValidValue(value, "LastToolLifeUpdateDate");
                ReportPropertyChanged("LastToolLifeUpdateDate");
                OnLastToolLifeUpdateDateChanged();
            }
        }
        private Nullable<global::System.DateTime> _LastToolLifeUpdateDate;
        partial void OnLastToolLifeUpdateDateChanging(Nullable<global::System.DateTime> value);
        partial void OnLastToolLifeUpdateDateChanged();
    
        /// <summary>
        /// There are no comments for Property ToolLifeCounter in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.Int32> ToolLifeCounter
        {
            get
            {
                return _ToolLifeCounter;
            }
            set
            {
                OnToolLifeCounterChanging(value);
                ReportPropertyChanging("ToolLifeCounter");
                _ToolLifeCounter = StructuralObject.SetValidValue(value, "ToolLifeCounter");
                ReportPropertyChanged("ToolLifeCounter");
                OnToolLifeCounterChanged();
            }
        }
        private Nullable<global::System.Int32> _ToolLifeCounter;
        partial void OnToolLifeCounterChanging(Nullable<global::System.Int32> value);
        partial void OnToolLifeCounterChanged();
    
        /// <summary>
        /// There are no comments for Property LastCycleUpdateDate in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> LastCycleUpdateDate
        {
            get
            {
                return _LastCycleUpdateDate;
            }
            set
            {
                OnLastCycleUpdateDateChanging(value);
                ReportPropertyChanging("LastCycleUpdateDate");
                _LastCycleUpdateDate = StructuralObject.SetValidValue(value, "LastCycleUpdateDate");
                ReportPropertyChanged("LastCycleUpdateDate");
                OnLastCycleUpdateDateChanged();
            }
        }
        private Nullable<global::System.DateTime> _LastCycleUpdateDate;
        partial void OnLastCycleUpdateDateChanging(Nullable<global::System.DateTime> value);
        partial void OnLastCycleUpdateDateChanged();
    
        /// <summary>
        /// There are no comments for Property CycleCounter in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.Int32> CycleCounter
        {
            get
            {
                return _CycleCounter;
            }
            set
            {
                OnCycleCounterChanging(value);
                ReportPropertyChanging("CycleCounter");
                _CycleCounter = StructuralObject.SetValidValue(value, "CycleCounter");
                ReportPropertyChanged("CycleCounter");
                OnCycleCounterChanged();
            }
        }
        private Nullable<global::System.Int32> _CycleCounter;
        partial void OnCycleCounterChanging(Nullable<global::System.Int32> value);
        partial void OnCycleCounterChanged();
    
        /// <summary>
        /// There are no comments for Property KitName in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String KitName
        {
            get
            {
                return _KitName;
            }
            set
            {
                OnKitNameChanging(value);
                ReportPropertyChanging("KitName");
                _KitName = StructuralObject.SetValidValue(value, true, "KitName");
                ReportPropertyChanged("KitName");
                OnKitNameChanged();
            }
        }
        private global::System.String _KitName;
        partial void OnKitNameChanging(global::System.String value);
        partial void OnKitNameChanged();
    
        /// <summary>
        /// There are no comments for Property ToolFailure in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 ToolFailure
        {
            get
            {
                return _ToolFailure;
            }
            set
            {
                OnToolFailureChanging(value);
                ReportPropertyChanging("ToolFailure");
                _ToolFailure = StructuralObject.SetValidValue(value, "ToolFailure");
                ReportPropertyChanged("ToolFailure");
                OnToolFailureChanged();
            }
        }
        private global::System.Int32 _ToolFailure;
        partial void OnToolFailureChanging(global::System.Int32 value);
        partial void OnToolFailureChanged();
    
        /// <summary>
        /// There are no comments for Property RequestUser in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String RequestUser
        {
            get
            {
                return _RequestUser;
            }
            set
            {
                OnRequestUserChanging(value);
                ReportPropertyChanging("RequestUser");
                _RequestUser = StructuralObject.SetValidValue(value, true, "RequestUser");
                ReportPropertyChanged("RequestUser");
                OnRequestUserChanged();
            }
        }
        private global::System.String _RequestUser;
        partial void OnRequestUserChanging(global::System.String value);
        partial void OnRequestUserChanged();
    
        /// <summary>
        /// There are no comments for Property RequestTeam in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.Int32> RequestTeam
        {
            get
            {
                return _RequestTeam;
            }
            set
            {
                OnRequestTeamChanging(value);
                ReportPropertyChanging("RequestTeam");
                _RequestTeam = StructuralObject.SetValidValue(value, "RequestTeam");
                ReportPropertyChanged("RequestTeam");
                OnRequestTeamChanged();
            }
        }
        private Nullable<global::System.Int32> _RequestTeam;
        partial void OnRequestTeamChanging(Nullable<global::System.Int32> value);
        partial void OnRequestTeamChanged();
    
        /// <summary>
        /// There are no comments for Property RequestDate in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.DateTime RequestDate
        {
            get
            {
                return _RequestDate;
            }
            set
            {
                OnRequestDateChanging(value);
                ReportPropertyChanging("RequestDate");
                _RequestDate = StructuralObject.SetValidValue(value, "RequestDate");
                ReportPropertyChanged("RequestDate");
                OnRequestDateChanged();
            }
        }
        private global::System.DateTime _RequestDate;
        partial void OnRequestDateChanging(global::System.DateTime value);
        partial void OnRequestDateChanged();
    
        /// <summary>
        /// There are no comments for Property ProcessingUser in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String ProcessingUser
        {
            get
            {
                return _ProcessingUser;
            }
            set
            {
                OnProcessingUserChanging(value);
                ReportPropertyChanging("ProcessingUser");
                _ProcessingUser = StructuralObject.SetValidValue(value, true, "ProcessingUser");
                ReportPropertyChanged("ProcessingUser");
                OnProcessingUserChanged();
            }
        }
        private global::System.String _ProcessingUser;
        partial void OnProcessingUserChanging(global::System.String value);
        partial void OnProcessingUserChanged();
    
        /// <summary>
        /// There are no comments for Property ProcesingTeam in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.Int32> ProcesingTeam
        {
            get
            {
                return _ProcesingTeam;
            }
            set
            {
                OnProcesingTeamChanging(value);
                ReportPropertyChanging("ProcesingTeam");
                _ProcesingTeam = StructuralObject.SetValidValue(value, "ProcesingTeam");
                ReportPropertyChanged("ProcesingTeam");
                OnProcesingTeamChanged();
            }
        }
        private Nullable<global::System.Int32> _ProcesingTeam;
        partial void OnProcesingTeamChanging(Nullable<global::System.Int32> value);
        partial void OnProcesingTeamChanged();
    
        /// <summary>
        /// There are no comments for Property ProcessingDate in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> ProcessingDate
        {
            get
            {
                return _ProcessingDate;
            }
            set
            {
                OnProcessingDateChanging(value);
                ReportPropertyChanging("ProcessingDate");
                _ProcessingDate = StructuralObject.SetValidValue(value, "ProcessingDate");
                ReportPropertyChanged("ProcessingDate");
                OnProcessingDateChanged();
            }
        }
        private Nullable<global::System.DateTime> _ProcessingDate;
        partial void OnProcessingDateChanging(Nullable<global::System.DateTime> value);
        partial void OnProcessingDateChanged();
    
        /// <summary>
        /// There are no comments for Property DataTool01 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool01
        {
            get
            {
                return _DataTool01;
            }
            set
            {
                OnDataTool01Changing(value);
                ReportPropertyChanging("DataTool01");
                _DataTool01 = StructuralObject.SetValidValue(value, true, "DataTool01");
                ReportPropertyChanged("DataTool01");
                OnDataTool01Changed();
            }
        }
        private global::System.String _DataTool01;
        partial void OnDataTool01Changing(global::System.String value);
        partial void OnDataTool01Changed();
    
        /// <summary>
        /// There are no comments for Property DataTool02 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool02
        {
            get
            {
                return _DataTool02;
            }
            set
            {
                OnDataTool02Changing(value);
                ReportPropertyChanging("DataTool02");
                _DataTool02 = StructuralObject.SetValidValue(value, true, "DataTool02");
                ReportPropertyChanged("DataTool02");
                OnDataTool02Changed();
            }
        }
        private global::System.String _DataTool02;
        partial void OnDataTool02Changing(global::System.String value);
        partial void OnDataTool02Changed();
    
        /// <summary>
        /// There are no comments for Property DataTool03 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool03
        {
            get
            {
                return _DataTool03;
            }
            set
            {
                OnDataTool03Changing(value);
                ReportPropertyChanging("DataTool03");
                _DataTool03 = StructuralObject.SetValidValue(value, true, "DataTool03");
                ReportPropertyChanged("DataTool03");
                OnDataTool03Changed();
            }
        }
        private global::System.String _DataTool03;
        partial void OnDataTool03Changing(global::System.String value);
        partial void OnDataTool03Changed();
    
        /// <summary>
        /// There are no comments for Property DataTool04 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool04
        {
            get
            {
                return _DataTool04;
            }
            set
            {
                OnDataTool04Changing(value);
                ReportPropertyChanging("DataTool04");
                _DataTool04 = StructuralObject.SetValidValue(value, true, "DataTool04");
                ReportPropertyChanged("DataTool04");
                OnDataTool04Changed();
            }
        }
        private global::System.String _DataTool04;
        partial void OnDataTool04Changing(global::System.String value);
        partial void OnDataTool04Changed();
    
        /// <summary>
        /// There are no comments for Property DataTool05 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool05
        {
            get
            {
                return _DataTool05;
            }
            set
            {
                OnDataTool05Changing(value);
                ReportPropertyChanging("DataTool05");
                _DataTool05 = StructuralObject.SetValidValue(value, true, "DataTool05");
                ReportPropertyChanged("DataTool05");
                OnDataTool05Changed();
            }
        }
        private global::System.String _DataTool05;
        partial void OnDataTool05Changing(global::System.String value);
        partial void OnDataTool05Changed();
    
        /// <summary>
        /// There are no comments for Property DataTool06 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool06
        {
            get
            {
                return _DataTool06;
            }
            set
            {
                OnDataTool06Changing(value);
                ReportPropertyChanging("DataTool06");
                _DataTool06 = StructuralObject.SetValidValue(value, true, "DataTool06");
                ReportPropertyChanged("DataTool06");
                OnDataTool06Changed();
            }
        }
        private global::System.String _DataTool06;
        partial void OnDataTool06Changing(global::System.String value);
        partial void OnDataTool06Changed();
    
        /// <summary>
        /// There are no comments for Property DataTool07 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool07
        {
            get
            {
                return _DataTool07;
            }
            set
            {
                OnDataTool07Changing(value);
                ReportPropertyChanging("DataTool07");
                _DataTool07 = StructuralObject.SetValidValue(value, true, "DataTool07");
                ReportPropertyChanged("DataTool07");
                OnDataTool07Changed();
            }
        }
        private global::System.String _DataTool07;
        partial void OnDataTool07Changing(global::System.String value);
        partial void OnDataTool07Changed();
    
        /// <summary>
        /// There are no comments for Property DataTool08 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool08
        {
            get
            {
                return _DataTool08;
            }
            set
            {
                OnDataTool08Changing(value);
                ReportPropertyChanging("DataTool08");
                _DataTool08 = StructuralObject.SetValidValue(value, true, "DataTool08");
                ReportPropertyChanged("DataTool08");
                OnDataTool08Changed();
            }
        }
        private global::System.String _DataTool08;
        partial void OnDataTool08Changing(global::System.String value);
        partial void OnDataTool08Changed();
    
        /// <summary>
        /// There are no comments for Property DataTool09 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool09
        {
            get
            {
                return _DataTool09;
            }
            set
            {
                OnDataTool09Changing(value);
                ReportPropertyChanging("DataTool09");
                _DataTool09 = StructuralObject.SetValidValue(value, true, "DataTool09");
                ReportPropertyChanged("DataTool09");
                OnDataTool09Changed();
            }
        }
        private global::System.String _DataTool09;
        partial void OnDataTool09Changing(global::System.String value);
        partial void OnDataTool09Changed();
    
        /// <summary>
        /// There are no comments for Property DataTool10 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool10
        {
            get
            {
                return _DataTool10;
            }
            set
            {
                OnDataTool10Changing(value);
                ReportPropertyChanging("DataTool10");
                _DataTool10 = StructuralObject.SetValidValue(value, true, "DataTool10");
                ReportPropertyChanged("DataTool10");
                OnDataTool10Changed();
            }
        }
        private global::System.String _DataTool10;
        partial void OnDataTool10Changing(global::System.String value);
        partial void OnDataTool10Changed();
    
        /// <summary>
        /// There are no comments for Property DataTool11 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool11
        {
            get
            {
                return _DataTool11;
            }
            set
            {
                OnDataTool11Changing(value);
                ReportPropertyChanging("DataTool11");
                _DataTool11 = StructuralObject.SetValidValue(value, true, "DataTool11");
                ReportPropertyChanged("DataTool11");
                OnDataTool11Changed();
            }
        }
        private global::System.String _DataTool11;
        partial void OnDataTool11Changing(global::System.String value);
        partial void OnDataTool11Changed();
    
        /// <summary>
        /// There are no comments for Property DataTool12 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool12
        {
            get
            {
                return _DataTool12;
            }
            set
            {
                OnDataTool12Changing(value);
                ReportPropertyChanging("DataTool12");
                _DataTool12 = StructuralObject.SetValidValue(value, true, "DataTool12");
                ReportPropertyChanged("DataTool12");
                OnDataTool12Changed();
            }
        }
        private global::System.String _DataTool12;
        partial void OnDataTool12Changing(global::System.String value);
        partial void OnDataTool12Changed();
    
        /// <summary>
        /// There are no comments for Property DataTool13 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool13
        {
            get
            {
                return _DataTool13;
            }
            set
            {
                OnDataTool13Changing(value);
                ReportPropertyChanging("DataTool13");
                _DataTool13 = StructuralObject.SetValidValue(value, true, "DataTool13");
                ReportPropertyChanged("DataTool13");
                OnDataTool13Changed();
            }
        }
        private global::System.String _DataTool13;
        partial void OnDataTool13Changing(global::System.String value);
        partial void OnDataTool13Changed();
    
        /// <summary>
        /// There are no comments for Property DataTool14 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool14
        {
            get
            {
                return _DataTool14;
            }
            set
            {
                OnDataTool14Changing(value);
                ReportPropertyChanging("DataTool14");
                _DataTool14 = StructuralObject.SetValidValue(value, true, "DataTool14");
                ReportPropertyChanged("DataTool14");
                OnDataTool14Changed();
            }
        }
        private global::System.String _DataTool14;
        partial void OnDataTool14Changing(global::System.String value);
        partial void OnDataTool14Changed();
    
        /// <summary>
        /// There are no comments for Property DataTool15 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool15
        {
            get
            {
                return _DataTool15;
            }
            set
            {
                OnDataTool15Changing(value);
                ReportPropertyChanging("DataTool15");
                _DataTool15 = StructuralObject.SetValidValue(value, true, "DataTool15");
                ReportPropertyChanged("DataTool15");
                OnDataTool15Changed();
            }
        }
        private global::System.String _DataTool15;
        partial void OnDataTool15Changing(global::System.String value);
        partial void OnDataTool15Changed();
    
        /// <summary>
        /// There are no comments for Property DataTool16 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool16
        {
            get
            {
                return _DataTool16;
            }
            set
            {
                OnDataTool16Changing(value);
                ReportPropertyChanging("DataTool16");
                _DataTool16 = StructuralObject.SetValidValue(value, true, "DataTool16");
                ReportPropertyChanged("DataTool16");
                OnDataTool16Changed();
            }
        }
        private global::System.String _DataTool16;
        partial void OnDataTool16Changing(global::System.String value);
        partial void OnDataTool16Changed();
    
        /// <summary>
        /// There are no comments for Property DataTool17 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool17
        {
            get
            {
                return _DataTool17;
            }
            set
            {
                OnDataTool17Changing(value);
                ReportPropertyChanging("DataTool17");
                _DataTool17 = StructuralObject.SetValidValue(value, true, "DataTool17");
                ReportPropertyChanged("DataTool17");
                OnDataTool17Changed();
            }
        }
        private global::System.String _DataTool17;
        partial void OnDataTool17Changing(global::System.String value);
        partial void OnDataTool17Changed();
    
        /// <summary>
        /// There are no comments for Property DataTool18 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool18
        {
            get
            {
                return _DataTool18;
            }
            set
            {
                OnDataTool18Changing(value);
                ReportPropertyChanging("DataTool18");
                _DataTool18 = StructuralObject.SetValidValue(value, true, "DataTool18");
                ReportPropertyChanged("DataTool18");
                OnDataTool18Changed();
            }
        }
        private global::System.String _DataTool18;
        partial void OnDataTool18Changing(global::System.String value);
        partial void OnDataTool18Changed();
    
        /// <summary>
        /// There are no comments for Property DataTool19 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool19
        {
            get
            {
                return _DataTool19;
            }
            set
            {
                OnDataTool19Changing(value);
                ReportPropertyChanging("DataTool19");
                _DataTool19 = StructuralObject.SetValidValue(value, true, "DataTool19");
                ReportPropertyChanged("DataTool19");
                OnDataTool19Changed();
            }
        }
        private global::System.String _DataTool19;
        partial void OnDataTool19Changing(global::System.String value);
        partial void OnDataTool19Changed();
    
        /// <summary>
        /// There are no comments for Property DataTool20 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DataTool20
        {
            get
            {
                return _DataTool20;
            }
            set
            {
                OnDataTool20Changing(value);
                ReportPropertyChanging("DataTool20");
                _DataTool20 = StructuralObject.SetValidValue(value, true, "DataTool20");
                ReportPropertyChanged("DataTool20");
                OnDataTool20Changed();
            }
        }
        private global::System.String _DataTool20;
        partial void OnDataTool20Changing(global::System.String value);
        partial void OnDataTool20Changed();
    
        /// <summary>
        /// There are no comments for Property LastArticleUpdateDate in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> LastArticleUpdateDate
        {
            get
            {
                return _LastArticleUpdateDate;
            }
            set
            {
                OnLastArticleUpdateDateChanging(value);
                ReportPropertyChanging("LastArticleUpdateDate");
                _LastArticleUpdateDate = StructuralObject.SetValidValue(value, "LastArticleUpdateDate");
                ReportPropertyChanged("LastArticleUpdateDate");
                OnLastArticleUpdateDateChanged();
            }
        }
        private Nullable<global::System.DateTime> _LastArticleUpdateDate;
        partial void OnLastArticleUpdateDateChanging(Nullable<global::System.DateTime> value);
        partial void OnLastArticleUpdateDateChanged();
    
        /// <summary>
        /// There are no comments for Property ArticlePart01 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String ArticlePart01
        {
            get
            {
                return _ArticlePart01;
            }
            set
            {
                OnArticlePart01Changing(value);
                ReportPropertyChanging("ArticlePart01");
                _ArticlePart01 = StructuralObject.SetValidValue(value, true, "ArticlePart01");
                ReportPropertyChanged("ArticlePart01");
                OnArticlePart01Changed();
            }
        }
        private global::System.String _ArticlePart01;
        partial void OnArticlePart01Changing(global::System.String value);
        partial void OnArticlePart01Changed();
    
        /// <summary>
        /// There are no comments for Property ArticlePart02 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String ArticlePart02
        {
            get
            {
                return _ArticlePart02;
            }
            set
            {
                OnArticlePart02Changing(value);
                ReportPropertyChanging("ArticlePart02");
                _ArticlePart02 = StructuralObject.SetValidValue(value, true, "ArticlePart02");
                ReportPropertyChanged("ArticlePart02");
                OnArticlePart02Changed();
            }
        }
        private global::System.String _ArticlePart02;
        partial void OnArticlePart02Changing(global::System.String value);
        partial void OnArticlePart02Changed();
    
        /// <summary>
        /// There are no comments for Property ArticlePart03 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String ArticlePart03
        {
            get
            {
                return _ArticlePart03;
            }
            set
            {
                OnArticlePart03Changing(value);
                ReportPropertyChanging("ArticlePart03");
                _ArticlePart03 = StructuralObject.SetValidValue(value, true, "ArticlePart03");
                ReportPropertyChanged("ArticlePart03");
                OnArticlePart03Changed();
            }
        }
        private global::System.String _ArticlePart03;
        partial void OnArticlePart03Changing(global::System.String value);
        partial void OnArticlePart03Changed();
    
        /// <summary>
        /// There are no comments for Property ArticlePart04 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String ArticlePart04
        {
            get
            {
                return _ArticlePart04;
            }
            set
            {
                OnArticlePart04Changing(value);
                ReportPropertyChanging("ArticlePart04");
                _ArticlePart04 = StructuralObject.SetValidValue(value, true, "ArticlePart04");
                ReportPropertyChanged("ArticlePart04");
                OnArticlePart04Changed();
            }
        }
        private global::System.String _ArticlePart04;
        partial void OnArticlePart04Changing(global::System.String value);
        partial void OnArticlePart04Changed();
    
        /// <summary>
        /// There are no comments for Property ArticlePart05 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String ArticlePart05
        {
            get
            {
                return _ArticlePart05;
            }
            set
            {
                OnArticlePart05Changing(value);
                ReportPropertyChanging("ArticlePart05");
                _ArticlePart05 = StructuralObject.SetValidValue(value, true, "ArticlePart05");
                ReportPropertyChanged("ArticlePart05");
                OnArticlePart05Changed();
            }
        }
        private global::System.String _ArticlePart05;
        partial void OnArticlePart05Changing(global::System.String value);
        partial void OnArticlePart05Changed();
    
        /// <summary>
        /// There are no comments for Property ArticlePart06 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String ArticlePart06
        {
            get
            {
                return _ArticlePart06;
            }
            set
            {
                OnArticlePart06Changing(value);
                ReportPropertyChanging("ArticlePart06");
                _ArticlePart06 = StructuralObject.SetValidValue(value, true, "ArticlePart06");
                ReportPropertyChanged("ArticlePart06");
                OnArticlePart06Changed();
            }
        }
        private global::System.String _ArticlePart06;
        partial void OnArticlePart06Changing(global::System.String value);
        partial void OnArticlePart06Changed();
    
        /// <summary>
        /// There are no comments for Property ArticlePart07 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String ArticlePart07
        {
            get
            {
                return _ArticlePart07;
            }
            set
            {
                OnArticlePart07Changing(value);
                ReportPropertyChanging("ArticlePart07");
                _ArticlePart07 = StructuralObject.SetValidValue(value, true, "ArticlePart07");
                ReportPropertyChanged("ArticlePart07");
                OnArticlePart07Changed();
            }
        }
        private global::System.String _ArticlePart07;
        partial void OnArticlePart07Changing(global::System.String value);
        partial void OnArticlePart07Changed();
    
        /// <summary>
        /// There are no comments for Property ArticlePart08 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String ArticlePart08
        {
            get
            {
                return _ArticlePart08;
            }
            set
            {
                OnArticlePart08Changing(value);
                ReportPropertyChanging("ArticlePart08");
                _ArticlePart08 = StructuralObject.SetValidValue(value, true, "ArticlePart08");
                ReportPropertyChanged("ArticlePart08");
                OnArticlePart08Changed();
            }
        }
        private global::System.String _ArticlePart08;
        partial void OnArticlePart08Changing(global::System.String value);
        partial void OnArticlePart08Changed();
    
        /// <summary>
        /// There are no comments for Property ArticlePart09 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String ArticlePart09
        {
            get
            {
                return _ArticlePart09;
            }
            set
            {
                OnArticlePart09Changing(value);
                ReportPropertyChanging("ArticlePart09");
                _ArticlePart09 = StructuralObject.SetValidValue(value, true, "ArticlePart09");
                ReportPropertyChanged("ArticlePart09");
                OnArticlePart09Changed();
            }
        }
        private global::System.String _ArticlePart09;
        partial void OnArticlePart09Changing(global::System.String value);
        partial void OnArticlePart09Changed();
    
        /// <summary>
        /// There are no comments for Property ArticlePart10 in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String ArticlePart10
        {
            get
            {
                return _ArticlePart10;
            }
            set
            {
                OnArticlePart10Changing(value);
                ReportPropertyChanging("ArticlePart10");
                _ArticlePart10 = StructuralObject.SetValidValue(value, true, "ArticlePart10");
                ReportPropertyChanged("ArticlePart10");
                OnArticlePart10Changed();
            }
        }
        private global::System.String _ArticlePart10;
        partial void OnArticlePart10Changing(global::System.String value);
        partial void OnArticlePart10Changed();
    
        /// <summary>
        /// There are no comments for Property TMSSettingsHistoryID in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 TMSSettingsHistoryID
        {
            get
            {
                return _TMSSettingsHistoryID;
            }
            set
            {
                if (_TMSSettingsHistoryID != value)
                {
                    OnTMSSettingsHistoryIDChanging(value);
                    ReportPropertyChanging("TMSSettingsHistoryID");
                    _TMSSettingsHistoryID = StructuralObject.SetValidValue(value, "TMSSettingsHistoryID");
                    ReportPropertyChanged("TMSSettingsHistoryID");
                    OnTMSSettingsHistoryIDChanged();
                }
            }
        }
        private global::System.Int32 _TMSSettingsHistoryID;
        partial void OnTMSSettingsHistoryIDChanging(global::System.Int32 value);
        partial void OnTMSSettingsHistoryIDChanged();

        #endregion

    }
}
