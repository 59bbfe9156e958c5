/*
 * Maps the InterventionRequest entity of the IcamNet_Model conceptual model: a key, a required
 * name, an integer state, a required request date, two optional dates, a required requestor id, an
 * optional responsible id and a single reference to a WorkOrder. Each scalar setter raises a
 * partial Changing hook and ReportPropertyChanging, writes through StructuralObject.SetValidValue,
 * then raises ReportPropertyChanged and a partial Changed hook, so the object context's change
 * tracker records both values. The WorkOrder link lives in the RelationshipManager and can be
 * reached either as the entity or as its EntityReference.
 */
using System;
using System.ComponentModel;
using System.Data.Objects.DataClasses;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace brideRia
{
    #region Metadata

    [EdmEntityTypeAttribute(NamespaceName="IcamNet_Model", Name="InterventionRequest")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public partial class InterventionRequest : EntityObject
    {
        /// <summary>
        /// Entity key; its setter is the only one that compares the new value with this field
        /// before notifying.
        /// </summary>
        private int _InterventionRequestID;
        private string _InterventionRequestName;
        /// <summary>
        /// A plain int, and its setter applies no range check.
        /// </summary>
        private int _InterventionRequestState;
        private string _Description;
        /// <summary>
        /// Non-nullable DateTime, so an instance made with new instead of the factory holds
        /// DateTime.MinValue here until RequestDate is set.
        /// </summary>
        private System.DateTime _RequestDate;
        /// <summary>
        /// ValidationDate and CriticalityDate may each be null, and neither is checked against
        /// RequestDate.
        /// </summary>
        private Nullable<System.DateTime> _ValidationDate;
        private Nullable<System.DateTime> _CriticalityDate;
        /// <summary>
        /// RequestorID and ResponsibleID are plain integers, not navigation properties; the
        /// requestor is required, while the responsible id may be null.
        /// </summary>
        private int _RequestorID;
        private Nullable<int> _ResponsibleID;

        /// <summary>
        /// Sets the five required members. Description, both optional dates and ResponsibleID stay
        /// null, and WorkOrder stays empty. Example: CreateInterventionRequest(12, "Leak", 0,
        /// requestDate, 3) gives RequestorID 3 and ResponsibleID null, while passing a null name
        /// throws ConstraintException from the initializer.
        /// </summary>
        public static InterventionRequest CreateInterventionRequest(int interventionRequestID, string interventionRequestName, int interventionRequestState, global::System.DateTime requestDate, int requestorID)
        {
            return new InterventionRequest() { InterventionRequestID = interventionRequestID, InterventionRequestName = interventionRequestName, InterventionRequestState = interventionRequestState, RequestDate = requestDate, RequestorID = requestorID };
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = true, IsNullable = false)]
        [DataMemberAttribute()]
        public int InterventionRequestID
        {
            get
            {
                return this._InterventionRequestID;
            }
            set
            {
                // Guards against same-value assignment, so setting the key it already has leaves
                // the tracker untouched.
                if (this._InterventionRequestID != value)
                {
                    this.OnInterventionRequestIDChanging(value);
                    this.ReportPropertyChanging("InterventionRequestID");
                    this._InterventionRequestID = StructuralObject.SetValidValue(value, "InterventionRequestID");
                    this.ReportPropertyChanged("InterventionRequestID");
                    this.OnInterventionRequestIDChanged();
                }
            }
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = false)]
        [DataMemberAttribute()]
        public string InterventionRequestName
        {
            get
            {
                return this._InterventionRequestName;
            }
            set
            {
                this.OnInterventionRequestNameChanging(value);
                this.ReportPropertyChanging("InterventionRequestName");
                // The false argument makes null throw a ConstraintException, in line with
                // IsNullable = false above.
                this._InterventionRequestName = StructuralObject.SetValidValue(value, false, "InterventionRequestName");
                this.ReportPropertyChanged("InterventionRequestName");
                this.OnInterventionRequestNameChanged();
            }
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = false)]
        [DataMemberAttribute()]
        public int InterventionRequestState
        {
            get
            {
                return this._InterventionRequestState;
            }
            set
            {
                this.OnInterventionRequestStateChanging(value);
                this.ReportPropertyChanging("InterventionRequestState");
                this._InterventionRequestState = StructuralObject.SetValidValue(value, "InterventionRequestState");
                this.ReportPropertyChanged("InterventionRequestState");
                this.OnInterventionRequestStateChanged();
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
                // Passing true accepts null, so the description can be cleared.
                this._Description = StructuralObject.SetValidValue(value, true, "Description");
                this.ReportPropertyChanged("Description");
                this.OnDescriptionChanged();
            }
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = false)]
        [DataMemberAttribute()]
        public global::System.DateTime RequestDate
        {
            get
            {
                return this._RequestDate;
            }
            set
            {
                this.OnRequestDateChanging(value);
                this.ReportPropertyChanging("RequestDate");
                // Every assignment is reported even when the date does not change, because nothing
                // compares values before ReportPropertyChanging.
                this._RequestDate = StructuralObject.SetValidValue(value, "RequestDate");
                this.ReportPropertyChanged("RequestDate");
                this.OnRequestDateChanged();
            }
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> ValidationDate
        {
            get
            {
                return this._ValidationDate;
            }
            set
            {
                this.OnValidationDateChanging(value);
                this.ReportPropertyChanging("ValidationDate");
                // The nullable overload takes no nullability flag, so null is accepted.
                this._ValidationDate = StructuralObject.SetValidValue(value, "ValidationDate");
                this.ReportPropertyChanged("ValidationDate");
                this.OnValidationDateChanged();
            }
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> CriticalityDate
        {
            get
            {
                return this._CriticalityDate;
            }
            set
            {
                this.OnCriticalityDateChanging(value);
                this.ReportPropertyChanging("CriticalityDate");
                this._CriticalityDate = StructuralObject.SetValidValue(value, "CriticalityDate");
                this.ReportPropertyChanged("CriticalityDate");
                this.OnCriticalityDateChanged();
            }
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = false)]
        [DataMemberAttribute()]
        public int RequestorID
        {
            get
            {
                return this._RequestorID;
            }
            set
            {
                this.OnRequestorIDChanging(value);
                this.ReportPropertyChanging("RequestorID");
                this._RequestorID = StructuralObject.SetValidValue(value, "RequestorID");
                this.ReportPropertyChanged("RequestorID");
                this.OnRequestorIDChanged();
            }
        }

        [EdmScalarPropertyAttribute(EntityKeyProperty = false, IsNullable = true)]
        [DataMemberAttribute()]
        public Nullable<int> ResponsibleID
        {
            get
            {
                return this._ResponsibleID;
            }
            set
            {
                this.OnResponsibleIDChanging(value);
                this.ReportPropertyChanging("ResponsibleID");
                this._ResponsibleID = StructuralObject.SetValidValue(value, "ResponsibleID");
                this.ReportPropertyChanged("ResponsibleID");
                this.OnResponsibleIDChanged();
            }
        }

        /// <summary>
        /// Single-valued navigation to WorkOrder over FK_InterventionRequest_WorkOrder. XML and
        /// SOAP serializers ignore it and the data contract serializer keeps it, while IsReference
        /// on the class prevents endless recursion if the graph leads back here.
        /// </summary>
        [XmlIgnoreAttribute()]
        [SoapIgnoreAttribute()]
        [DataMemberAttribute()]
        [EdmRelationshipNavigationPropertyAttribute("IcamNet_Model", "FK_InterventionRequest_WorkOrder", "WorkOrder")]
        public WorkOrder WorkOrder
        {
            get
            {
                // Returns Value from the EntityReference, which is null while no WorkOrder is
                // attached to the reference.
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<WorkOrder>("IcamNet_Model.FK_InterventionRequest_WorkOrder", "WorkOrder").Value;
            }
            // Assigning Value replaces the linked WorkOrder, and assigning null removes the link.
            set
            {
                ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<WorkOrder>("IcamNet_Model.FK_InterventionRequest_WorkOrder", "WorkOrder").Value = value;
            }
        }
        /// <summary>
        /// Browsable(false) hides this from designers. It gives access to the EntityReference
        /// itself, for example to load the WorkOrder or to check whether it is loaded.
        /// </summary>
        [BrowsableAttribute(false)]
        [DataMemberAttribute()]
        public EntityReference<WorkOrder> WorkOrderReference
        {
            get
            {
                return ((IEntityWithRelationships)this).RelationshipManager.GetRelatedReference<WorkOrder>("IcamNet_Model.FK_InterventionRequest_WorkOrder", "WorkOrder");
            }
            set
            {
                // A null reference is ignored; otherwise InitializeRelatedReference installs it,
                // which is how a deserializer restores the link.
                if ((value != null))
                {
                    ((IEntityWithRelationships)this).RelationshipManager.InitializeRelatedReference<WorkOrder>("IcamNet_Model.FK_InterventionRequest_WorkOrder", "WorkOrder", value);
                }
            }
        }

        #region Extensibility Method Definitions
    
        /// <summary>
        /// Optional partial hooks for each scalar; if no other part of the class implements them,
        /// C# drops them and every call to them.
        /// </summary>
        partial void OnInterventionRequestIDChanging(int value);
        partial void OnInterventionRequestIDChanged();
    
        partial void OnInterventionRequestNameChanging(string value);
        partial void OnInterventionRequestNameChanged();
    
        partial void OnInterventionRequestStateChanging(int value);
        partial void OnInterventionRequestStateChanged();
    
        partial void OnDescriptionChanging(string value);
        partial void OnDescriptionChanged();
    
        partial void OnRequestDateChanging(global::System.DateTime value);
        partial void OnRequestDateChanged();
    
        partial void OnValidationDateChanging(Nullable<global::System.DateTime> value);
        partial void OnValidationDateChanged();
    
        partial void OnCriticalityDateChanging(Nullable<global::System.DateTime> value);
        partial void OnCriticalityDateChanged();
    
        partial void OnRequestorIDChanging(int value);
        partial void OnRequestorIDChanged();
    
        partial void OnResponsibleIDChanging(Nullable<int> value);
        partial void OnResponsibleIDChanged();

        #endregion
    
    }

    #endregion


}
