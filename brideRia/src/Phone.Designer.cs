using System;
using System.Data.Objects.DataClasses;
using System.Runtime.Serialization;
using System.Xml.Serialization;
namespace brideRia
{
    /// <summary>
    /// There are no comments for iCAMnet.IcamNet_Model.Phone in the schema.
    /// </summary>
    /// <KeyProperties>
    /// PhoneID
    /// </KeyProperties>
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="Phone")]
    public partial class Phone : EntityObject
    {
        #region Factory Method
        
        /// <summary>
        /// Create a new Phone object.
        /// </summary>
        /// <param name="phoneID">Initial value of the PhoneID property.</param>
        /// <param name="isMain">Initial value of the IsMain property.</param>
        /// <param name="smsAbility">Initial value of the SmsAbility property.</param>
        /// <param name="phoneType">Initial value of the PhoneType property.</param>
        /// <param name="tableLinkID">Initial value of the TableLinkID property.</param>
        /// <param name="tableName">Initial value of the TableName property.</param>
        public static Phone CreatePhone(int phoneID, global::System.Boolean isMain, global::System.Boolean smsAbility, int phoneType, int tableLinkID, global::System.String tableName)
        {
            Phone phone = new Phone();
            phone.PhoneID = phoneID;
            phone.IsMain = isMain;
            phone.SmsAbility = smsAbility;
            phone.PhoneType = phoneType;
            phone.TableLinkID = tableLinkID;
            phone.TableName = tableName;
            return phone;
        }
        #endregion
        #region Primitive Properties
        
        /// <summary>
        /// There are no comments for Property PhoneID in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public int PhoneID
        {
            get
            {
                return this._PhoneID;
            }
            set
            {
                if (this._PhoneID != value)
                {
                    this.OnPhoneIDChanging(value);
                    this.ReportPropertyChanging("PhoneID");
                    this._PhoneID = StructuralObject.SetValidValue(value, "PhoneID");
                    this.ReportPropertyChanged("PhoneID");
                    this.OnPhoneIDChanged();
                }
            }
        }
        private int _PhoneID;
        partial void OnPhoneIDChanging(int value);
        partial void OnPhoneIDChanged();
        
        /// <summary>
        /// There are no comments for Property Number in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Number
        {
            get
            {
                return this._Number;
            }
            set
            {
                this.OnNumberChanging(value);
                this.ReportPropertyChanging("Number");
                this._Number = StructuralObject.SetValidValue(value, true, "Number");
                this.ReportPropertyChanged("Number");
                this.OnNumberChanged();
            }
        }
        private global::System.String _Number;
        partial void OnNumberChanging(global::System.String value);
        partial void OnNumberChanged();
        
        /// <summary>
        /// There are no comments for Property IsMain in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Boolean IsMain
        {
            get
            {
                return this._IsMain;
            }
            set
            {
                this.OnIsMainChanging(value);
                this.ReportPropertyChanging("IsMain");
                this._IsMain = StructuralObject.SetValidValue(value, "IsMain");
                this.ReportPropertyChanged("IsMain");
                this.OnIsMainChanged();
            }
        }
        private global::System.Boolean _IsMain;
        partial void OnIsMainChanging(global::System.Boolean value);
        partial void OnIsMainChanged();
        
        /// <summary>
        /// There are no comments for Property SmsAbility in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.Boolean SmsAbility
        {
            get
            {
                return this._SmsAbility;
            }
            set
            {
                this.OnSmsAbilityChanging(value);
                this.ReportPropertyChanging("SmsAbility");
                this._SmsAbility = StructuralObject.SetValidValue(value, "SmsAbility");
                this.ReportPropertyChanged("SmsAbility");
                this.OnSmsAbilityChanged();
            }
        }
        private global::System.Boolean _SmsAbility;
        partial void OnSmsAbilityChanging(global::System.Boolean value);
        partial void OnSmsAbilityChanged();
        
        /// <summary>
        /// There are no comments for Property PhoneType in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public int PhoneType
        {
            get
            {
                return this._PhoneType;
            }
            set
            {
                this.OnPhoneTypeChanging(value);
                this.ReportPropertyChanging("PhoneType");
                this._PhoneType = StructuralObject.SetValidValue(value, "PhoneType");
                this.ReportPropertyChanged("PhoneType");
                this.OnPhoneTypeChanged();
            }
        }
        private int _PhoneType;
        partial void OnPhoneTypeChanging(int value);
        partial void OnPhoneTypeChanged();
        
        /// <summary>
        /// There are no comments for Property TableLinkID in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public int TableLinkID
        {
            get
            {
                return this._TableLinkID;
            }
            set
            {
                this.OnTableLinkIDChanging(value);
                this.ReportPropertyChanging("TableLinkID");
                this._TableLinkID = StructuralObject.SetValidValue(value, "TableLinkID");
                this.ReportPropertyChanged("TableLinkID");
                this.OnTableLinkIDChanged();
            }
        }
        private int _TableLinkID;
        partial void OnTableLinkIDChanging(int value);
        partial void OnTableLinkIDChanged();
        
        /// <summary>
        /// There are no comments for Property TableName in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public global::System.String TableName
        {
            get
            {
                return this._TableName;
            }
            set
            {
                this.OnTableNameChanging(value);
                this.ReportPropertyChanging("TableName");
                this._TableName = StructuralObject.SetValidValue(value, false, "TableName");
                this.ReportPropertyChanged("TableName");
                this.OnTableNameChanged();
            }
        }
        private global::System.String _TableName;
        partial void OnTableNameChanging(global::System.String value);
        partial void OnTableNameChanged();
        #endregion

    }
}
