/*
 * Defines the EquipmentGroup entity of the IcamNet_Model conceptual model, with eight scalar
 * columns and two one-to-many navigation collections. Every scalar setter follows the same
 * sequence: a partial Changing hook, ReportPropertyChanging, a write through
 * StructuralObject.SetValidValue, ReportPropertyChanged, then a partial Changed hook, so the
 * object context's change tracker sees both the old and the new value. The two collections have no
 * backing fields; the RelationshipManager supplies them by relationship and role name.
 */
using System;
using System.Data.Objects.DataClasses;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace brideRia
{
    #region Metadata

    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="EquipmentGroup")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public partial class EquipmentGroup : EntityObject
    {
        /// <summary>
        /// Backing field for the entity key; its setter is the only one that skips all notification
        /// when the new value equals this field.
        /// </summary>
        private int _EquipmentGroupID;
        /// <summary>
        /// Both name fields are mapped as non-nullable, so their setters reject null, while
        /// Description and Color accept it.
        /// </summary>
        private string _EquipmentGroupName;
        private string _EquipmentGroupShortName;
        private string _Description;
        private Nullable<int> _Color;
        private int _TerminalMode;
        private bool _RequestMustBeConfirmed;
        private bool _SendMessageToMaintenance;

        /// <summary>
        /// Builds a new group that is not yet attached to any context, with every non-nullable
        /// scalar set; Description and Color stay null. The object initializer runs the public
        /// setters, so a null name or short name throws here just as a later assignment would.
        /// Example: CreateEquipmentGroup(5, "Presses", "PR", 0, true, false) yields
        /// EquipmentGroupID 5 and raises notifications for each of the six properties.
        /// </summary>
        public static EquipmentGroup CreateEquipmentGroup(int equipmentGroupID, string equipmentGroupName, string equipmentGroupShortName, int terminalMode, bool requestMustBeConfirmed, bool sendMessageToMaintenance)
        {
            return new EquipmentGroup() { EquipmentGroupID = equipmentGroupID, EquipmentGroupName = equipmentGroupName, EquipmentGroupShortName = equipmentGroupShortName, TerminalMode = terminalMode, RequestMustBeConfirmed = requestMustBeConfirmed, SendMessageToMaintenance = sendMessageToMaintenance };
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = true, IsNullable = false)]
        [DataMemberAttribute()]
        public int EquipmentGroupID
        {
            get
            {
                return this._EquipmentGroupID;
            }
            set
            {
                // Assigning the key it already has returns here without touching the tracker, so
                // an unchanged key is never reported as modified.
                if (this._EquipmentGroupID != value)
                {
                    this.OnEquipmentGroupIDChanging(value);
                    // ReportPropertyChanging must run before the field is overwritten so that the
                    // change tracker can capture the original value, and ReportPropertyChanged
                    // after the write completes the pair. The Changing hook receives the new value
                    // while the field still holds the old one.
                    this.ReportPropertyChanging("EquipmentGroupID");
                    this._EquipmentGroupID = StructuralObject.SetValidValue(value, "EquipmentGroupID");
                    this.ReportPropertyChanged("EquipmentGroupID");
                    this.OnEquipmentGroupIDChanged();
                }
            }
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = false)]
        [DataMemberAttribute()]
        public string EquipmentGroupName
        {
            get
            {
                return this._EquipmentGroupName;
            }
            // Unlike the key, this setter and the remaining scalar setters do no equality check,
            // so assigning the current value still raises both notifications and both hooks.
            set
            {
                this.OnEquipmentGroupNameChanging(value);
                this.ReportPropertyChanging("EquipmentGroupName");
                // The false argument makes SetValidValue throw a ConstraintException on null,
                // matching IsNullable = false in the attribute; an empty string is accepted.
                this._EquipmentGroupName = StructuralObject.SetValidValue(value, false, "EquipmentGroupName");
                this.ReportPropertyChanged("EquipmentGroupName");
                this.OnEquipmentGroupNameChanged();
            }
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = false)]
        [DataMemberAttribute()]
        public string EquipmentGroupShortName
        {
            get
            {
                return this._EquipmentGroupShortName;
            }
            set
            {
                this.OnEquipmentGroupShortNameChanging(value);
                this.ReportPropertyChanging("EquipmentGroupShortName");
                this._EquipmentGroupShortName = StructuralObject.SetValidValue(value, false, "EquipmentGroupShortName");
                this.ReportPropertyChanged("EquipmentGroupShortName");
                this.OnEquipmentGroupShortNameChanged();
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
                // Passing true lets null through, so assigning null clears the description.
                this._Description = StructuralObject.SetValidValue(value, true, "Description");
                this.ReportPropertyChanged("Description");
                this.OnDescriptionChanged();
            }
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = true)]
        [DataMemberAttribute()]
        public Nullable<int> Color
        {
            get
            {
                return this._Color;
            }
            set
            {
                this.OnColorChanging(value);
                this.ReportPropertyChanging("Color");
                // The Nullable<int> overload takes no nullability flag, so null is accepted.
                this._Color = StructuralObject.SetValidValue(value, "Color");
                this.ReportPropertyChanged("Color");
                this.OnColorChanged();
            }
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = false)]
        [DataMemberAttribute()]
        public int TerminalMode
        {
            get
            {
                return this._TerminalMode;
            }
            set
            {
                this.OnTerminalModeChanging(value);
                this.ReportPropertyChanging("TerminalMode");
                this._TerminalMode = StructuralObject.SetValidValue(value, "TerminalMode");
                this.ReportPropertyChanged("TerminalMode");
                this.OnTerminalModeChanged();
            }
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = false)]
        [DataMemberAttribute()]
        public bool RequestMustBeConfirmed
        {
            get
            {
                return this._RequestMustBeConfirmed;
            }
            set
            {
                this.OnRequestMustBeConfirmedChanging(value);
                this.ReportPropertyChanging("RequestMustBeConfirmed");
                this._RequestMustBeConfirmed = StructuralObject.SetValidValue(value, "RequestMustBeConfirmed");
                this.ReportPropertyChanged("RequestMustBeConfirmed");
                this.OnRequestMustBeConfirmedChanged();
            }
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = false)]
        [DataMemberAttribute()]
        public bool SendMessageToMaintenance
        {
            get
            {
                return this._SendMessageToMaintenance;
            }
            set
            {
                this.OnSendMessageToMaintenanceChanging(value);
                this.ReportPropertyChanging("SendMessageToMaintenance");
                this._SendMessageToMaintenance = StructuralObject.SetValidValue(value, "SendMessageToMaintenance");
                this.ReportPropertyChanged("SendMessageToMaintenance");
                this.OnSendMessageToMaintenanceChanged();
            }
        }

        /// <summary>
        /// XmlIgnore and SoapIgnore keep this collection out of XML and SOAP output, while
        /// DataMember keeps it in data contract serialization. IsReference on the class writes each
        /// group once and refers back to it afterwards, so a graph that leads back to this group
        /// does not recurse.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Equipment_EquipmentGroup", "Equipment")]
        public EntityCollection<Equipment> Equipment
        {
            get
            {
                // Returns the collection that the RelationshipManager keeps for the Equipment role
                // of IcamNet_Model.FK_Equipment_EquipmentGroup. This qualified name must stay in
                // step with the namespace and relationship name in the attribute, or the lookup
                // fails.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<Equipment>("IcamNet_Model.FK_Equipment_EquipmentGroup", "Equipment");
            }
            set
            {
                // A null assignment is ignored rather than clearing the relationship. A non-null
                // collection goes to InitializeRelatedCollection, which is how a deserializer
                // attaches the collection it built.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<Equipment>("IcamNet_Model.FK_Equipment_EquipmentGroup", "Equipment", value);
                }
            }
        }

        /// <summary>
        /// Follows the same pattern as Equipment, for FK_MaintenanceCategory_EquipmentGroup. The
        /// property name is singular, but it holds a collection.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_MaintenanceCategory_EquipmentGroup", "MaintenanceCategory")]
        public EntityCollection<MaintenanceCategory> MaintenanceCategory
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<MaintenanceCategory>("IcamNet_Model.FK_MaintenanceCategory_EquipmentGroup", "MaintenanceCategory");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<MaintenanceCategory>("IcamNet_Model.FK_MaintenanceCategory_EquipmentGroup", "MaintenanceCategory", value);
                }
            }
        }

        #region Extensibility Method Definitions
    
        /// <summary>
        /// Each pair is an optional hook. If no other part of this partial class implements them,
        /// C# removes the declarations and every call to them, so the setters do no extra work.
        /// </summary>
        partial void OnEquipmentGroupIDChanging(int value);
        partial void OnEquipmentGroupIDChanged();
    
        partial void OnEquipmentGroupNameChanging(string value);
        partial void OnEquipmentGroupNameChanged();
    
        partial void OnEquipmentGroupShortNameChanging(string value);
        partial void OnEquipmentGroupShortNameChanged();
    
        partial void OnDescriptionChanging(string value);
        partial void OnDescriptionChanged();
    
        partial void OnColorChanging(Nullable<int> value);
        partial void OnColorChanged();
    
        partial void OnTerminalModeChanging(int value);
        partial void OnTerminalModeChanged();
    
        partial void OnRequestMustBeConfirmedChanging(bool value);
        partial void OnRequestMustBeConfirmedChanged();
    
        partial void OnSendMessageToMaintenanceChanging(bool value);
        partial void OnSendMessageToMaintenanceChanged();

        #endregion
    
    }

    #endregion


}
