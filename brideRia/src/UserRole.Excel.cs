/*
 * Defines the UserRole entity of IcamNet_Model as an EntityObject. Each setter reports its change
 * through ReportPropertyChanging and ReportPropertyChanged around StructuralObject.SetValidValue.
 * Its only relationship is the collection of User_UserRole link rows. That collection shares state
 * through the RelationshipManager with User_UserRole.UserRole, so a role reaches its users through
 * those rows. CreateUserRole sets the key and the three non-nullable columns, and Description
 * starts null.
 */
namespace brideRia
{
    using System;
    using System.Data.Objects.DataClasses;
    using System.Runtime.Serialization;
    using System.Xml.Serialization;
    
    /// <summary>
    /// IsReference=true stops the data contract serializer from looping from a UserRole through its
    /// User_UserRole rows and back.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="UserRole")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public class UserRole : EntityObject
    {
        #region Factory Method
        
        /// <summary>
        /// Create a new UserRole object.
        /// </summary>
        /// <param name="userRoleID">Initial value of the UserRoleID property.</param>
        /// <param name="userRoleName">Initial value of the UserRoleName property.</param>
        /// <param name="messageSubscription">Initial value of the MessageSubscription property.</param>
        /// <param name="messageUserSpecific">Initial value of the MessageUserSpecific property.</param>
        public static UserRole CreateUserRole(int userRoleID, global::System.String userRoleName, int messageSubscription, global::System.Boolean messageUserSpecific)
        {
            // The role built here is detached. A null userRoleName throws ConstraintException from
            // the UserRoleName setter, and a userRoleID of 0 matches the default and leaves the
            // key setter's body unrun.
            UserRole userRole = new UserRole();
            userRole.UserRoleID = userRoleID;
            userRole.UserRoleName = userRoleName;
            userRole.MessageSubscription = messageSubscription;
            userRole.MessageUserSpecific = messageUserSpecific;
            return userRole;
        }

        #endregion

        #region Primitive Properties
        
        /// <summary>
        /// Entity key. The equality guard skips change reporting when the same ID is assigned, so
        /// only a real key change reaches the change tracker, which can reject key edits on tracked
        /// entities.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public int UserRoleID
        {
            get
            {
                return _UserRoleID;
            }
            set
            {
                if (_UserRoleID != value)
                {
                    ReportPropertyChanging("UserRoleID");
                    _UserRoleID = StructuralObject.SetValidValue(value, "UserRoleID");
                    ReportPropertyChanged("UserRoleID");
                }
            }
        }
        private int _UserRoleID;
    
        /// <summary>
        /// Required text: null throws ConstraintException after the changing notice has already
        /// been raised, and the old value stays. An empty string passes.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.String UserRoleName
        {
            get
            {
                return _UserRoleName;
            }
            set
            {
                ReportPropertyChanging("UserRoleName");
                _UserRoleName = StructuralObject.SetValidValue(value, false, "UserRoleName");
                ReportPropertyChanged("UserRoleName");
            }
        }
        private global::System.String _UserRoleName;
    
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Description
        {
            get
            {
                return _Description;
            }
            set
            {
                ReportPropertyChanging("Description");
                _Description = StructuralObject.SetValidValue(value, true, "Description");
                ReportPropertyChanged("Description");
            }
        }
        private global::System.String _Description;
    
        /// <summary>
        /// MessageSubscription and MessageUserSpecific are non-nullable value columns. They are
        /// reported and stored on every assignment with no equality check, and they default to 0
        /// and false on a new object.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public int MessageSubscription
        {
            get
            {
                return _MessageSubscription;
            }
            set
            {
                ReportPropertyChanging("MessageSubscription");
                _MessageSubscription = StructuralObject.SetValidValue(value, "MessageSubscription");
                ReportPropertyChanged("MessageSubscription");
            }
        }
        private int _MessageSubscription;
    
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Boolean MessageUserSpecific
        {
            get
            {
                return _MessageUserSpecific;
            }
            set
            {
                ReportPropertyChanging("MessageUserSpecific");
                _MessageUserSpecific = StructuralObject.SetValidValue(value, "MessageUserSpecific");
                ReportPropertyChanged("MessageUserSpecific");
            }
        }
        private global::System.Boolean _MessageUserSpecific;

        #endregion

        #region Navigation Properties
        
        /// <summary>
        /// Link rows of FK_User_UserRole_UserRole, taken from the RelationshipManager on every
        /// read. Assigning null is ignored, and a non-null collection is passed to
        /// InitializeRelatedCollection. The collection is hidden from XML and SOAP serialization
        /// but kept as a data member.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_User_UserRole_UserRole", "User_UserRole")]
        public EntityCollection<User_UserRole> User_UserRole
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<User_UserRole>("IcamNet_Model.FK_User_UserRole_UserRole", "User_UserRole");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<User_UserRole>("IcamNet_Model.FK_User_UserRole_UserRole", "User_UserRole", value);
                }
            }
        }

        #endregion

    }
}
