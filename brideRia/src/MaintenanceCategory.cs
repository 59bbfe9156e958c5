/*
 * Maps the MaintenanceCategory entity of the IcamNet_Model conceptual model onto an Entity
 * Framework EntityObject whose changes are tracked. Each scalar property keeps its value in a
 * private field. Each setter runs ReportPropertyChanging, then StructuralObject.SetValidValue,
 * then ReportPropertyChanged, so the ObjectContext that tracks the instance sees every write. The
 * navigation properties keep no fields of their own. They reach the RelationshipManager by
 * association and role name, linking a category to one EquipmentGroup and to other
 * MaintenanceCategory rows through a self-association. The static factory builds a detached
 * instance holding every non-nullable value, ready to be added to a context.
 */
namespace brideRia
{
    #region Enumeraciones

    #endregion
    
    #region Entidades
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="MaintenanceCategory")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public class MaintenanceCategory : global::System.Data.Objects.DataClasses.EntityObject
    {
        #region Factoría
        
        /// <summary>
        /// Crear un nuevo objeto MaintenanceCategory.
        /// </summary>
        /// <param name="maintenanceCategoryID">Valor inicial de la propiedad MaintenanceCategoryID.</param>
        /// <param name="maintenanceCategoryIndex">Valor inicial de la propiedad MaintenanceCategoryIndex.</param>
        /// <param name="maintenanceCategoryName">Valor inicial de la propiedad MaintenanceCategoryName.</param>
        /// <param name="operatorAccess">Valor inicial de la propiedad OperatorAccess.</param>
        public static MaintenanceCategory CreateMaintenanceCategory(global::System.Int32 maintenanceCategoryID, global::System.String maintenanceCategoryIndex, global::System.String maintenanceCategoryName, global::System.Boolean operatorAccess)
        {
            // The constructor leaves every field at its CLR default: 0, null or false. The factory
            // then assigns only the four non-nullable columns through the public setters, so the
            // same checks and notifications apply as on any later write. Cause and Color stay
            // null, and no related EquipmentGroup or category is set. Passing null for either
            // string makes the string setter throw before the object is returned.
            MaintenanceCategory maintenanceCategory = new MaintenanceCategory();
            maintenanceCategory.MaintenanceCategoryID = maintenanceCategoryID;
            maintenanceCategory.MaintenanceCategoryIndex = maintenanceCategoryIndex;
            maintenanceCategory.MaintenanceCategoryName = maintenanceCategoryName;
            maintenanceCategory.OperatorAccess = operatorAccess;
            return maintenanceCategory;
        }

        #endregion

        #region Propiedades primitivas
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Int32 MaintenanceCategoryID
        {
            get
            {
                return _MaintenanceCategoryID;
            }
            set
            {
                // Only the key setter has this equality guard. A fresh instance starts with
                // _MaintenanceCategoryID at 0, so CreateMaintenanceCategory(0, ...) finds 0 == 0
                // and returns without reporting anything. Any other value, such as 7, goes on to
                // the three-step write.
                if (_MaintenanceCategoryID != value)
                {
                    // Changing must come before the field is written so the state manager can
                    // capture the old value as the original. Changed comes after, so it records
                    // the new value and marks the property modified. If the order is reversed, the
                    // original value is lost.
                    ReportPropertyChanging("MaintenanceCategoryID");
                    _MaintenanceCategoryID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "MaintenanceCategoryID");
                    ReportPropertyChanged("MaintenanceCategoryID");
                }
            }
        }
        /// <summary>
        /// Entity key value. It stays 0 until a setter or the factory writes it.
        /// </summary>
        private global::System.Int32 _MaintenanceCategoryID;
            
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String MaintenanceCategoryIndex
        {
            get
            {
                return _MaintenanceCategoryIndex;
            }
            set
            {
                // The non-key setters have no equality guard. Assigning the current value again
                // still raises both notifications, and the change tracker may mark the column
                // modified even though nothing changed.
                ReportPropertyChanging("MaintenanceCategoryIndex");
                // The false argument declares the column non-nullable, so SetValidValue throws a
                // ConstraintException when value is null. An empty string is not null and is
                // stored as given.
                _MaintenanceCategoryIndex = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "MaintenanceCategoryIndex");
                ReportPropertyChanged("MaintenanceCategoryIndex");
            }
        }
        private global::System.String _MaintenanceCategoryIndex;
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String MaintenanceCategoryName
        {
            get
            {
                return _MaintenanceCategoryName;
            }
            set
            {
                ReportPropertyChanging("MaintenanceCategoryName");
                // Same non-null rule as MaintenanceCategoryIndex. Null throws; any other string,
                // including empty, is kept.
                _MaintenanceCategoryName = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, false, "MaintenanceCategoryName");
                ReportPropertyChanged("MaintenanceCategoryName");
            }
        }
        private global::System.String _MaintenanceCategoryName;
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Int32> Cause
        {
            get
            {
                return _Cause;
            }
            set
            {
                ReportPropertyChanging("Cause");
                // Nullable<Int32> maps a nullable column. Null and any integer pass through
                // unchanged, and no range is enforced here.
                _Cause = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Cause");
                ReportPropertyChanged("Cause");
            }
        }
        private global::System.Nullable<global::System.Int32> _Cause;
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Int32> Color
        {
            get
            {
                return _Color;
            }
            set
            {
                ReportPropertyChanging("Color");
                // Nullable like Cause, so clearing it means assigning null. The stored integer is
                // not interpreted anywhere in this class.
                _Color = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Color");
                ReportPropertyChanged("Color");
            }
        }
        private global::System.Nullable<global::System.Int32> _Color;
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Boolean OperatorAccess
        {
            get
            {
                return _OperatorAccess;
            }
            set
            {
                ReportPropertyChanging("OperatorAccess");
                // A Boolean column that cannot be null. It reads false until it is set, either by
                // the factory or directly.
                _OperatorAccess = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "OperatorAccess");
                ReportPropertyChanged("OperatorAccess");
            }
        }
        private global::System.Boolean _OperatorAccess;

        #endregion

        #region Propiedades de navegación
    
        /// <summary>
        /// No se han documentado metadatos disponibles.
        /// </summary>
        [global::System.Xml.Serialization.XmlIgnoreAttribute()]
        [global::System.Xml.Serialization.SoapIgnoreAttribute()]
        [global::System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_MaintenanceCategory_EquipmentGroup", "EquipmentGroup")]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public EquipmentGroup EquipmentGroup
        {
            get
            {
                // Reads the related EquipmentGroup through the reference end of
                // FK_MaintenanceCategory_EquipmentGroup. The association and role strings must
                // match the names declared in the model and in the attribute above, or the
                // RelationshipManager lookup fails. The result is null when no group has been
                // loaded or assigned. Assigning through the setter below changes the relationship
                // rather than any scalar column of this class.
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<EquipmentGroup>("IcamNet_Model.FK_MaintenanceCategory_EquipmentGroup", "EquipmentGroup").Value;
            }
            set
            {
                ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<EquipmentGroup>("IcamNet_Model.FK_MaintenanceCategory_EquipmentGroup", "EquipmentGroup").Value = value;
            }
        }
        /// <summary>
        /// Navegar a través de esta propiedad para obtener el identificador del objeto al que se hace referencia.
        /// Selecciónelo en una consulta para cargar el objeto MaintenanceCategory.
        /// Para modificar el valor de la propiedad, modifique la propiedad EquipmentGroupReference en su lugar.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Data.Objects.DataClasses.EntityReference<EquipmentGroup> EquipmentGroupReference
        {
            get
            {
                // Exposes the EntityReference itself, so callers can call Load, inspect EntityKey
                // or attach the relationship without touching Value. It uses the same association
                // and role strings as EquipmentGroup, so both properties reflect one shared
                // relationship state.
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<EquipmentGroup>("IcamNet_Model.FK_MaintenanceCategory_EquipmentGroup", "EquipmentGroup");
            }
            set
            {
                // A null assignment is skipped, so the existing reference stays in place. A
                // non-null EntityReference, for example one produced by DataContract
                // deserialization, is handed to the RelationshipManager as this entity's end of
                // the association.
                if ((value != null))
                {
                    ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<EquipmentGroup>("IcamNet_Model.FK_MaintenanceCategory_EquipmentGroup", "EquipmentGroup", value);
                }
            }
        }

        /// <summary>
        /// No se han documentado metadatos disponibles.
        /// </summary>
        [global::System.Xml.Serialization.XmlIgnoreAttribute()]
        [global::System.Xml.Serialization.SoapIgnoreAttribute()]
        [global::System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_MaintenanceCategory_MaintenanceCategory", "MaintenanceCategory1")]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Data.Objects.DataClasses.EntityCollection<MaintenanceCategory> MaintenanceCategory1
        {
            get
            {
                // Collection end of the self-association
                // FK_MaintenanceCategory_MaintenanceCategory, under the role MaintenanceCategory1.
                // Its items are the other categories whose single-valued end of the same
                // association points at this one. Adding or removing items changes those
                // relationships. Because of relationship fixup in a context, setting
                // b.MaintenanceCategory2 = a also puts b into a.MaintenanceCategory1.
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<MaintenanceCategory>("IcamNet_Model.FK_MaintenanceCategory_MaintenanceCategory", "MaintenanceCategory1");
            }
            set
            {
                if ((value != null))
                {
                    ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<MaintenanceCategory>("IcamNet_Model.FK_MaintenanceCategory_MaintenanceCategory", "MaintenanceCategory1", value);
                }
            }
        }

        /// <summary>
        /// No se han documentado metadatos disponibles.
        /// </summary>
        [global::System.Xml.Serialization.XmlIgnoreAttribute()]
        [global::System.Xml.Serialization.SoapIgnoreAttribute()]
        [global::System.Data.Objects.DataClasses.EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_MaintenanceCategory_MaintenanceCategory", "MaintenanceCategory")]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public MaintenanceCategory MaintenanceCategory2
        {
            get
            {
                // Single-valued end of the same self-association, under the role named
                // MaintenanceCategory even though the property is called MaintenanceCategory2. The
                // role string, not the property name, must match the model. The getter returns
                // null when nothing is loaded or set.
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<MaintenanceCategory>("IcamNet_Model.FK_MaintenanceCategory_MaintenanceCategory", "MaintenanceCategory").Value;
            }
            set
            {
                ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<MaintenanceCategory>("IcamNet_Model.FK_MaintenanceCategory_MaintenanceCategory", "MaintenanceCategory").Value = value;
            }
        }
        /// <summary>
        /// Navegar a través de esta propiedad para obtener el identificador del objeto al que se hace referencia.
        /// Selecciónelo en una consulta para cargar el objeto MaintenanceCategory.
        /// Para modificar el valor de la propiedad, modifique la propiedad MaintenanceCategory2Reference en su lugar.
        /// </summary>
        [global::System.ComponentModel.Browsable(false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Data.Objects.DataClasses.EntityReference<MaintenanceCategory> MaintenanceCategory2Reference
        {
            get
            {
                return ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<MaintenanceCategory>("IcamNet_Model.FK_MaintenanceCategory_MaintenanceCategory", "MaintenanceCategory");
            }
            set
            {
                // As with EquipmentGroupReference, null is ignored and a non-null reference is
                // installed as this entity's MaintenanceCategory role end.
                if ((value != null))
                {
                    ((global::System.Data.Objects.DataClasses.IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<MaintenanceCategory>("IcamNet_Model.FK_MaintenanceCategory_MaintenanceCategory", "MaintenanceCategory", value);
                }
            }
        }

        #endregion
    }

    #endregion
    
}
