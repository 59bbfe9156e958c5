/*
 * Maps Equipment_MaintenanceProcedure, an entity with its own integer key whose only other content
 * is one reference to an Equipment and one to a MaintenanceProcedure, so each instance links one
 * pair of those entities. The key setter follows the usual change-tracking sequence. Each
 * reference is exposed twice: once as the related entity itself and once as the EntityReference
 * that the RelationshipManager holds for it.
 */
using System;
using System.ComponentModel;
using System.Data.Objects.DataClasses;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace brideRia
{
    #region Metadata

    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="Equipment_MaintenanceProcedure")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public partial class Equipment_MaintenanceProcedure : EntityObject
    {
        /// <summary>
        /// The only scalar field; the related Equipment and MaintenanceProcedure live in the
        /// RelationshipManager, not here.
        /// </summary>
        private int _Equ_MaiPro_ID;
    
        /// <summary>
        /// Sets only the key; both references stay empty until Equipment and MaintenanceProcedure
        /// are assigned or loaded.
        /// </summary>
        public static Equipment_MaintenanceProcedure CreateEquipment_MaintenanceProcedure(int equ_MaiPro_ID)
        {
            return new Equipment_MaintenanceProcedure() { Equ_MaiPro_ID = equ_MaiPro_ID };
        }
    
    
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public int Equ_MaiPro_ID
        {
            get
            {
                return this._Equ_MaiPro_ID;
            }
            set
            {
                // Assigning the current key again skips both notifications and both hooks.
                if (this._Equ_MaiPro_ID != value)
                {
                    this.OnEqu_MaiPro_IDChanging(value);
                    this.ReportPropertyChanging("Equ_MaiPro_ID");
                    this._Equ_MaiPro_ID = StructuralObject.SetValidValue(value, "Equ_MaiPro_ID");
                    this.ReportPropertyChanged("Equ_MaiPro_ID");
                    this.OnEqu_MaiPro_IDChanged();
                }
            }
        }
    
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Equipment_MaintenanceProcedure_Equipment", "Equipment")]
        public Equipment Equipment
        {
            get
            {
                // Reads Value from the EntityReference for the Equipment role; the result is null
                // while the reference holds no entity.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Equipment>("IcamNet_Model.FK_Equipment_MaintenanceProcedure_Equipment", "Equipment").Value;
            }
            // Setting Value replaces the related Equipment, and assigning null removes the link.
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Equipment>("IcamNet_Model.FK_Equipment_MaintenanceProcedure_Equipment", "Equipment").Value = value;
            }
        }
        /// <summary>
        /// Browsable(false) hides the raw EntityReference from property grids. Callers use it for
        /// operations the plain property lacks, such as loading the related entity.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<Equipment> EquipmentReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Equipment>("IcamNet_Model.FK_Equipment_MaintenanceProcedure_Equipment", "Equipment");
            }
            set
            {
                // Null is ignored; a non-null reference is installed through
                // InitializeRelatedReference, the path a deserializer takes.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<Equipment>("IcamNet_Model.FK_Equipment_MaintenanceProcedure_Equipment", "Equipment", value);
                }
            }
        }
    
        /// <summary>
        /// Mirrors the Equipment pair for FK_Equipment_MaintenanceProcedure_MaintenanceProcedure.
        /// The relationship name in the attribute and in the string arguments must stay identical.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Equipment_MaintenanceProcedure_MaintenanceProcedure", "MaintenanceProcedure")]
        public MaintenanceProcedure MaintenanceProcedure
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<MaintenanceProcedure>("IcamNet_Model.FK_Equipment_MaintenanceProcedure_MaintenanceProcedure", "MaintenanceProcedure").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<MaintenanceProcedure>("IcamNet_Model.FK_Equipment_MaintenanceProcedure_MaintenanceProcedure", "MaintenanceProcedure").Value = value;
            }
        }
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<MaintenanceProcedure> MaintenanceProcedureReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<MaintenanceProcedure>("IcamNet_Model.FK_Equipment_MaintenanceProcedure_MaintenanceProcedure", "MaintenanceProcedure");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<MaintenanceProcedure>("IcamNet_Model.FK_Equipment_MaintenanceProcedure_MaintenanceProcedure", "MaintenanceProcedure", value);
                }
            }
        }

        #region Extensibility Method Definitions
    
        /// <summary>
        /// Optional hooks for key changes; if nothing implements them elsewhere, C# removes them
        /// and their calls.
        /// </summary>
        partial void OnEqu_MaiPro_IDChanging(int value);
        partial void OnEqu_MaiPro_IDChanged();

        #endregion
    
    }

    #endregion


}
