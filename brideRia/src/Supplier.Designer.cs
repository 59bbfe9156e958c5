using System;
using System.Data.Objects.DataClasses;
using System.Runtime.Serialization;
using System.Xml.Serialization;
namespace brideRia
{
    /// <summary>
    /// There are no comments for iCAMnet.IcamNet_Model.Supplier in the schema.
    /// </summary>
    /// <KeyProperties>
    /// SupplierID
    /// </KeyProperties>
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="Supplier")]
    public partial class Supplier : EntityObject
    {
        #region Factory Method
        
        /// <summary>
        /// Create a new Supplier object.
        /// </summary>
        /// <param name="supplierID">Initial value of the SupplierID property.</param>
        /// <param name="supplierName">Initial value of the SupplierName property.</param>
        /// <param name="isMachineSupplier">Initial value of the IsMachineSupplier property.</param>
        public static Supplier CreateSupplier(int supplierID, global::System.String supplierName, global::System.Boolean isMachineSupplier)
        {
            Supplier supplier = new Supplier();
            supplier.SupplierID = supplierID;
            supplier.SupplierName = supplierName;
            supplier.IsMachineSupplier = isMachineSupplier;
            return supplier;
        }
        #endregion
        #region Primitive Properties
        
        /// <summary>
        /// There are no comments for Property SupplierID in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public int SupplierID
        {
            get
            {
                return this._SupplierID;
            }
            set
            {
                if (this._SupplierID != value)
                {
                    this.OnSupplierIDChanging(value);
                    this.ReportPropertyChanging("SupplierID");
                    this._SupplierID = StructuralObject.SetValidValue(value, "SupplierID");
                    this.ReportPropertyChanged("SupplierID");
                    this.OnSupplierIDChanged();
                }
            }
        }
        private int _SupplierID;
        partial void OnSupplierIDChanging(int value);
        partial void OnSupplierIDChanged();
        
        /// <summary>
        /// There are no comments for Property SupplierName in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.String SupplierName
        {
            get
            {
                return this._SupplierName;
            }
            set
            {
                this.OnSupplierNameChanging(value);
                this.ReportPropertyChanging("SupplierName");
                this._SupplierName = StructuralObject.SetValidValue(value, false, "SupplierName");
                this.ReportPropertyChanged("SupplierName");
                this.OnSupplierNameChanged();
            }
        }
        private global::System.String _SupplierName;
        partial void OnSupplierNameChanging(global::System.String value);
        partial void OnSupplierNameChanged();
        
        /// <summary>
        /// There are no comments for Property SupplierShortName in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String SupplierShortName
        {
            get
            {
                return this._SupplierShortName;
            }
            set
            {
                this.OnSupplierShortNameChanging(value);
                this.ReportPropertyChanging("SupplierShortName");
                this._SupplierShortName = StructuralObject.SetValidValue(value, true, "SupplierShortName");
                this.ReportPropertyChanged("SupplierShortName");
                this.OnSupplierShortNameChanged();
            }
        }
        private global::System.String _SupplierShortName;
        partial void OnSupplierShortNameChanging(global::System.String value);
        partial void OnSupplierShortNameChanged();
        
        /// <summary>
        /// There are no comments for Property IsMachineSupplier in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Boolean IsMachineSupplier
        {
            get
            {
                return this._IsMachineSupplier;
            }
            set
            {
                this.OnIsMachineSupplierChanging(value);
                this.ReportPropertyChanging("IsMachineSupplier");
                this._IsMachineSupplier = StructuralObject.SetValidValue(value, "IsMachineSupplier");
                this.ReportPropertyChanged("IsMachineSupplier");
                this.OnIsMachineSupplierChanged();
            }
        }
        private global::System.Boolean _IsMachineSupplier;
        partial void OnIsMachineSupplierChanging(global::System.Boolean value);
        partial void OnIsMachineSupplierChanged();
        
        /// <summary>
        /// There are no comments for Property Email in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Email
        {
            get
            {
                return this._Email;
            }
            set
            {
                this.OnEmailChanging(value);
                this.ReportPropertyChanging("Email");
                this._Email = StructuralObject.SetValidValue(value, true, "Email");
                this.ReportPropertyChanged("Email");
                this.OnEmailChanged();
            }
        }
        private global::System.String _Email;
        partial void OnEmailChanging(global::System.String value);
        partial void OnEmailChanged();
        
        /// <summary>
        /// There are no comments for Property HomePage in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String HomePage
        {
            get
            {
                return this._HomePage;
            }
            set
            {
                this.OnHomePageChanging(value);
                this.ReportPropertyChanging("HomePage");
                this._HomePage = StructuralObject.SetValidValue(value, true, "HomePage");
                this.ReportPropertyChanged("HomePage");
                this.OnHomePageChanged();
            }
        }
        private global::System.String _HomePage;
        partial void OnHomePageChanging(global::System.String value);
        partial void OnHomePageChanged();
        #endregion

        #region Navigation Properties
        
        /// <summary>
        /// There are no comments for Equipment in the schema.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Equipment_Supplier", "Equipment")]
        public EntityCollection<Equipment> Equipment
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<Equipment>("IcamNet_Model.FK_Equipment_Supplier", "Equipment");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<Equipment>("IcamNet_Model.FK_Equipment_Supplier", "Equipment", value);
                }
            }
        }
        
        /// <summary>
        /// There are no comments for Supplier_Address in the schema.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Supplier_Address_Supplier", "Supplier_Address")]
        public EntityCollection<Supplier_Address> Supplier_Address
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<Supplier_Address>("IcamNet_Model.FK_Supplier_Address_Supplier", "Supplier_Address");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<Supplier_Address>("IcamNet_Model.FK_Supplier_Address_Supplier", "Supplier_Address", value);
                }
            }
        }
        
        /// <summary>
        /// There are no comments for Supplier_Contact in the schema.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Supplier_Contact_Supplier", "Supplier_Contact")]
        public EntityCollection<Supplier_Contact> Supplier_Contact
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<Supplier_Contact>("IcamNet_Model.FK_Supplier_Contact_Supplier", "Supplier_Contact");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<Supplier_Contact>("IcamNet_Model.FK_Supplier_Contact_Supplier", "Supplier_Contact", value);
                }
            }
        }
        
        /// <summary>
        /// There are no comments for Supplier_Consumable in the schema.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Supplier_Product_Supplier", "Supplier_Consumable")]
        public EntityCollection<Supplier_Consumable> Supplier_Consumable
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<Supplier_Consumable>("IcamNet_Model.FK_Supplier_Product_Supplier", "Supplier_Consumable");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<Supplier_Consumable>("IcamNet_Model.FK_Supplier_Product_Supplier", "Supplier_Consumable", value);
                }
            }
        }

        #endregion

    }
}
