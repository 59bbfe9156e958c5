/*
 * Entity Framework ObjectContext entity classes of IcamNet_Model, each keeping its scalar values
 * in private fields. Every setter places the assignment between ReportPropertyChanging and
 * ReportPropertyChanged, so the context's change tracker sees both the old and the new value.
 * DataContract with IsReference, together with Serializable, lets instances be serialized while
 * keeping shared references.
 */
namespace brideRia {
    using System;
    using System.Data.Objects.DataClasses;
    using System.Runtime.Serialization;


    /// <summary>
    /// Consumable of the IcamNet model (stock part), the end of FK_Consumable_WorkTask_Consumable,
    /// FK_ConsumableCategory_Consumable and FK_Supplier_Consumable_Consumable.
    /// </summary>
    [DataContractAttribute(IsReference=true)]
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="Consumable")]
    [Serializable()]
    public class Consumable : EntityObject {
        /// <summary>
        /// Entity key and not nullable, so it identifies the row to the context.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 ConsumableID {
            get {
                return _ConsumableID;
            }
            set {
                // Assigning the current key again does nothing, so no change is reported for an
                // unchanged key.
                if (_ConsumableID != value) {
                    // The changing notice must come before the assignment so the tracker can
                    // capture the original value.
                    this.ReportPropertyChanging("ConsumableID");
                    // For an Int32, SetValidValue returns the value as given.
                    _ConsumableID = StructuralObject.SetValidValue(value, "ConsumableID");
                    this.ReportPropertyChanged("ConsumableID");
                }
            }
        }
        private global::System.Int32 _ConsumableID;
    }

    /// <summary>
    /// Link row giving how many units of a consumable one maintenance operation uses
    /// (FK_Consumable_MaintenanceOperation_MaintenanceOperation).
    /// </summary>
    [DataContractAttribute(IsReference=true)]
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="Consumable_MaintenanceOperation")]
    [Serializable()]
    public class Consumable_MaintenanceOperation : EntityObject {
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 Con_MaiOpe_ID {
            get {
                return _Con_MaiOpe_ID;
            }
            set {
                if (_Con_MaiOpe_ID != value) {
                    this.ReportPropertyChanging("Con_MaiOpe_ID");
                    _Con_MaiOpe_ID = StructuralObject.SetValidValue(value, "Con_MaiOpe_ID");
                    this.ReportPropertyChanged("Con_MaiOpe_ID");
                }
            }
        }
        private global::System.Int32 _Con_MaiOpe_ID;

        /// <summary>
        /// Not a key, so it plays no part in the entity's identity.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 Quantity {
            get {
                return _Quantity;
            }
            // Unlike the key setters there is no equality guard, so assigning the same quantity
            // still raises both notifications.
            set {
                this.ReportPropertyChanging("Quantity");
                _Quantity = StructuralObject.SetValidValue(value, "Quantity");
                this.ReportPropertyChanged("Quantity");
            }
        }
        private global::System.Int32 _Quantity;
    }

    /// <summary>
    /// Address of a supplier (FK_Supplier_Address_Address).
    /// </summary>
    [DataContractAttribute(IsReference=true)]
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="Address")]
    [Serializable()]
    public class Address : EntityObject {
        /// <summary>
        /// Follows the same key pattern as ConsumableID.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Int32 AddressID {
            get {
                return _AddressID;
            }
            set {
                if (_AddressID != value) {
                    this.ReportPropertyChanging("AddressID");
                    _AddressID = StructuralObject.SetValidValue(value, "AddressID");
                    this.ReportPropertyChanged("AddressID");
                }
            }
        }
        private global::System.Int32 _AddressID;
    }
}
