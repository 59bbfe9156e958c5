/*
 * Maps the MaintenanceMapGeneration entity of the IcamNet_Model conceptual model onto a
 * change-tracked Entity Framework EntityObject. Every property is a scalar column backed by a
 * private field. Every setter notifies the change tracker before and after a
 * StructuralObject.SetValidValue write. This entity has no navigation properties: it refers to a
 * map only through the plain integer MaintenanceMapID. The static factory fills every column,
 * because none of them is nullable.
 */
namespace brideRia
{
    #region Enumeraciones

    #endregion
    
    #region Entidades
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="MaintenanceMapGeneration")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public class MaintenanceMapGeneration : global::System.Data.Objects.DataClasses.EntityObject
    {
        #region Factoría
        
        /// <summary>
        /// Crear un nuevo objeto MaintenanceMapGeneration.
        /// </summary>
        /// <param name="maintenanceMapGenerationID">Valor inicial de la propiedad MaintenanceMapGenerationID.</param>
        /// <param name="maintenanceMapID">Valor inicial de la propiedad MaintenanceMapID.</param>
        /// <param name="generationTag">Valor inicial de la propiedad GenerationTag.</param>
        /// <param name="beginDate">Valor inicial de la propiedad BeginDate.</param>
        /// <param name="endDate">Valor inicial de la propiedad EndDate.</param>
        public static MaintenanceMapGeneration CreateMaintenanceMapGeneration(global::System.Int32 maintenanceMapGenerationID, global::System.Int32 maintenanceMapID, global::System.DateTime generationTag, global::System.DateTime beginDate, global::System.DateTime endDate)
        {
            // All five columns cannot be null, so the factory takes every one of them. None of the
            // DateTime values is checked against the others, and all of them pass through the
            // setters with their notifications.
            MaintenanceMapGeneration maintenanceMapGeneration = new MaintenanceMapGeneration();
            maintenanceMapGeneration.MaintenanceMapGenerationID = maintenanceMapGenerationID;
            maintenanceMapGeneration.MaintenanceMapID = maintenanceMapID;
            maintenanceMapGeneration.GenerationTag = generationTag;
            maintenanceMapGeneration.BeginDate = beginDate;
            maintenanceMapGeneration.EndDate = endDate;
            return maintenanceMapGeneration;
        }

        #endregion

        #region Propiedades primitivas
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Int32 MaintenanceMapGenerationID
        {
            get
            {
                return _MaintenanceMapGenerationID;
            }
            set
            {
                // Key guard. Assigning the value already held, such as 0 on a new instance,
                // reports nothing; only a different value reaches the tracker.
                if (_MaintenanceMapGenerationID != value)
                {
                    ReportPropertyChanging("MaintenanceMapGenerationID");
                    _MaintenanceMapGenerationID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "MaintenanceMapGenerationID");
                    ReportPropertyChanged("MaintenanceMapGenerationID");
                }
            }
        }
        private global::System.Int32 _MaintenanceMapGenerationID;
            
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Int32 MaintenanceMapID
        {
            get
            {
                return _MaintenanceMapID;
            }
            set
            {
                // A plain integer column with no navigation property here. Changing it updates
                // only this number, and it does not load or verify any MaintenanceMap with that
                // ID.
                ReportPropertyChanging("MaintenanceMapID");
                _MaintenanceMapID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "MaintenanceMapID");
                ReportPropertyChanged("MaintenanceMapID");
            }
        }
        private global::System.Int32 _MaintenanceMapID;
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.DateTime GenerationTag
        {
            get
            {
                return _GenerationTag;
            }
            set
            {
                // A non-nullable DateTime, so an instance built without the factory reads
                // DateTime.MinValue until it is set. SetValidValue receives no nullability flag
                // for this value type.
                ReportPropertyChanging("GenerationTag");
                _GenerationTag = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "GenerationTag");
                ReportPropertyChanged("GenerationTag");
            }
        }
        private global::System.DateTime _GenerationTag;
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.DateTime BeginDate
        {
            get
            {
                return _BeginDate;
            }
            set
            {
                // Required DateTime. It has the same default and write sequence as GenerationTag.
                ReportPropertyChanging("BeginDate");
                _BeginDate = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "BeginDate");
                ReportPropertyChanged("BeginDate");
            }
        }
        private global::System.DateTime _BeginDate;
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.DateTime EndDate
        {
            get
            {
                return _EndDate;
            }
            set
            {
                // Required DateTime. It is stored independently of BeginDate, and no ordering is
                // checked here.
                ReportPropertyChanging("EndDate");
                _EndDate = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "EndDate");
                ReportPropertyChanged("EndDate");
            }
        }
        private global::System.DateTime _EndDate;

        #endregion

    }

    #endregion
    
}
