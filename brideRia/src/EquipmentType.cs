/*
 * Maps the EquipmentType entity of the IcamNet_Model conceptual model: a key, a required name,
 * four optional text columns, an optional binary picture and a collection of related Equipment.
 * Scalar setters use the same notify, assign, notify sequence around
 * StructuralObject.SetValidValue that keeps the object context's change tracker informed. The
 * Equipment collection comes from the RelationshipManager rather than from a field.
 */
using System;
using System.Data.Objects.DataClasses;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace brideRia
{
    #region Metadata

    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="EquipmentType")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public partial class EquipmentType : EntityObject
    {
        /// <summary>
        /// Key field; its setter is the only one that compares values before notifying.
        /// </summary>
        private int _EquipmentTypeID;
        private string _EquipmentTypeName;
        /// <summary>
        /// NameF, NameD and NameE are all optional strings, and their setters pass true to
        /// SetValidValue so that null is accepted.
        /// </summary>
        private string _NameF;
        private string _NameD;
        private string _NameE;
        private string _Description;
        /// <summary>
        /// Holds the picture bytes; the public property never returns this array itself.
        /// </summary>
        private Byte[] _Picture;

        /// <summary>
        /// Sets only the two required members and leaves the four optional strings and Picture
        /// null; a null name throws ConstraintException inside the initializer.
        /// </summary>
        public static EquipmentType CreateEquipmentType(int equipmentTypeID, string equipmentTypeName)
        {
            return new EquipmentType() { EquipmentTypeID = equipmentTypeID, EquipmentTypeName = equipmentTypeName };
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = true, IsNullable = false)]
        [DataMemberAttribute()]
        public int EquipmentTypeID
        {
            get
            {
                return this._EquipmentTypeID;
            }
            set
            {
                // Same-value guard: reassigning the current key raises no notifications, so an
                // unchanged key is not reported as modified.
                if (this._EquipmentTypeID != value)
                {
                    this.OnEquipmentTypeIDChanging(value);
                    this.ReportPropertyChanging("EquipmentTypeID");
                    this._EquipmentTypeID = StructuralObject.SetValidValue(value, "EquipmentTypeID");
                    this.ReportPropertyChanged("EquipmentTypeID");
                    this.OnEquipmentTypeIDChanged();
                }
            }
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = false)]
        [DataMemberAttribute()]
        public string EquipmentTypeName
        {
            get
            {
                return this._EquipmentTypeName;
            }
            set
            {
                this.OnEquipmentTypeNameChanging(value);
                this.ReportPropertyChanging("EquipmentTypeName");
                // The false argument marks the name as required, so null throws a
                // ConstraintException and the field keeps its previous value.
                this._EquipmentTypeName = StructuralObject.SetValidValue(value, false, "EquipmentTypeName");
                this.ReportPropertyChanged("EquipmentTypeName");
                this.OnEquipmentTypeNameChanged();
            }
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = true)]
        [DataMemberAttribute()]
        public string NameF
        {
            get
            {
                return this._NameF;
            }
            set
            {
                this.OnNameFChanging(value);
                this.ReportPropertyChanging("NameF");
                this._NameF = StructuralObject.SetValidValue(value, true, "NameF");
                this.ReportPropertyChanged("NameF");
                this.OnNameFChanged();
            }
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = true)]
        [DataMemberAttribute()]
        public string NameD
        {
            get
            {
                return this._NameD;
            }
            set
            {
                this.OnNameDChanging(value);
                this.ReportPropertyChanging("NameD");
                this._NameD = StructuralObject.SetValidValue(value, true, "NameD");
                this.ReportPropertyChanged("NameD");
                this.OnNameDChanged();
            }
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = true)]
        [DataMemberAttribute()]
        public string NameE
        {
            get
            {
                return this._NameE;
            }
            set
            {
                this.OnNameEChanging(value);
                this.ReportPropertyChanging("NameE");
                this._NameE = StructuralObject.SetValidValue(value, true, "NameE");
                this.ReportPropertyChanged("NameE");
                this.OnNameEChanged();
            }
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = true)]
        [DataMemberAttribute()]
        public string Description
        {
            get
            {
                return this._Description;
            }
            set
            {
                this.OnDescriptionChanging(value);
                this.ReportPropertyChanging("Description");
                this._Description = StructuralObject.SetValidValue(value, true, "Description");
                this.ReportPropertyChanged("Description");
                this.OnDescriptionChanged();
            }
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = true)]
        [DataMemberAttribute()]
        public Byte[] Picture
        {
            get
            {
                // GetValidValue returns a copy of the stored array, so editing the bytes a caller
                // receives changes neither the entity nor its tracked state; to change the
                // picture, assign a new array.
                return StructuralObject.GetValidValue(this._Picture);
            }
            set
            {
                this.OnPictureChanging(value);
                this.ReportPropertyChanging("Picture");
                // Assignment is the only way the tracker learns of a picture change, and null is
                // allowed because the column is nullable.
                this._Picture = StructuralObject.SetValidValue(value, true, "Picture");
                this.ReportPropertyChanged("Picture");
                this.OnPictureChanged();
            }
        }

        /// <summary>
        /// Equipment is reached here through FK_Equipment_EquipmentType, a different relationship
        /// from the one EquipmentGroup uses for its own Equipment collection. XML and SOAP
        /// serializers skip this property; the data contract serializer includes it.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Equipment_EquipmentType", "Equipment")]
        public EntityCollection<Equipment> Equipment
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<Equipment>("IcamNet_Model.FK_Equipment_EquipmentType", "Equipment");
            }
            set
            {
                // A null assignment is ignored; a non-null collection is registered through
                // InitializeRelatedCollection.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<Equipment>("IcamNet_Model.FK_Equipment_EquipmentType", "Equipment", value);
                }
            }
        }

        #region Extensibility Method Definitions
    
        /// <summary>
        /// Optional hooks: if no other part of this partial class implements them, C# drops them
        /// along with their calls.
        /// </summary>
        partial void OnEquipmentTypeIDChanging(int value);
        partial void OnEquipmentTypeIDChanged();
    
        partial void OnEquipmentTypeNameChanging(string value);
        partial void OnEquipmentTypeNameChanged();
    
        partial void OnNameFChanging(string value);
        partial void OnNameFChanged();
    
        partial void OnNameDChanging(string value);
        partial void OnNameDChanged();
    
        partial void OnNameEChanging(string value);
        partial void OnNameEChanged();
    
        partial void OnDescriptionChanging(string value);
        partial void OnDescriptionChanged();
    
        partial void OnPictureChanging(Byte[] value);
        partial void OnPictureChanged();

        #endregion
    
    }

    #endregion


}
