using System;

namespace GstRegistration
{
    #region Entities

    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Serializable]
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="PartyAdditionalPlace")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    public partial class PartyAdditionalPlace : global::System.Data.Objects.DataClasses.EntityObject
    {
        #region Factory Method
    
        /// <summary>
        /// Create a new PartyAdditionalPlace object.
        /// </summary>
        /// <param name="id">Initial value of the ID property.</param>
        /// <param name="isVerified">Initial value of the IsVerified property.</param>
        public static PartyAdditionalPlace CreatePartyAdditionalPlace(global::System.Decimal id, global::System.Int32 isVerified)
        {
            PartyAdditionalPlace partyAdditionalPlace = new PartyAdditionalPlace();
            partyAdditionalPlace.ID = id;
            partyAdditionalPlace.IsVerified = isVerified;
            return partyAdditionalPlace;
        }

        #endregion
        #region Primitive Properties
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Decimal ID
        {
            get
            {
                return _ID;
            }
            set
            {
                if (_ID != value)
                {
                    OnIDChanging(value);
                    ReportPropertyChanging("ID");
                    _ID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ID");
                    ReportPropertyChanged("ID");
                    OnIDChanged();
                }
            }
        }
        private global::System.Decimal _ID;
        partial void OnIDChanging(global::System.Decimal value);
        partial void OnIDChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public Nullable<global::System.Decimal> PartyID
        {
            get
            {
                return _PartyID;
            }
            set
            {
                OnPartyIDChanging(value);
                ReportPropertyChanging("PartyID");
                _PartyID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "PartyID");
                ReportPropertyChanged("PartyID");
                OnPartyIDChanged();
            }
        }
        private Nullable<global::System.Decimal> _PartyID;
        partial void OnPartyIDChanging(Nullable<global::System.Decimal> value);
        partial void OnPartyIDChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public Nullable<global::System.Decimal> PartyPremiseID
        {
            get
            {
                return _PartyPremiseID;
            }
            set
            {
                OnPartyPremiseIDChanging(value);
                ReportPropertyChanging("PartyPremiseID");
                _PartyPremiseID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "PartyPremiseID");
                ReportPropertyChanged("PartyPremiseID");
                OnPartyPremiseIDChanged();
            }
        }
        private Nullable<global::System.Decimal> _PartyPremiseID;
        partial void OnPartyPremiseIDChanging(Nullable<global::System.Decimal> value);
        partial void OnPartyPremiseIDChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String BuildingNo
        {
            get
            {
                return _BuildingNo;
            }
            set
            {
                OnBuildingNoChanging(value);
                ReportPropertyChanging("BuildingNo");
                _BuildingNo = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "BuildingNo");
                ReportPropertyChanged("BuildingNo");
                OnBuildingNoChanged();
            }
        }
        private global::System.String _BuildingNo;
        partial void OnBuildingNoChanging(global::System.String value);
        partial void OnBuildingNoChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String BuildingName
        {
            get
            {
                return _BuildingName;
            }
            set
            {
                OnBuildingNameChanging(value);
                ReportPropertyChanging("BuildingName");
                _BuildingName = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "BuildingName");
                ReportPropertyChanged("BuildingName");
                OnBuildingNameChanged();
            }
        }
        private global::System.String _BuildingName;
        partial void OnBuildingNameChanging(global::System.String value);
        partial void OnBuildingNameChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String FloorNo
        {
            get
            {
                return _FloorNo;
            }
            set
            {
                OnFloorNoChanging(value);
                ReportPropertyChanging("FloorNo");
                _FloorNo = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "FloorNo");
                ReportPropertyChanged("FloorNo");
                OnFloorNoChanged();
            }
        }
        private global::System.String _FloorNo;
        partial void OnFloorNoChanging(global::System.String value);
        partial void OnFloorNoChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String StreetRoad
        {
            get
            {
                return _StreetRoad;
            }
            set
            {
                OnStreetRoadChanging(value);
                ReportPropertyChanging("StreetRoad");
                _StreetRoad = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "StreetRoad");
                ReportPropertyChanged("StreetRoad");
                OnStreetRoadChanged();
            }
        }
        private global::System.String _StreetRoad;
        partial void OnStreetRoadChanging(global::System.String value);
        partial void OnStreetRoadChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String Area
        {
            get
            {
                return _Area;
            }
            set
            {
                OnAreaChanging(value);
                ReportPropertyChanging("Area");
                _Area = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Area");
                ReportPropertyChanged("Area");
                OnAreaChanged();
            }
        }
        private global::System.String _Area;
        partial void OnAreaChanging(global::System.String value);
        partial void OnAreaChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String City
        {
            get
            {
                return _City;
            }
            set
            {
                OnCityChanging(value);
                ReportPropertyChanging("City");
                _City = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "City");
                ReportPropertyChanged("City");
                OnCityChanged();
            }
        }
        private global::System.String _City;
        partial void OnCityChanging(global::System.String value);
        partial void OnCityChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String StateCode
        {
            get
            {
                return _StateCode;
            }
            set
            {
                OnStateCodeChanging(value);
                ReportPropertyChanging("StateCode");
                _StateCode = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "StateCode");
                ReportPropertyChanged("StateCode");
                OnStateCodeChanged();
            }
        }
        private global::System.String _StateCode;
        partial void OnStateCodeChanging(global::System.String value);
        partial void OnStateCodeChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String PIN
        {
            get
            {
                return _PIN;
            }
            set
            {
                OnPINChanging(value);
                ReportPropertyChanging("PIN");
                _PIN = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "PIN");
                ReportPropertyChanged("PIN");
                OnPINChanged();
            }
        }
        private global::System.String _PIN;
        partial void OnPINChanging(global::System.String value);
        partial void OnPINChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public Nullable<global::System.Decimal> NatureOfBusinessID
        {
            get
            {
                return _NatureOfBusinessID;
            }
            set
            {
                OnNatureOfBusinessIDChanging(value);
                ReportPropertyChanging("NatureOfBusinessID");
                _NatureOfBusinessID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "NatureOfBusinessID");
                ReportPropertyChanged("NatureOfBusinessID");
                OnNatureOfBusinessIDChanged();
            }
        }
        private Nullable<global::System.Decimal> _NatureOfBusinessID;
        partial void OnNatureOfBusinessIDChanging(Nullable<global::System.Decimal> value);
        partial void OnNatureOfBusinessIDChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public Nullable<global::System.Decimal> NatureofPossessionID
        {
            get
            {
                return _NatureofPossessionID;
            }
            set
            {
                OnNatureofPossessionIDChanging(value);
                ReportPropertyChanging("NatureofPossessionID");
                _NatureofPossessionID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "NatureofPossessionID");
                ReportPropertyChanged("NatureofPossessionID");
                OnNatureofPossessionIDChanged();
            }
        }
        private Nullable<global::System.Decimal> _NatureofPossessionID;
        partial void OnNatureofPossessionIDChanging(Nullable<global::System.Decimal> value);
        partial void OnNatureofPossessionIDChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String Fyear
        {
            get
            {
                return _Fyear;
            }
            set
            {
                OnFyearChanging(value);
                ReportPropertyChanging("Fyear");
                _Fyear = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Fyear");
                ReportPropertyChanged("Fyear");
                OnFyearChanged();
            }
        }
        private global::System.String _Fyear;
        partial void OnFyearChanging(global::System.String value);
        partial void OnFyearChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public Nullable<global::System.Decimal> FromDate
        {
            get
            {
                return _FromDate;
            }
            set
            {
                OnFromDateChanging(value);
                ReportPropertyChanging("FromDate");
                _FromDate = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "FromDate");
                ReportPropertyChanged("FromDate");
                OnFromDateChanged();
            }
        }
        private Nullable<global::System.Decimal> _FromDate;
        partial void OnFromDateChanging(Nullable<global::System.Decimal> value);
        partial void OnFromDateChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public Nullable<global::System.Decimal> AuditorMasterID
        {
            get
            {
                return _AuditorMasterID;
            }
            set
            {
                OnAuditorMasterIDChanging(value);
                ReportPropertyChanging("AuditorMasterID");
                _AuditorMasterID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "AuditorMasterID");
                ReportPropertyChanged("AuditorMasterID");
                OnAuditorMasterIDChanged();
            }
        }
        private Nullable<global::System.Decimal> _AuditorMasterID;
        partial void OnAuditorMasterIDChanging(Nullable<global::System.Decimal> value);
        partial void OnAuditorMasterIDChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String Email
        {
            get
            {
                return _Email;
            }
            set
            {
                OnEmailChanging(value);
                ReportPropertyChanging("Email");
                _Email = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Email");
                ReportPropertyChanged("Email");
                OnEmailChanged();
            }
        }
        private global::System.String _Email;
        partial void OnEmailChanging(global::System.String value);
        partial void OnEmailChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String Mobile
        {
            get
            {
                return _Mobile;
            }
            set
            {
                OnMobileChanging(value);
                ReportPropertyChanging("Mobile");
                _Mobile = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Mobile");
                ReportPropertyChanged("Mobile");
                OnMobileChanged();
            }
        }
        private global::System.String _Mobile;
        partial void OnMobileChanging(global::System.String value);
        partial void OnMobileChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String PhoneNo
        {
            get
            {
                return _PhoneNo;
            }
            set
            {
                OnPhoneNoChanging(value);
                ReportPropertyChanging("PhoneNo");
                _PhoneNo = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "PhoneNo");
                ReportPropertyChanged("PhoneNo");
                OnPhoneNoChanged();
            }
        }
        private global::System.String _PhoneNo;
        partial void OnPhoneNoChanging(global::System.String value);
        partial void OnPhoneNoChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String FAXNo
        {
            get
            {
                return _FAXNo;
            }
            set
            {
                OnFAXNoChanging(value);
                ReportPropertyChanging("FAXNo");
                _FAXNo = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "FAXNo");
                ReportPropertyChanged("FAXNo");
                OnFAXNoChanged();
            }
        }
        private global::System.String _FAXNo;
        partial void OnFAXNoChanging(global::System.String value);
        partial void OnFAXNoChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public Nullable<global::System.Int32> delflag
        {
            get
            {
                return _delflag;
            }
            set
            {
                OndelflagChanging(value);
                ReportPropertyChanging("delflag");
                _delflag = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "delflag");
                ReportPropertyChanged("delflag");
                OndelflagChanged();
            }
        }
        private Nullable<global::System.Int32> _delflag;
        partial void OndelflagChanging(Nullable<global::System.Int32> value);
        partial void OndelflagChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Int32 IsVerified
        {
            get
            {
                return _IsVerified;
            }
            set
            {
                OnIsVerifiedChanging(value);
                ReportPropertyChanging("IsVerified");
                _IsVerified = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "IsVerified");
                ReportPropertyChanged("IsVerified");
                OnIsVerifiedChanged();
            }
        }
        private global::System.Int32 _IsVerified;
        partial void OnIsVerifiedChanging(global::System.Int32 value);
        partial void OnIsVerifiedChanged();

        #endregion
    
    
    }

    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Serializable]
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="PartyMaster")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    public partial class PartyMaster : global::System.Data.Objects.DataClasses.EntityObject
    {
        #region Factory Method
    
        /// <summary>
        /// Create a new PartyMaster object.
        /// </summary>
        /// <param name="id">Initial value of the ID property.</param>
        public static PartyMaster CreatePartyMaster(global::System.Decimal id)
        {
            PartyMaster partyMaster = new PartyMaster();
            partyMaster.ID = id;
            return partyMaster;
        }

        #endregion
        #region Primitive Properties
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Decimal ID
        {
            get
            {
                return _ID;
            }
            set
            {
                if (_ID != value)
                {
                    OnIDChanging(value);
                    ReportPropertyChanging("ID");
                    _ID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ID");
                    ReportPropertyChanged("ID");
                    OnIDChanged();
                }
            }
        }
        private global::System.Decimal _ID;
        partial void OnIDChanging(global::System.Decimal value);
        partial void OnIDChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String PartyName
        {
            get
            {
                return _PartyName;
            }
            set
            {
                OnPartyNameChanging(value);
                ReportPropertyChanging("PartyName");
                _PartyName = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "PartyName");
                ReportPropertyChanged("PartyName");
                OnPartyNameChanged();
            }
        }
        private global::System.String _PartyName;
        partial void OnPartyNameChanging(global::System.String value);
        partial void OnPartyNameChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String PANNo
        {
            get
            {
                return _PANNo;
            }
            set
            {
                OnPANNoChanging(value);
                ReportPropertyChanging("PANNo");
                _PANNo = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "PANNo");
                ReportPropertyChanged("PANNo");
                OnPANNoChanged();
            }
        }
        private global::System.String _PANNo;
        partial void OnPANNoChanging(global::System.String value);
        partial void OnPANNoChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String ProprietorName
        {
            get
            {
                return _ProprietorName;
            }
            set
            {
                OnProprietorNameChanging(value);
                ReportPropertyChanging("ProprietorName");
                _ProprietorName = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "ProprietorName");
                ReportPropertyChanged("ProprietorName");
                OnProprietorNameChanged();
            }
        }
        private global::System.String _ProprietorName;
        partial void OnProprietorNameChanging(global::System.String value);
        partial void OnProprietorNameChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String TradeName
        {
            get
            {
                return _TradeName;
            }
            set
            {
                OnTradeNameChanging(value);
                ReportPropertyChanging("TradeName");
                _TradeName = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "TradeName");
                ReportPropertyChanged("TradeName");
                OnTradeNameChanged();
            }
        }
        private global::System.String _TradeName;
        partial void OnTradeNameChanging(global::System.String value);
        partial void OnTradeNameChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public Nullable<global::System.Int32> Delflag
        {
            get
            {
                return _Delflag;
            }
            set
            {
                OnDelflagChanging(value);
                ReportPropertyChanging("Delflag");
                _Delflag = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Delflag");
                ReportPropertyChanged("Delflag");
                OnDelflagChanged();
            }
        }
        private Nullable<global::System.Int32> _Delflag;
        partial void OnDelflagChanging(Nullable<global::System.Int32> value);
        partial void OnDelflagChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public Nullable<global::System.Int32> ConstitutionMasterID
        {
            get
            {
                return _ConstitutionMasterID;
            }
            set
            {
                OnConstitutionMasterIDChanging(value);
                ReportPropertyChanging("ConstitutionMasterID");
                _ConstitutionMasterID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ConstitutionMasterID");
                ReportPropertyChanged("ConstitutionMasterID");
                OnConstitutionMasterIDChanged();
            }
        }
        private Nullable<global::System.Int32> _ConstitutionMasterID;
        partial void OnConstitutionMasterIDChanging(Nullable<global::System.Int32> value);
        partial void OnConstitutionMasterIDChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String ConstitutionOther
        {
            get
            {
                return _ConstitutionOther;
            }
            set
            {
                OnConstitutionOtherChanging(value);
                ReportPropertyChanging("ConstitutionOther");
                _ConstitutionOther = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "ConstitutionOther");
                ReportPropertyChanged("ConstitutionOther");
                OnConstitutionOtherChanged();
            }
        }
        private global::System.String _ConstitutionOther;
        partial void OnConstitutionOtherChanging(global::System.String value);
        partial void OnConstitutionOtherChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String statecode
        {
            get
            {
                return _statecode;
            }
            set
            {
                OnstatecodeChanging(value);
                ReportPropertyChanging("statecode");
                _statecode = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "statecode");
                ReportPropertyChanged("statecode");
                OnstatecodeChanged();
            }
        }
        private global::System.String _statecode;
        partial void OnstatecodeChanging(global::System.String value);
        partial void OnstatecodeChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String ProvisinalNumber
        {
            get
            {
                return _ProvisinalNumber;
            }
            set
            {
                OnProvisinalNumberChanging(value);
                ReportPropertyChanging("ProvisinalNumber");
                _ProvisinalNumber = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "ProvisinalNumber");
                ReportPropertyChanged("ProvisinalNumber");
                OnProvisinalNumberChanged();
            }
        }
        private global::System.String _ProvisinalNumber;
        partial void OnProvisinalNumberChanging(global::System.String value);
        partial void OnProvisinalNumberChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String LegalNameasperState
        {
            get
            {
                return _LegalNameasperState;
            }
            set
            {
                OnLegalNameasperStateChanging(value);
                ReportPropertyChanging("LegalNameasperState");
                _LegalNameasperState = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "LegalNameasperState");
                ReportPropertyChanged("LegalNameasperState");
                OnLegalNameasperStateChanged();
            }
        }
        private global::System.String _LegalNameasperState;
        partial void OnLegalNameasperStateChanging(global::System.String value);
        partial void OnLegalNameasperStateChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String CenterJurisdiction
        {
            get
            {
                return _CenterJurisdiction;
            }
            set
            {
                OnCenterJurisdictionChanging(value);
                ReportPropertyChanging("CenterJurisdiction");
                _CenterJurisdiction = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "CenterJurisdiction");
                ReportPropertyChanged("CenterJurisdiction");
                OnCenterJurisdictionChanged();
            }
        }
        private global::System.String _CenterJurisdiction;
        partial void OnCenterJurisdictionChanging(global::System.String value);
        partial void OnCenterJurisdictionChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String Reason
        {
            get
            {
                return _Reason;
            }
            set
            {
                OnReasonChanging(value);
                ReportPropertyChanging("Reason");
                _Reason = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Reason");
                ReportPropertyChanged("Reason");
                OnReasonChanged();
            }
        }
        private global::System.String _Reason;
        partial void OnReasonChanging(global::System.String value);
        partial void OnReasonChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String email
        {
            get
            {
                return _email;
            }
            set
            {
                OnemailChanging(value);
                ReportPropertyChanging("email");
                _email = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "email");
                ReportPropertyChanged("email");
                OnemailChanged();
            }
        }
        private global::System.String _email;
        partial void OnemailChanging(global::System.String value);
        partial void OnemailChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String mobileno
        {
            get
            {
                return _mobileno;
            }
            set
            {
                OnmobilenoChanging(value);
                ReportPropertyChanging("mobileno");
                _mobileno = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "mobileno");
                ReportPropertyChanged("mobileno");
                OnmobilenoChanged();
            }
        }
        private global::System.String _mobileno;
        partial void OnmobilenoChanging(global::System.String value);
        partial void OnmobilenoChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String TypeOfDocument
        {
            get
            {
                return _TypeOfDocument;
            }
            set
            {
                OnTypeOfDocumentChanging(value);
                ReportPropertyChanging("TypeOfDocument");
                _TypeOfDocument = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "TypeOfDocument");
                ReportPropertyChanged("TypeOfDocument");
                OnTypeOfDocumentChanged();
            }
        }
        private global::System.String _TypeOfDocument;
        partial void OnTypeOfDocumentChanging(global::System.String value);
        partial void OnTypeOfDocumentChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String DocumentPath
        {
            get
            {
                return _DocumentPath;
            }
            set
            {
                OnDocumentPathChanging(value);
                ReportPropertyChanging("DocumentPath");
                _DocumentPath = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "DocumentPath");
                ReportPropertyChanged("DocumentPath");
                OnDocumentPathChanged();
            }
        }
        private global::System.String _DocumentPath;
        partial void OnDocumentPathChanging(global::System.String value);
        partial void OnDocumentPathChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String ward
        {
            get
            {
                return _ward;
            }
            set
            {
                OnwardChanging(value);
                ReportPropertyChanging("ward");
                _ward = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "ward");
                ReportPropertyChanged("ward");
                OnwardChanged();
            }
        }
        private global::System.String _ward;
        partial void OnwardChanging(global::System.String value);
        partial void OnwardChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String GSTLogin
        {
            get
            {
                return _GSTLogin;
            }
            set
            {
                OnGSTLoginChanging(value);
                ReportPropertyChanging("GSTLogin");
                _GSTLogin = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "GSTLogin");
                ReportPropertyChanged("GSTLogin");
                OnGSTLoginChanged();
            }
        }
        private global::System.String _GSTLogin;
        partial void OnGSTLoginChanging(global::System.String value);
        partial void OnGSTLoginChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String GSTPassword
        {
            get
            {
                return _GSTPassword;
            }
            set
            {
                OnGSTPasswordChanging(value);
                ReportPropertyChanging("GSTPassword");
                _GSTPassword = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "GSTPassword");
                ReportPropertyChanged("GSTPassword");
                OnGSTPasswordChanged();
            }
        }
        private global::System.String _GSTPassword;
        partial void OnGSTPasswordChanging(global::System.String value);
        partial void OnGSTPasswordChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public Nullable<global::System.Int32> IsVerified
        {
            get
            {
                return _IsVerified;
            }
            set
            {
                OnIsVerifiedChanging(value);
                ReportPropertyChanging("IsVerified");
                _IsVerified = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "IsVerified");
                ReportPropertyChanged("IsVerified");
                OnIsVerifiedChanged();
            }
        }
        private Nullable<global::System.Int32> _IsVerified;
        partial void OnIsVerifiedChanging(Nullable<global::System.Int32> value);
        partial void OnIsVerifiedChanged();

        #endregion
    
    
    }

    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Serializable]
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="partymasterlog")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    public partial class partymasterlog : global::System.Data.Objects.DataClasses.EntityObject
    {
        #region Factory Method
    
        /// <summary>
        /// Create a new partymasterlog object.
        /// </summary>
        /// <param name="id">Initial value of the id property.</param>
        public static partymasterlog Createpartymasterlog(global::System.Decimal id)
        {
            partymasterlog partymasterlog = new partymasterlog();
            partymasterlog.id = id;
            return partymasterlog;
        }

        #endregion
        #region Primitive Properties
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Decimal id
        {
            get
            {
                return _id;
            }
            set
            {
                if (_id != value)
                {
                    OnidChanging(value);
                    ReportPropertyChanging("id");
                    _id = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "id");
                    ReportPropertyChanged("id");
                    OnidChanged();
                }
            }
        }
        private global::System.Decimal _id;
        partial void OnidChanging(global::System.Decimal value);
        partial void OnidChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public Nullable<global::System.Decimal> partymasterid
        {
            get
            {
                return _partymasterid;
            }
            set
            {
                OnpartymasteridChanging(value);
                ReportPropertyChanging("partymasterid");
                _partymasterid = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "partymasterid");
                ReportPropertyChanged("partymasterid");
                OnpartymasteridChanged();
            }
        }
        private Nullable<global::System.Decimal> _partymasterid;
        partial void OnpartymasteridChanging(Nullable<global::System.Decimal> value);
        partial void OnpartymasteridChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public Nullable<global::System.Decimal> userid
        {
            get
            {
                return _userid;
            }
            set
            {
                OnuseridChanging(value);
                ReportPropertyChanging("userid");
                _userid = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "userid");
                ReportPropertyChanged("userid");
                OnuseridChanged();
            }
        }
        private Nullable<global::System.Decimal> _userid;
        partial void OnuseridChanging(Nullable<global::System.Decimal> value);
        partial void OnuseridChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public Nullable<global::System.Decimal> usertype
        {
            get
            {
                return _usertype;
            }
            set
            {
                OnusertypeChanging(value);
                ReportPropertyChanging("usertype");
                _usertype = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "usertype");
                ReportPropertyChanged("usertype");
                OnusertypeChanged();
            }
        }
        private Nullable<global::System.Decimal> _usertype;
        partial void OnusertypeChanging(Nullable<global::System.Decimal> value);
        partial void OnusertypeChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String dateofcreation
        {
            get
            {
                return _dateofcreation;
            }
            set
            {
                OndateofcreationChanging(value);
                ReportPropertyChanging("dateofcreation");
                _dateofcreation = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "dateofcreation");
                ReportPropertyChanged("dateofcreation");
                OndateofcreationChanged();
            }
        }
        private global::System.String _dateofcreation;
        partial void OndateofcreationChanging(global::System.String value);
        partial void OndateofcreationChanged();

        #endregion
    
    
    }

    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Serializable]
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="partymasterlogin")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    public partial class partymasterlogin : global::System.Data.Objects.DataClasses.EntityObject
    {
        #region Factory Method
    
        /// <summary>
        /// Create a new partymasterlogin object.
        /// </summary>
        /// <param name="id">Initial value of the Id property.</param>
        public static partymasterlogin Createpartymasterlogin(global::System.Decimal id)
        {
            partymasterlogin partymasterlogin = new partymasterlogin();
            partymasterlogin.Id = id;
            return partymasterlogin;
        }

        #endregion
        #region Primitive Properties
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Decimal Id
        {
            get
            {
                return _Id;
            }
            set
            {
                if (_Id != value)
                {
                    OnIdChanging(value);
                    ReportPropertyChanging("Id");
                    _Id = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Id");
                    ReportPropertyChanged("Id");
                    OnIdChanged();
                }
            }
        }
        private global::System.Decimal _Id;
        partial void OnIdChanging(global::System.Decimal value);
        partial void OnIdChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String username
        {
            get
            {
                return _username;
            }
            set
            {
                OnusernameChanging(value);
                ReportPropertyChanging("username");
                _username = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "username");
                ReportPropertyChanged("username");
                OnusernameChanged();
            }
        }
        private global::System.String _username;
        partial void OnusernameChanging(global::System.String value);
        partial void OnusernameChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String password
        {
            get
            {
                return _password;
            }
            set
            {
                OnpasswordChanging(value);
                ReportPropertyChanging("password");
                _password = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "password");
                ReportPropertyChanged("password");
                OnpasswordChanged();
            }
        }
        private global::System.String _password;
        partial void OnpasswordChanging(global::System.String value);
        partial void OnpasswordChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public Nullable<global::System.Decimal> partyid
        {
            get
            {
                return _partyid;
            }
            set
            {
                OnpartyidChanging(value);
                ReportPropertyChanging("partyid");
                _partyid = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "partyid");
                ReportPropertyChanged("partyid");
                OnpartyidChanged();
            }
        }
        private Nullable<global::System.Decimal> _partyid;
        partial void OnpartyidChanging(Nullable<global::System.Decimal> value);
        partial void OnpartyidChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public Nullable<global::System.Decimal> premiseid
        {
            get
            {
                return _premiseid;
            }
            set
            {
                OnpremiseidChanging(value);
                ReportPropertyChanging("premiseid");
                _premiseid = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "premiseid");
                ReportPropertyChanged("premiseid");
                OnpremiseidChanged();
            }
        }
        private Nullable<global::System.Decimal> _premiseid;
        partial void OnpremiseidChanging(Nullable<global::System.Decimal> value);
        partial void OnpremiseidChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String dateofcreation
        {
            get
            {
                return _dateofcreation;
            }
            set
            {
                OndateofcreationChanging(value);
                ReportPropertyChanging("dateofcreation");
                _dateofcreation = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "dateofcreation");
                ReportPropertyChanged("dateofcreation");
                OndateofcreationChanged();
            }
        }
        private global::System.String _dateofcreation;
        partial void OndateofcreationChanging(global::System.String value);
        partial void OndateofcreationChanged();

        #endregion
    
    
    }

    #endregion

    
}
