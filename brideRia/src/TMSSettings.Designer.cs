using System;
using System.Data.Objects.DataClasses;

namespace brideRia
{
    #region Entities
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [Serializable()]
    [System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="TMSSettings")]
    [System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    public partial class TMSSettings : System.Data.Objects.DataClasses.EntityObject
    {
        #region Factory Method
        
        /// <summary>
        /// Create a new TMSSettings object.
        /// </summary>
        /// <param name="tMSSettingsID">Initial value of the TMSSettingsID property.</param>
        /// <param name="machineName">Initial value of the MachineName property.</param>
        /// <param name="toolNr">Initial value of the ToolNr property.</param>
        public static TMSSettings CreateTMSSettings(int tMSSettingsID, global::System.String machineName, global::System.String toolNr)
        {
            TMSSettings tMSSettings = new TMSSettings();
            tMSSettings.TMSSettingsID = tMSSettingsID;
            tMSSettings.MachineName = machineName;
            tMSSettings.ToolNr = toolNr;
            return tMSSettings;
        }

        #endregion

        #region Primitive Properties
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [System.Runtime.Serialization.DataMemberAttribute()]
        public int TMSSettingsID
        {
            get
            {
                return _TMSSettingsID;
            }
            set
            {
                if (_TMSSettingsID != value)
                {
                    OnTMSSettingsIDChanging(value);
                    ReportPropertyChanging("TMSSettingsID");
                    _TMSSettingsID = StructuralObject.SetValidValue(value, "TMSSettingsID");
                    ReportPropertyChanged("TMSSettingsID");
                    OnTMSSettingsIDChanged();
                }
            }
        }
        private int _TMSSettingsID;
        partial void OnTMSSettingsIDChanging(int value);
        partial void OnTMSSettingsIDChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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
        /// No Metadata Documentation available.
        /// </summary>
        [System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [System.Runtime.Serialization.DataMemberAttribute()]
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

        #endregion
    
    }

    #endregion

    
}
