using System;
using System.ComponentModel;
using System.Data.Objects.DataClasses;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace brideRia
{
    #region Entities

    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName = "IcamNet_Model", Name = "Supplier_Address")]
    [Serializable()]
    [DataContractAttribute(IsReference = true)]
    public partial class Supplier_Address : EntityObject
    {
        #region Factory Method

        /// <summary>
        /// Create a new Supplier_Address object.
        /// </summary>
        /// <param name="sup_Add_ID">Initial value of the Sup_Add_ID property.</param>
        public static Supplier_Address CreateSupplier_Address(Int32 sup_Add_ID)
        {
            Supplier_Address supplier_Address = new Supplier_Address();
            supplier_Address.Sup_Add_ID = sup_Add_ID;
            return supplier_Address;
        }

        #endregion

        #region Primitive Properties

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty = true, IsNullable = false)]
        [DataMemberAttribute()]
        public global::System.Int32 Sup_Add_ID
        {
            get
            {
                return _Sup_Add_ID;
            }
            set
            {
                if (_Sup_Add_ID != value)
                {
                    OnSup_Add_IDChanging(value);
                    ReportPropertyChanging("Sup_Add_ID");
                    _Sup_Add_ID = StructuralObject.SetValidValue(value, "Sup_Add_ID");
                    ReportPropertyChanged("Sup_Add_ID");
                    OnSup_Add_IDChanged();
                }
            }
        }
        private global::System.Int32 _Sup_Add_ID;
        partial void OnSup_Add_IDChanging(global::System.Int32 value);
        partial void OnSup_Add_IDChanged();

        #endregion

        #region Navigation Properties

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Supplier_Address_Address", "Address")]
        public Address Address
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Address>("IcamNet_Model.FK_Supplier_Address_Address", "Address").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Address>("IcamNet_Model.FK_Supplier_Address_Address", "Address").Value = value;
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<Address> AddressReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Address>("IcamNet_Model.FK_Supplier_Address_Address", "Address");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<Address>("IcamNet_Model.FK_Supplier_Address_Address", "Address", value);
                }
            }
        }

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Supplier_Address_Supplier", "Supplier")]
        public Supplier Supplier
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Supplier>("IcamNet_Model.FK_Supplier_Address_Supplier", "Supplier").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Supplier>("IcamNet_Model.FK_Supplier_Address_Supplier", "Supplier").Value = value;
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<Supplier> SupplierReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Supplier>("IcamNet_Model.FK_Supplier_Address_Supplier", "Supplier");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<Supplier>("IcamNet_Model.FK_Supplier_Address_Supplier", "Supplier", value);
                }
            }
        }

        #endregion

    }

    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName = "IcamNet_Model", Name = "Supplier_Consumable")]
    [Serializable()]
    [DataContractAttribute(IsReference = true)]
    public partial class Supplier_Consumable : EntityObject
    {
        #region Factory Method

        /// <summary>
        /// Create a new Supplier_Consumable object.
        /// </summary>
        /// <param name="sup_Con_ID">Initial value of the Sup_Con_ID property.</param>
        public static Supplier_Consumable CreateSupplier_Consumable(Int32 sup_Con_ID)
        {
            Supplier_Consumable supplier_Consumable = new Supplier_Consumable();
            supplier_Consumable.Sup_Con_ID = sup_Con_ID;
            return supplier_Consumable;
        }

        #endregion

        #region Primitive Properties

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty = true, IsNullable = false)]
        [DataMemberAttribute()]
        public global::System.Int32 Sup_Con_ID
        {
            get
            {
                return _Sup_Con_ID;
            }
            set
            {
                if (_Sup_Con_ID != value)
                {
                    OnSup_Con_IDChanging(value);
                    ReportPropertyChanging("Sup_Con_ID");
                    _Sup_Con_ID = StructuralObject.SetValidValue(value, "Sup_Con_ID");
                    ReportPropertyChanged("Sup_Con_ID");
                    OnSup_Con_IDChanged();
                }
            }
        }
        private global::System.Int32 _Sup_Con_ID;
        partial void OnSup_Con_IDChanging(global::System.Int32 value);
        partial void OnSup_Con_IDChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = true)]
        [DataMemberAttribute()]
        public Nullable<global::System.Decimal> UnitPrice
        {
            get
            {
                return _UnitPrice;
            }
            set
            {
                OnUnitPriceChanging(value);
                ReportPropertyChanging("UnitPrice");
                _UnitPrice = StructuralObject.SetValidValue(value, "UnitPrice");
                ReportPropertyChanged("UnitPrice");
                OnUnitPriceChanged();
            }
        }
        private Nullable<global::System.Decimal> _UnitPrice;
        partial void OnUnitPriceChanging(Nullable<global::System.Decimal> value);
        partial void OnUnitPriceChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = true)]
        [DataMemberAttribute()]
        public Nullable<global::System.Int32> QuantityPerUnit
        {
            get
            {
                return _QuantityPerUnit;
            }
            set
            {
                OnQuantityPerUnitChanging(value);
                ReportPropertyChanging("QuantityPerUnit");
                _QuantityPerUnit = StructuralObject.SetValidValue(value, "QuantityPerUnit");
                ReportPropertyChanged("QuantityPerUnit");
                OnQuantityPerUnitChanged();
            }
        }
        private Nullable<global::System.Int32> _QuantityPerUnit;
        partial void OnQuantityPerUnitChanging(Nullable<global::System.Int32> value);
        partial void OnQuantityPerUnitChanged();

        #endregion

        #region Navigation Properties

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Supplier_Consumable_Consumable", "Consumable")]
        public Consumable Consumable
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Consumable>("IcamNet_Model.FK_Supplier_Consumable_Consumable", "Consumable").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Consumable>("IcamNet_Model.FK_Supplier_Consumable_Consumable", "Consumable").Value = value;
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<Consumable> ConsumableReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Consumable>("IcamNet_Model.FK_Supplier_Consumable_Consumable", "Consumable");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<Consumable>("IcamNet_Model.FK_Supplier_Consumable_Consumable", "Consumable", value);
                }
            }
        }

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Supplier_Product_Supplier", "Supplier")]
        public Supplier Supplier
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Supplier>("IcamNet_Model.FK_Supplier_Product_Supplier", "Supplier").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Supplier>("IcamNet_Model.FK_Supplier_Product_Supplier", "Supplier").Value = value;
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<Supplier> SupplierReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Supplier>("IcamNet_Model.FK_Supplier_Product_Supplier", "Supplier");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<Supplier>("IcamNet_Model.FK_Supplier_Product_Supplier", "Supplier", value);
                }
            }
        }

        #endregion

    }

    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName = "IcamNet_Model", Name = "Supplier_Contact")]
    [Serializable()]
    [DataContractAttribute(IsReference = true)]
    public partial class Supplier_Contact : EntityObject
    {
        #region Factory Method

        /// <summary>
        /// Create a new Supplier_Contact object.
        /// </summary>
        /// <param name="sup_Con_ID">Initial value of the Sup_Con_ID property.</param>
        public static Supplier_Contact CreateSupplier_Contact(Int32 sup_Con_ID)
        {
            Supplier_Contact supplier_Contact = new Supplier_Contact();
            supplier_Contact.Sup_Con_ID = sup_Con_ID;
            return supplier_Contact;
        }

        #endregion

        #region Primitive Properties

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty = true, IsNullable = false)]
        [DataMemberAttribute()]
        public global::System.Int32 Sup_Con_ID
        {
            get
            {
                return _Sup_Con_ID;
            }
            set
            {
                if (_Sup_Con_ID != value)
                {
                    OnSup_Con_IDChanging(value);
                    ReportPropertyChanging("Sup_Con_ID");
                    _Sup_Con_ID = StructuralObject.SetValidValue(value, "Sup_Con_ID");
                    ReportPropertyChanged("Sup_Con_ID");
                    OnSup_Con_IDChanged();
                }
            }
        }
        private global::System.Int32 _Sup_Con_ID;
        partial void OnSup_Con_IDChanging(global::System.Int32 value);
        partial void OnSup_Con_IDChanged();

        #endregion

        #region Navigation Properties

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Supplier_Contact_Contact", "Contact")]
        public Contact Contact
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Contact>("IcamNet_Model.FK_Supplier_Contact_Contact", "Contact").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Contact>("IcamNet_Model.FK_Supplier_Contact_Contact", "Contact").Value = value;
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<Contact> ContactReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Contact>("IcamNet_Model.FK_Supplier_Contact_Contact", "Contact");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<Contact>("IcamNet_Model.FK_Supplier_Contact_Contact", "Contact", value);
                }
            }
        }

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Supplier_Contact_Supplier", "Supplier")]
        public Supplier Supplier
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Supplier>("IcamNet_Model.FK_Supplier_Contact_Supplier", "Supplier").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Supplier>("IcamNet_Model.FK_Supplier_Contact_Supplier", "Supplier").Value = value;
            }
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<Supplier> SupplierReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<Supplier>("IcamNet_Model.FK_Supplier_Contact_Supplier", "Supplier");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<Supplier>("IcamNet_Model.FK_Supplier_Contact_Supplier", "Supplier", value);
                }
            }
        }

        #endregion

    }

    #endregion

}
