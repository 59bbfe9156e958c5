/*
 * Defines User_UserRole, an IcamNet_Model entity that links at most one User with at most one
 * UserRole. It carries per-link SendSMS and SendMail flags and a reference to a TreeNodeItem. It
 * has its own key, Use_UseRol_ID, rather than one built from the two ends. Each single-valued end
 * is exposed twice: once as a property that reads or writes the EntityReference's Value, and once
 * as a Reference property that returns the EntityReference itself. Both read the same
 * RelationshipManager entry, as do the matching collections on User and UserRole, so a change made
 * through one is seen through the others.
 */
namespace brideRia
{
    using System;
    using System.ComponentModel;
    using System.Data.Objects.DataClasses;
    using System.Runtime.Serialization;
    using System.Xml.Serialization;
    
    /// <summary>
    /// IsReference=true keeps object identity across the back-links to User and UserRole when the
    /// graph is serialized with data contracts.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="User_UserRole")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public class User_UserRole : EntityObject
    {
        #region Factory Method
        
        /// <summary>
        /// Create a new User_UserRole object.
        /// </summary>
        /// <param name="use_UseRol_ID">Initial value of the Use_UseRol_ID property.</param>
        /// <param name="sendSMS">Initial value of the SendSMS property.</param>
        /// <param name="sendMail">Initial value of the SendMail property.</param>
        public static User_UserRole CreateUser_UserRole(int use_UseRol_ID, global::System.Boolean sendSMS, global::System.Boolean sendMail)
        {
            // All three arguments are value types, so no nullability check can fail here. A key of
            // 0 skips the key setter's body, but both flags are always reported. The three
            // relationships are left unset.
            User_UserRole user_UserRole = new User_UserRole();
            user_UserRole.Use_UseRol_ID = use_UseRol_ID;
            user_UserRole.SendSMS = sendSMS;
            user_UserRole.SendMail = sendMail;
            return user_UserRole;
        }

        #endregion

        #region Primitive Properties
        
        /// <summary>
        /// Entity key. Reassigning the current ID does nothing. A different ID on a tracked link is
        /// reported as a key change, which the change tracker can reject.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public int Use_UseRol_ID
        {
            get
            {
                return _Use_UseRol_ID;
            }
            set
            {
                if (_Use_UseRol_ID != value)
                {
                    ReportPropertyChanging("Use_UseRol_ID");
                    _Use_UseRol_ID = StructuralObject.SetValidValue(value, "Use_UseRol_ID");
                    ReportPropertyChanged("Use_UseRol_ID");
                }
            }
        }
        private int _Use_UseRol_ID;
    
        /// <summary>
        /// SendSMS and SendMail are non-nullable flags, stored and reported on every assignment and
        /// false by default.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Boolean SendSMS
        {
            get
            {
                return _SendSMS;
            }
            set
            {
                ReportPropertyChanging("SendSMS");
                _SendSMS = StructuralObject.SetValidValue(value, "SendSMS");
                ReportPropertyChanged("SendSMS");
            }
        }
        private global::System.Boolean _SendSMS;
    
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Boolean SendMail
        {
            get
            {
                return _SendMail;
            }
            set
            {
                ReportPropertyChanging("SendMail");
                _SendMail = StructuralObject.SetValidValue(value, "SendMail");
                ReportPropertyChanged("SendMail");
            }
        }
        private global::System.Boolean _SendMail;

        #endregion

        #region Navigation Properties
        
        /// <summary>
        /// Single-valued end of FK_User_UserRole_TreeNodeItem. The getter returns the reference's
        /// Value, which is null when no TreeNodeItem is related or it is not loaded. The setter
        /// writes Value directly, so assigning null removes the relationship instead of being
        /// ignored as in the Reference setter.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_User_UserRole_TreeNodeItem", "TreeNodeItem")]
        public TreeNodeItem TreeNodeItem
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<TreeNodeItem>("IcamNet_Model.FK_User_UserRole_TreeNodeItem", "TreeNodeItem").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<TreeNodeItem>("IcamNet_Model.FK_User_UserRole_TreeNodeItem", "TreeNodeItem").Value = value;
            }
        }
        /// <summary>
        /// Returns the EntityReference itself. On it, Load can fetch the TreeNodeItem and EntityKey
        /// gives its key without loading it. Browsable(false) hides it from property grids. A
        /// non-null assignment goes to InitializeRelatedReference, and null is ignored.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<TreeNodeItem> TreeNodeItemReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<TreeNodeItem>("IcamNet_Model.FK_User_UserRole_TreeNodeItem", "TreeNodeItem");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<TreeNodeItem>("IcamNet_Model.FK_User_UserRole_TreeNodeItem", "TreeNodeItem", value);
                }
            }
        }
    
        /// <summary>
        /// The User end of FK_User_UserRole_User and the partner of User.User_UserRole. Setting it
        /// to a User adds this link to that user's collection, and the getter can return null when
        /// no User is related or it is unloaded.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_User_UserRole_User", "User")]
        public User User
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<User>("IcamNet_Model.FK_User_UserRole_User", "User").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<User>("IcamNet_Model.FK_User_UserRole_User", "User").Value = value;
            }
        }
        /// <summary>
        /// EntityReference for the User end, read and initialized like TreeNodeItemReference.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<User> UserReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<User>("IcamNet_Model.FK_User_UserRole_User", "User");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<User>("IcamNet_Model.FK_User_UserRole_User", "User", value);
                }
            }
        }
    
        /// <summary>
        /// The UserRole end of FK_User_UserRole_UserRole, paired with UserRole.User_UserRole the
        /// same way the User end is paired with User.User_UserRole.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_User_UserRole_UserRole", "UserRole")]
        public UserRole UserRole
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<UserRole>("IcamNet_Model.FK_User_UserRole_UserRole", "UserRole").Value;
            }
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<UserRole>("IcamNet_Model.FK_User_UserRole_UserRole", "UserRole").Value = value;
            }
        }
        /// <summary>
        /// EntityReference for the UserRole end. Null assignments are ignored.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<UserRole> UserRoleReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<UserRole>("IcamNet_Model.FK_User_UserRole_UserRole", "UserRole");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<UserRole>("IcamNet_Model.FK_User_UserRole_UserRole", "UserRole", value);
                }
            }
        }

        #endregion

    }
}
