/*
 * Maps the MaintenanceMap entity of the IcamNet_Model conceptual model onto a change-tracked
 * Entity Framework EntityObject. Its scalar setters share one pattern: notify the change tracker,
 * validate through StructuralObject.SetValidValue, then notify again. Only the key setter skips
 * the write when the value is unchanged. A map holds a name, a year, a type code and optional
 * dates. Through the RelationshipManager it exposes two collections, the Counter and
 * MaintenanceProcedure rows on the far side of their foreign-key associations. The static factory
 * creates a detached instance holding every required value.
 */
namespace brideRia
{
    #region Enumeraciones

    #endregion
    
    #region Entidades
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="MaintenanceMap")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public class MaintenanceMap : global::System.Data.Objects.DataClasses.EntityObject
    {
        #region Factoría
        
        /// <summary>
        /// Crear un nuevo objeto MaintenanceMap.
        /// </summary>
        /// <param name="maintenanceMapID">Valor inicial de la propiedad MaintenanceMapID.</param>
        /// <param name="maintenanceMapName">Valor inicial de la propiedad MaintenanceMapName.</param>
        /// <param name="year">Valor inicial de la propiedad Year.</param>
        /// <param name="maintenanceType">Valor inicial de la propiedad MaintenanceType.</param>
        public static MaintenanceMap CreateMaintenanceMap(global::System.Int32 maintenanceMapID, global::System.String maintenanceMapName, global::System.Int32 year, global::System.Int32 maintenanceType)
        {
            // Sets only the four columns that cannot be null, going through the setters.
            // Description, BeginDate and EndDate stay null, and both related collections start
            // empty. A null maintenanceMapName throws during construction, so no half-built map is
            // returned.
            MaintenanceMap maintenanceMap = new MaintenanceMap();
            maintenanceMap.MaintenanceMapID = maintenanceMapID;
            maintenanceMap.MaintenanceMapName = maintenanceMapName;
            maintenanceMap.Year = year;
            maintenanceMap.MaintenanceType = maintenanceType;
            return maintenanceMap;
        }

        #endregion

        #region Propiedades primitivas
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Int32 MaintenanceMapID
        {
            get
            {
                return _MaintenanceMapID;
            }
            set
            {
                // Skips notifications when the key is unchanged. For a new instance whose field is
                // still 0, passing 0 reports nothing, while passing 12 runs the full write.
                if (_MaintenanceMapID != value)
                {
                    ReportPropertyChanging("MaintenanceMapID");
                    _MaintenanceMapID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "MaintenanceMapID");
                    ReportPropertyChanged("MaintenanceMapID");
                }
            }
        }
        private global::System.Int32 _MaintenanceMapID;
            
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String MaintenanceMapName
        {
            get
            {
                return _MaintenanceMapName;
            }
            set
            {
                ReportPropertyChanging("MaintenanceMapName");
                // Non-nullable string. Passing false to SetValidValue makes a null value throw a
                // ConstraintException; empty strings pass.
                _MaintenanceMapName = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "MaintenanceMapName");
                ReportPropertyChanged("MaintenanceMapName");
            }
        }
        private global::System.String _MaintenanceMapName;
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String Description
        {
            get
            {
                return _Description;
            }
            set
            {
                ReportPropertyChanging("Description");
                // Here true is passed, so Description accepts null, which the factory relies on
                // when it leaves the column unset.
                _Description = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Description");
                ReportPropertyChanged("Description");
            }
        }
        private global::System.String _Description;
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Int32 Year
        {
            get
            {
                return _Year;
            }
            set
            {
                ReportPropertyChanging("Year");
                // Any Int32 is accepted. No calendar range is checked, so values such as 0 or
                // negative numbers are stored as given.
                _Year = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Year");
                ReportPropertyChanged("Year");
            }
        }
        private global::System.Int32 _Year;
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Int32 MaintenanceType
        {
            get
            {
                return _MaintenanceType;
            }
            set
            {
                ReportPropertyChanging("MaintenanceType");
                // An integer code stored as given. This class gives no meaning to its values and
                // has no matching enum; the Enumeraciones region is empty.
                _MaintenanceType = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "MaintenanceType");
                ReportPropertyChanged("MaintenanceType");
            }
        }
        private global::System.Int32 _MaintenanceType;
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.DateTime> BeginDate
        {
            get
            {
                return _BeginDate;
            }
            set
            {
                ReportPropertyChanging("BeginDate");
                // Nullable DateTime, so null means no begin date has been set. Its value is not
                // compared with EndDate here.
                _BeginDate = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "BeginDate");
                ReportPropertyChanged("BeginDate");
            }
        }
        private global::System.Nullable<global::System.DateTime> _BeginDate;
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.DateTime> EndDate
        {
            get
            {
                return _EndDate;
            }
            set
            {
                ReportPropertyChanging("EndDate");
                // Nullable DateTime. Any ordering rule between BeginDate and EndDate is left to
                // callers.
                _EndDate = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "EndDate");
                ReportPropertyChanged("EndDate");
            }
        }
        private global::System.Nullable<global::System.DateTime> _EndDate;

        #endregion

        #region Propiedades de navegación
    
        /// <summary>
        /// No se han documentado metadatos disponibles.
        /// </summary>
        [global::System.Xml.Serialization.XmlIgnoreAttribute()]
        [global::System.Xml.Serialization.SoapIgnoreAttribute()]
        [global::System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Counter_MaintenanceMap", "Counter")]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Data.Objects.DataClasses.EntityCollection<Counter> Counter
        {
            get
            {
                // Returns the Counter collection held by the RelationshipManager for
                // FK_Counter_MaintenanceMap. Adding a Counter here links it to this map, and
                // removing one unlinks it. The collection is reached through the manager on every
                // call, so it is not tied to a field of this class.
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<Counter>("IcamNet_Model.FK_Counter_MaintenanceMap", "Counter");
            }
            set
            {
                // A null collection is ignored and the current one stays. A non-null
                // EntityCollection, for example from deserialization, is installed as this map's
                // Counter end.
                if ((value != null))
                {
                    ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<Counter>("IcamNet_Model.FK_Counter_MaintenanceMap", "Counter", value);
                }
            }
        }

        /// <summary>
        /// No se han documentado metadatos disponibles.
        /// </summary>
        [global::System.Xml.Serialization.XmlIgnoreAttribute()]
        [global::System.Xml.Serialization.SoapIgnoreAttribute()]
        [global::System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_MaintenanceProcedure_MaintenanceMap", "MaintenanceProcedure")]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Data.Objects.DataClasses.EntityCollection<MaintenanceProcedure> MaintenanceProcedure
        {
            get
            {
                // Many side of FK_MaintenanceProcedure_MaintenanceMap. It works like Counter, and
                // its role string must match the model's MaintenanceProcedure role.
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<MaintenanceProcedure>("IcamNet_Model.FK_MaintenanceProcedure_MaintenanceMap", "MaintenanceProcedure");
            }
            set
            {
                if ((value != null))
                {
                    ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<MaintenanceProcedure>("IcamNet_Model.FK_MaintenanceProcedure_MaintenanceMap", "MaintenanceProcedure", value);
                }
            }
        }

        #endregion
    }

    #endregion
    
}
