/*
 * Maps the MaintenanceOperation_MaintenanceProcedure link entity of the IcamNet_Model conceptual
 * model onto a change-tracked Entity Framework EntityObject. Each instance joins one
 * MaintenanceOperation to one MaintenanceProcedure and carries its own integer key and an optional
 * Position. Both ends are single-valued references kept by the RelationshipManager. Their
 * collection ends live on the other classes, for example
 * MaintenanceOperation.MaintenanceOperation_MaintenanceProcedure. The factory sets only the key,
 * so callers assign both references before the row describes a real pairing.
 */
namespace brideRia
{
    #region Enumeraciones

    #endregion
    
    #region Entidades
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="MaintenanceOperation_MaintenanceProcedure")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public class MaintenanceOperation_MaintenanceProcedure : global::System.Data.Objects.DataClasses.EntityObject
    {
        #region Factoría
        
        /// <summary>
        /// Crear un nuevo objeto MaintenanceOperation_MaintenanceProcedure.
        /// </summary>
        /// <param name="maiOpe_MaiPro_ID">Valor inicial de la propiedad MaiOpe_MaiPro_ID.</param>
        public static MaintenanceOperation_MaintenanceProcedure CreateMaintenanceOperation_MaintenanceProcedure(global::System.Int32 maiOpe_MaiPro_ID)
        {
            // Only the key is required. Position stays null, and both references are empty until
            // they are assigned through the navigation properties or their Reference counterparts.
            MaintenanceOperation_MaintenanceProcedure maintenanceOperation_MaintenanceProcedure = new MaintenanceOperation_MaintenanceProcedure();
            maintenanceOperation_MaintenanceProcedure.MaiOpe_MaiPro_ID = maiOpe_MaiPro_ID;
            return maintenanceOperation_MaintenanceProcedure;
        }

        #endregion

        #region Propiedades primitivas
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Int32 MaiOpe_MaiPro_ID
        {
            get
            {
                return _MaiOpe_MaiPro_ID;
            }
            set
            {
                // Equality guard on the key. Assigning 0 to a new instance reports nothing; any
                // other value goes through both change notifications.
                if (_MaiOpe_MaiPro_ID != value)
                {
                    ReportPropertyChanging("MaiOpe_MaiPro_ID");
                    _MaiOpe_MaiPro_ID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "MaiOpe_MaiPro_ID");
                    ReportPropertyChanged("MaiOpe_MaiPro_ID");
                }
            }
        }
        private global::System.Int32 _MaiOpe_MaiPro_ID;
            
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Int32> Position
        {
            get
            {
                return _Position;
            }
            set
            {
                ReportPropertyChanging("Position");
                // Nullable Int32 stored as given. Null means no position is set, and no uniqueness
                // or ordering among the link rows is checked here.
                _Position = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Position");
                ReportPropertyChanged("Position");
            }
        }
        private global::System.Nullable<global::System.Int32> _Position;

        #endregion

        #region Propiedades de navegación
    
        /// <summary>
        /// No se han documentado metadatos disponibles.
        /// </summary>
        [global::System.Xml.Serialization.XmlIgnoreAttribute()]
        [global::System.Xml.Serialization.SoapIgnoreAttribute()]
        [global::System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_MaintenanceOperation_MaintenanceProcedure_MaintenanceOperation", "MaintenanceOperation")]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public MaintenanceOperation MaintenanceOperation
        {
            get
            {
                // Reads the operation at the single-valued end of
                // FK_MaintenanceOperation_MaintenanceProcedure_MaintenanceOperation. The result is
                // null when none is loaded or assigned. Setting it links this row to that
                // operation, and within a context the row then shows up in that operation's link
                // collection.
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<MaintenanceOperation>("IcamNet_Model.FK_MaintenanceOperation_MaintenanceProcedure_MaintenanceOperation", "MaintenanceOperation").Value;
            }
            set
            {
                ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<MaintenanceOperation>("IcamNet_Model.FK_MaintenanceOperation_MaintenanceProcedure_MaintenanceOperation", "MaintenanceOperation").Value = value;
            }
        }
        /// <summary>
        /// Navegar a través de esta propiedad para obtener el identificador del objeto al que se hace referencia.
        /// Selecciónelo en una consulta para cargar el objeto MaintenanceOperation_MaintenanceProcedure.
        /// Para modificar el valor de la propiedad, modifique la propiedad MaintenanceOperationReference en su lugar.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Data.Objects.DataClasses.EntityReference<MaintenanceOperation> MaintenanceOperationReference
        {
            get
            {
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<MaintenanceOperation>("IcamNet_Model.FK_MaintenanceOperation_MaintenanceProcedure_MaintenanceOperation", "MaintenanceOperation");
            }
            set
            {
                // A null assignment leaves the current reference in place. A non-null
                // EntityReference is installed as this row's MaintenanceOperation end, sharing
                // state with the MaintenanceOperation property above.
                if ((value != null))
                {
                    ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<MaintenanceOperation>("IcamNet_Model.FK_MaintenanceOperation_MaintenanceProcedure_MaintenanceOperation", "MaintenanceOperation", value);
                }
            }
        }

        /// <summary>
        /// No se han documentado metadatos disponibles.
        /// </summary>
        [global::System.Xml.Serialization.XmlIgnoreAttribute()]
        [global::System.Xml.Serialization.SoapIgnoreAttribute()]
        [global::System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_MaintenanceOperation_MaintenanceProcedure_MaintenanceProcedure", "MaintenanceProcedure")]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public MaintenanceProcedure MaintenanceProcedure
        {
            get
            {
                // Reads the procedure end through a different association,
                // FK_MaintenanceOperation_MaintenanceProcedure_MaintenanceProcedure. Setting the
                // procedure and setting the operation are independent, and each must be done to
                // complete the link.
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<MaintenanceProcedure>("IcamNet_Model.FK_MaintenanceOperation_MaintenanceProcedure_MaintenanceProcedure", "MaintenanceProcedure").Value;
            }
            set
            {
                ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<MaintenanceProcedure>("IcamNet_Model.FK_MaintenanceOperation_MaintenanceProcedure_MaintenanceProcedure", "MaintenanceProcedure").Value = value;
            }
        }
        /// <summary>
        /// Navegar a través de esta propiedad para obtener el identificador del objeto al que se hace referencia.
        /// Selecciónelo en una consulta para cargar el objeto MaintenanceOperation_MaintenanceProcedure.
        /// Para modificar el valor de la propiedad, modifique la propiedad MaintenanceProcedureReference en su lugar.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Data.Objects.DataClasses.EntityReference<MaintenanceProcedure> MaintenanceProcedureReference
        {
            get
            {
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<MaintenanceProcedure>("IcamNet_Model.FK_MaintenanceOperation_MaintenanceProcedure_MaintenanceProcedure", "MaintenanceProcedure");
            }
            set
            {
                // As with MaintenanceOperationReference, null is skipped and a non-null reference
                // becomes this row's MaintenanceProcedure end.
                if ((value != null))
                {
                    ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<MaintenanceProcedure>("IcamNet_Model.FK_MaintenanceOperation_MaintenanceProcedure_MaintenanceProcedure", "MaintenanceProcedure", value);
                }
            }
        }

        #endregion
    }

    #endregion
    
}
