/*
 * Maps the MaintenanceOperation entity of the IcamNet_Model conceptual model onto a change-tracked
 * Entity Framework EntityObject. Scalar values live in private fields. Each setter surrounds a
 * StructuralObject.SetValidValue write with change notifications, and only the key setter skips
 * the write when the value is unchanged. Three collection navigation properties reach, through the
 * RelationshipManager, the link entities that tie an operation to consumables, tools and
 * maintenance procedures. The static factory builds a detached operation holding its required
 * values.
 */
namespace brideRia
{
    #region Enumeraciones

    #endregion
    
    #region Entidades
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="MaintenanceOperation")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public class MaintenanceOperation : global::System.Data.Objects.DataClasses.EntityObject
    {
        #region Factoría
        
        /// <summary>
        /// Crear un nuevo objeto MaintenanceOperation.
        /// </summary>
        /// <param name="maintenanceOperationID">Valor inicial de la propiedad MaintenanceOperationID.</param>
        /// <param name="maintenanceOperationName">Valor inicial de la propiedad MaintenanceOperationName.</param>
        /// <param name="duration">Valor inicial de la propiedad Duration.</param>
        /// <param name="needExtern">Valor inicial de la propiedad NeedExtern.</param>
        public static MaintenanceOperation CreateMaintenanceOperation(global::System.Int32 maintenanceOperationID, global::System.String maintenanceOperationName, global::System.Int32 duration, global::System.Boolean needExtern)
        {
            // Fills the key, the name, Duration and NeedExtern through their setters. Description
            // stays null and all three link collections start empty. A null name throws before the
            // object is returned.
            MaintenanceOperation maintenanceOperation = new MaintenanceOperation();
            maintenanceOperation.MaintenanceOperationID = maintenanceOperationID;
            maintenanceOperation.MaintenanceOperationName = maintenanceOperationName;
            maintenanceOperation.Duration = duration;
            maintenanceOperation.NeedExtern = needExtern;
            return maintenanceOperation;
        }

        #endregion

        #region Propiedades primitivas
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Int32 MaintenanceOperationID
        {
            get
            {
                return _MaintenanceOperationID;
            }
            set
            {
                // Only the key setter compares before writing. A new instance holds 0, so
                // assigning 0 reports no change, while assigning 3 notifies the tracker.
                if (_MaintenanceOperationID != value)
                {
                    ReportPropertyChanging("MaintenanceOperationID");
                    _MaintenanceOperationID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "MaintenanceOperationID");
                    ReportPropertyChanged("MaintenanceOperationID");
                }
            }
        }
        private global::System.Int32 _MaintenanceOperationID;
            
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String MaintenanceOperationName
        {
            get
            {
                return _MaintenanceOperationName;
            }
            set
            {
                ReportPropertyChanging("MaintenanceOperationName");
                // Passing false marks the name as required: a null value throws a
                // ConstraintException, and an empty string is stored.
                _MaintenanceOperationName = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "MaintenanceOperationName");
                ReportPropertyChanged("MaintenanceOperationName");
            }
        }
        private global::System.String _MaintenanceOperationName;
        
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
                // Passing true allows null, so Description can be cleared by assigning null.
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
        public global::System.Int32 Duration
        {
            get
            {
                return _Duration;
            }
            set
            {
                ReportPropertyChanging("Duration");
                // A required Int32 stored as given. No unit or range is enforced here, so 0 and
                // negative values are accepted.
                _Duration = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Duration");
                ReportPropertyChanged("Duration");
            }
        }
        private global::System.Int32 _Duration;
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Boolean NeedExtern
        {
            get
            {
                return _NeedExtern;
            }
            set
            {
                ReportPropertyChanging("NeedExtern");
                // A required Boolean that defaults to false until it is set. It is not read
                // anywhere else in this class.
                _NeedExtern = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "NeedExtern");
                ReportPropertyChanged("NeedExtern");
            }
        }
        private global::System.Boolean _NeedExtern;

        #endregion

        #region Propiedades de navegación
    
        /// <summary>
        /// No se han documentado metadatos disponibles.
        /// </summary>
        [global::System.Xml.Serialization.XmlIgnoreAttribute()]
        [global::System.Xml.Serialization.SoapIgnoreAttribute()]
        [global::System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Consumable_MaintenanceOperation_MaintenanceOperation", "Consumable_MaintenanceOperation")]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Data.Objects.DataClasses.EntityCollection<Consumable_MaintenanceOperation> Consumable_MaintenanceOperation
        {
            get
            {
                // The many side of FK_Consumable_MaintenanceOperation_MaintenanceOperation. Each
                // Consumable_MaintenanceOperation item is a link entity pointing back at this
                // operation. Adding an item here sets that relationship for it, and removing one
                // clears it. The association and role strings must match the model.
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<Consumable_MaintenanceOperation>("IcamNet_Model.FK_Consumable_MaintenanceOperation_MaintenanceOperation", "Consumable_MaintenanceOperation");
            }
            set
            {
                if ((value != null))
                {
                    ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<Consumable_MaintenanceOperation>("IcamNet_Model.FK_Consumable_MaintenanceOperation_MaintenanceOperation", "Consumable_MaintenanceOperation", value);
                }
            }
        }

        /// <summary>
        /// No se han documentado metadatos disponibles.
        /// </summary>
        [global::System.Xml.Serialization.XmlIgnoreAttribute()]
        [global::System.Xml.Serialization.SoapIgnoreAttribute()]
        [global::System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_MaintenanceOperation_MaintenanceProcedure_MaintenanceOperation", "MaintenanceOperation_MaintenanceProcedure")]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Data.Objects.DataClasses.EntityCollection<MaintenanceOperation_MaintenanceProcedure> MaintenanceOperation_MaintenanceProcedure
        {
            get
            {
                // Returns the link rows that connect this operation to maintenance procedures. The
                // MaintenanceOperation_MaintenanceProcedure class holds the other end of this
                // association as its MaintenanceOperation reference, so changing either side
                // changes the same relationship. A procedure is reached through a link row's
                // MaintenanceProcedure property, not directly from here.
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<MaintenanceOperation_MaintenanceProcedure>("IcamNet_Model.FK_MaintenanceOperation_MaintenanceProcedure_MaintenanceOperation", "MaintenanceOperation_MaintenanceProcedure");
            }
            set
            {
                if ((value != null))
                {
                    ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<MaintenanceOperation_MaintenanceProcedure>("IcamNet_Model.FK_MaintenanceOperation_MaintenanceProcedure_MaintenanceOperation", "MaintenanceOperation_MaintenanceProcedure", value);
                }
            }
        }

        /// <summary>
        /// No se han documentado metadatos disponibles.
        /// </summary>
        [global::System.Xml.Serialization.XmlIgnoreAttribute()]
        [global::System.Xml.Serialization.SoapIgnoreAttribute()]
        [global::System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Tool_MaintenanceOperation_MaintenanceOperation", "Tool_MaintenanceOperation")]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Data.Objects.DataClasses.EntityCollection<Tool_MaintenanceOperation> Tool_MaintenanceOperation
        {
            get
            {
                // Tool link rows, held on the many side of
                // FK_Tool_MaintenanceOperation_MaintenanceOperation. This collection follows the
                // same pattern as the consumable collection.
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<Tool_MaintenanceOperation>("IcamNet_Model.FK_Tool_MaintenanceOperation_MaintenanceOperation", "Tool_MaintenanceOperation");
            }
            set
            {
                // Null is ignored, so the current collection stays in place. A non-null collection
                // is installed as this operation's Tool_MaintenanceOperation end.
                if ((value != null))
                {
                    ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<Tool_MaintenanceOperation>("IcamNet_Model.FK_Tool_MaintenanceOperation_MaintenanceOperation", "Tool_MaintenanceOperation", value);
                }
            }
        }

        #endregion
    }

    #endregion
    
}
