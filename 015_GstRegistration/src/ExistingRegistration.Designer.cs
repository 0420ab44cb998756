namespace GstRegistration {
    using System;
    using System.Data.Objects;
    using System.Data.Objects.DataClasses;
    using System.Data.EntityClient;
    using System.Runtime.Serialization;
    using System.Xml.Serialization;
    
    
    [EdmEntityTypeAttribute(NamespaceName="RegistrationDb2Model", Name="ExistingRegistration")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public partial class ExistingRegistration : EntityObject {
        /// <summary>
        /// There are no comments for Property ID in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(IsNullable=false, EntityKeyProperty=true)]
        [DataMemberAttribute()]
        public decimal ID {
            get {
                return this._ID;
            }
            set {
                this.OnIDChanging(value);
                this.ReportPropertyChanging("ID");
                this._ID = StructuralObject.SetValidValue(value, "ID");
                this.ReportPropertyChanged("ID");
                this.OnIDChanged();
            }
        }
        private decimal _ID;
        partial void OnIDChanging(decimal value);
        partial void OnIDChanged();
        /// <summary>
        /// There are no comments for Property PartyMasterID in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<decimal> PartyMasterID {
            get {
                return this._PartyMasterID;
            }
            set {
                this.OnPartyMasterIDChanging(value);
                this.ReportPropertyChanging("PartyMasterID");
                this._PartyMasterID = StructuralObject.SetValidValue(value, "PartyMasterID");
                this.ReportPropertyChanged("PartyMasterID");
                this.OnPartyMasterIDChanged();
            }
        }
        private Nullable<decimal> _PartyMasterID;
        partial void OnPartyMasterIDChanging(Nullable<decimal> value);
        partial void OnPartyMasterIDChanged();
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<decimal> PartyPremiseId {
            get {
                return this._PartyPremiseId;
            }
            set {
                this.OnPartyPremiseIdChanging(value);
                this.ReportPropertyChanging("PartyPremiseId");
                this._PartyPremiseId = StructuralObject.SetValidValue(value, "PartyPremiseId");
                this.ReportPropertyChanged("PartyPremiseId");
                this.OnPartyPremiseIdChanged();
            }
        }
        private Nullable<decimal> _PartyPremiseId;
        partial void OnPartyPremiseIdChanging(Nullable<decimal> value);
        partial void OnPartyPremiseIdChanged();
        /// <summary>
        /// There are no comments for Property RegistrationType in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string RegistrationType {
            get {
                return this._RegistrationType;
            }
            set {
                this.OnRegistrationTypeChanging(value);
                this.ReportPropertyChanging("RegistrationType");
                this._RegistrationType = StructuralObject.SetValidValue(value, true, "RegistrationType");
                this.ReportPropertyChanged("RegistrationType");
                this.OnRegistrationTypeChanged();
            }
        }
        private string _RegistrationType;
        partial void OnRegistrationTypeChanging(string value);
        partial void OnRegistrationTypeChanged();
        /// <summary>
        /// There are no comments for Property RegistrationNumber in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string RegistrationNumber {
            get {
                return this._RegistrationNumber;
            }
            set {
                this.OnRegistrationNumberChanging(value);
                this.ReportPropertyChanging("RegistrationNumber");
                this._RegistrationNumber = StructuralObject.SetValidValue(value, true, "RegistrationNumber");
                this.ReportPropertyChanged("RegistrationNumber");
                this.OnRegistrationNumberChanged();
            }
        }
        private string _RegistrationNumber;
        partial void OnRegistrationNumberChanging(string value);
        partial void OnRegistrationNumberChanged();
        /// <summary>
        /// There are no comments for Property RegistrationDate in the schema.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<long> RegistrationDate {
            get {
                return this._RegistrationDate;
            }
            set {
                this.OnRegistrationDateChanging(value);
                this.ReportPropertyChanging("RegistrationDate");
                this._RegistrationDate = StructuralObject.SetValidValue(value, "RegistrationDate");
                this.ReportPropertyChanged("RegistrationDate");
                this.OnRegistrationDateChanged();
            }
        }
        private Nullable<long> _RegistrationDate;
        partial void OnRegistrationDateChanging(Nullable<long> value);
        partial void OnRegistrationDateChanged();
    }
}
