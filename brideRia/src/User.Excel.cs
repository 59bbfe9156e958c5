/*
 * Defines the User entity of the IcamNet_Model conceptual model as an Entity Framework
 * EntityObject. Scalar properties keep their values in private fields. Their setters wrap
 * StructuralObject.SetValidValue between ReportPropertyChanging and ReportPropertyChanged, so an
 * attached ObjectContext can track each change. The three collection properties have no fields:
 * they read from the entity's RelationshipManager, so they share state with the matching ends on
 * the related entities, such as User_UserRole.User. CreateUser fills the key and the three
 * non-nullable columns, and the other columns start null.
 */
namespace brideRia
{
    using System;
    using System.Data.Objects.DataClasses;
    using System.Runtime.Serialization;
    using System.Xml.Serialization;
    
    /// <summary>
    /// IsReference=true makes the data contract serializer keep object identity. The cycle from a
    /// User through its User_UserRole rows back to the same User is then written once instead of
    /// being followed endlessly.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="User")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public class User : EntityObject
    {
        #region Factory Method
        
        /// <summary>
        /// Create a new User object.
        /// </summary>
        /// <param name="userID">Initial value of the UserID property.</param>
        /// <param name="userFirstName">Initial value of the UserFirstName property.</param>
        /// <param name="userLastName">Initial value of the UserLastName property.</param>
        /// <param name="isMaintenanceUser">Initial value of the IsMaintenanceUser property.</param>
        public static User CreateUser(int userID, global::System.String userFirstName, global::System.String userLastName, global::System.Boolean isMaintenanceUser)
        {
            // The new object is detached, with _UserID 0 and every string null. Each value goes
            // through its setter, so a null first or last name throws there. A userID of 0 equals
            // the default and skips the key setter's body.
            User user = new User();
            user.UserID = userID;
            user.UserFirstName = userFirstName;
            user.UserLastName = userLastName;
            user.IsMaintenanceUser = isMaintenanceUser;
            return user;
        }

        #endregion

        #region Primitive Properties
        
        /// <summary>
        /// Entity key. The setter acts only when the value differs, so reassigning the current ID
        /// reports nothing. A real key change on an entity the context tracks is reported to the
        /// change tracker, which can reject it, so a new ID belongs before the entity is attached
        /// or added.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public int UserID
        {
            get
            {
                return _UserID;
            }
            set
            {
                if (_UserID != value)
                {
                    ReportPropertyChanging("UserID");
                    _UserID = StructuralObject.SetValidValue(value, "UserID");
                    ReportPropertyChanged("UserID");
                }
            }
        }
        private int _UserID;
    
        /// <summary>
        /// Required column. The changing notice is raised first, then SetValidValue with false
        /// throws ConstraintException on null; the old value stays and no changed notice follows.
        /// An empty string passes. Unlike the key, every assignment is reported, even of an equal
        /// string. UserLastName follows the same rules.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.String UserFirstName
        {
            get
            {
                return _UserFirstName;
            }
            set
            {
                ReportPropertyChanging("UserFirstName");
                _UserFirstName = StructuralObject.SetValidValue(value, false, "UserFirstName");
                ReportPropertyChanged("UserFirstName");
            }
        }
        private global::System.String _UserFirstName;
    
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.String UserLastName
        {
            get
            {
                return _UserLastName;
            }
            set
            {
                ReportPropertyChanging("UserLastName");
                _UserLastName = StructuralObject.SetValidValue(value, false, "UserLastName");
                ReportPropertyChanged("UserLastName");
            }
        }
        private global::System.String _UserLastName;
    
        /// <summary>
        /// UserShortName, Skill, Email and Password pass true to SetValidValue, so null is accepted
        /// and stored. CreateUser does not set them.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String UserShortName
        {
            get
            {
                return _UserShortName;
            }
            set
            {
                ReportPropertyChanging("UserShortName");
                _UserShortName = StructuralObject.SetValidValue(value, true, "UserShortName");
                ReportPropertyChanged("UserShortName");
            }
        }
        private global::System.String _UserShortName;
    
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Skill
        {
            get
            {
                return _Skill;
            }
            set
            {
                ReportPropertyChanging("Skill");
                _Skill = StructuralObject.SetValidValue(value, true, "Skill");
                ReportPropertyChanged("Skill");
            }
        }
        private global::System.String _Skill;
    
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Email
        {
            get
            {
                return _Email;
            }
            set
            {
                ReportPropertyChanging("Email");
                _Email = StructuralObject.SetValidValue(value, true, "Email");
                ReportPropertyChanged("Email");
            }
        }
        private global::System.String _Email;
    
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Password
        {
            get
            {
                return _Password;
            }
            set
            {
                ReportPropertyChanging("Password");
                _Password = StructuralObject.SetValidValue(value, true, "Password");
                ReportPropertyChanged("Password");
            }
        }
        private global::System.String _Password;
    
        /// <summary>
        /// Non-nullable Boolean that is false on a new object until CreateUser or this setter
        /// assigns it. Every assignment is reported.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Boolean IsMaintenanceUser
        {
            get
            {
                return _IsMaintenanceUser;
            }
            set
            {
                ReportPropertyChanging("IsMaintenanceUser");
                _IsMaintenanceUser = StructuralObject.SetValidValue(value, "IsMaintenanceUser");
                ReportPropertyChanged("IsMaintenanceUser");
            }
        }
        private global::System.Boolean _IsMaintenanceUser;

        #endregion

        #region Navigation Properties
        
        /// <summary>
        /// WorkTask rows of FK_Task_User. The getter fetches the EntityCollection from the
        /// RelationshipManager on each read, so it is the collection the context fixes up, and it
        /// holds only rows that are loaded or added. XmlIgnore and SoapIgnore leave it out of XML
        /// and SOAP output, while DataMember keeps it in data contract serialization.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_Task_User", "WorkTask")]
        public EntityCollection<WorkTask> WorkTask
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<WorkTask>("IcamNet_Model.FK_Task_User", "WorkTask");
            }
            set
            {
                // A non-null collection, such as one rebuilt by deserialization, is handed to
                // InitializeRelatedCollection. Null is ignored, so assigning null neither clears
                // nor detaches anything.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<WorkTask>("IcamNet_Model.FK_Task_User", "WorkTask", value);
                }
            }
        }
    
        /// <summary>
        /// Link rows of FK_User_UserRole_User. Each row's User property is the other end, so adding
        /// a row here or setting its User updates both sides.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_User_UserRole_User", "User_UserRole")]
        public EntityCollection<User_UserRole> User_UserRole
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<User_UserRole>("IcamNet_Model.FK_User_UserRole_User", "User_UserRole");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<User_UserRole>("IcamNet_Model.FK_User_UserRole_User", "User_UserRole", value);
                }
            }
        }
    
        /// <summary>
        /// WorkOrder rows of FK_WorkOrder_User, read and initialized the same way as WorkTask.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_WorkOrder_User", "WorkOrder")]
        public EntityCollection<WorkOrder> WorkOrder
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedCollection<WorkOrder>("IcamNet_Model.FK_WorkOrder_User", "WorkOrder");
            }
            set
            {
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedCollection<WorkOrder>("IcamNet_Model.FK_WorkOrder_User", "WorkOrder", value);
                }
            }
        }

        #endregion

    }
}
