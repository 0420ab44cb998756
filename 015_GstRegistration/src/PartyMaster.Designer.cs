using System;
using System.Data.Objects.DataClasses;
using System.Runtime.Serialization;

namespace GstRegistration
{
    #region Entities
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="PartyPostInfo")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public partial class PartyPostInfo : EntityObject
    {
        #region Factory Method
    
        /// <summary>
        /// Create a new PartyPostInfo object.
        /// </summary>
        /// <param name="id">Initial value of the Id property.</param>
        public static PartyPostInfo CreatePartyPostInfo(global::System.Decimal id)
        {
            PartyPostInfo partypostinfo = new PartyPostInfo();
            partypostinfo.Id = id;
            return partypostinfo;
        }

        #endregion
        #region Primitive Properties
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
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
                    _Id = StructuralObject.SetValidValue(value, "Id");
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
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.Decimal> PartyId
        {
            get
            {
                return _PartyId;
            }
            set
            {
                OnPartyIdChanging(value);
                ReportPropertyChanging("PartyId");
                _PartyId = StructuralObject.SetValidValue(value, "PartyId");
                ReportPropertyChanged("PartyId");
                OnPartyIdChanged();
            }
        }
        private Nullable<global::System.Decimal> _PartyId;
        partial void OnPartyIdChanging(Nullable<global::System.Decimal> value);
        partial void OnPartyIdChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.Decimal> PremiseId
        {
            get
            {
                return _PremiseId;
            }
            set
            {
                OnPremiseIdChanging(value);
                ReportPropertyChanging("PremiseId");
                _PremiseId = StructuralObject.SetValidValue(value, "PremiseId");
                ReportPropertyChanged("PremiseId");
                OnPremiseIdChanged();
            }
        }
        private Nullable<global::System.Decimal> _PremiseId;
        partial void OnPremiseIdChanging(Nullable<global::System.Decimal> value);
        partial void OnPremiseIdChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.Int64> PostedDate
        {
            get
            {
                return _PostedDate;
            }
            set
            {
                OnPostedDateChanging(value);
                ReportPropertyChanging("PostedDate");
                _PostedDate = StructuralObject.SetValidValue(value, "PostedDate");
                ReportPropertyChanged("PostedDate");
                OnPostedDateChanged();
            }
        }
        private Nullable<global::System.Int64> _PostedDate;
        partial void OnPostedDateChanging(Nullable<global::System.Int64> value);
        partial void OnPostedDateChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.Boolean> IsSuccess
        {
            get
            {
                return _IsSuccess;
            }
            set
            {
                OnIsSuccessChanging(value);
                ReportPropertyChanging("IsSuccess");
                _IsSuccess = StructuralObject.SetValidValue(value, "IsSuccess");
                ReportPropertyChanged("IsSuccess");
                OnIsSuccessChanged();
            }
        }
        private Nullable<global::System.Boolean> _IsSuccess;
        partial void OnIsSuccessChanging(Nullable<global::System.Boolean> value);
        partial void OnIsSuccessChanged();

        #endregion

    
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="PartyPremise")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public partial class PartyPremise : EntityObject
    {
        #region Factory Method
    
        /// <summary>
        /// Create a new PartyPremise object.
        /// </summary>
        /// <param name="id">Initial value of the ID property.</param>
        public static PartyPremise CreatePartyPremise(global::System.Decimal id)
        {
            PartyPremise partypremise = new PartyPremise();
            partypremise.ID = id;
            return partypremise;
        }

        #endregion
        #region Primitive Properties
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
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
                    _ID = StructuralObject.SetValidValue(value, "ID");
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
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.Decimal> PartyMasterID
        {
            get
            {
                return _PartyMasterID;
            }
            set
            {
                OnPartyMasterIDChanging(value);
                ReportPropertyChanging("PartyMasterID");
                _PartyMasterID = StructuralObject.SetValidValue(value, "PartyMasterID");
                ReportPropertyChanged("PartyMasterID");
                OnPartyMasterIDChanged();
            }
        }
        private Nullable<global::System.Decimal> _PartyMasterID;
        partial void OnPartyMasterIDChanging(Nullable<global::System.Decimal> value);
        partial void OnPartyMasterIDChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String LegalName
        {
            get
            {
                return _LegalName;
            }
            set
            {
                OnLegalNameChanging(value);
                ReportPropertyChanging("LegalName");
                _LegalName = StructuralObject.SetValidValue(value, true, "LegalName");
                ReportPropertyChanged("LegalName");
                OnLegalNameChanged();
            }
        }
        private global::System.String _LegalName;
        partial void OnLegalNameChanging(global::System.String value);
        partial void OnLegalNameChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String GSTNNumber
        {
            get
            {
                return _GSTNNumber;
            }
            set
            {
                OnGSTNNumberChanging(value);
                ReportPropertyChanging("GSTNNumber");
                _GSTNNumber = StructuralObject.SetValidValue(value, true, "GSTNNumber");
                ReportPropertyChanged("GSTNNumber");
                OnGSTNNumberChanged();
            }
        }
        private global::System.String _GSTNNumber;
        partial void OnGSTNNumberChanging(global::System.String value);
        partial void OnGSTNNumberChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Street
        {
            get
            {
                return _Street;
            }
            set
            {
                OnStreetChanging(value);
                ReportPropertyChanging("Street");
                _Street = StructuralObject.SetValidValue(value, true, "Street");
                ReportPropertyChanged("Street");
                OnStreetChanged();
            }
        }
        private global::System.String _Street;
        partial void OnStreetChanging(global::System.String value);
        partial void OnStreetChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String Locality
        {
            get
            {
                return _Locality;
            }
            set
            {
                OnLocalityChanging(value);
                ReportPropertyChanging("Locality");
                _Locality = StructuralObject.SetValidValue(value, true, "Locality");
                ReportPropertyChanged("Locality");
                OnLocalityChanged();
            }
        }
        private global::System.String _Locality;
        partial void OnLocalityChanging(global::System.String value);
        partial void OnLocalityChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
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
                _City = StructuralObject.SetValidValue(value, true, "City");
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
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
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
                _StateCode = StructuralObject.SetValidValue(value, true, "StateCode");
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
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.Int32> PIN
        {
            get
            {
                return _PIN;
            }
            set
            {
                OnPINChanging(value);
                ReportPropertyChanging("PIN");
                _PIN = StructuralObject.SetValidValue(value, "PIN");
                ReportPropertyChanged("PIN");
                OnPINChanged();
            }
        }
        private Nullable<global::System.Int32> _PIN;
        partial void OnPINChanging(Nullable<global::System.Int32> value);
        partial void OnPINChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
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
                _NatureOfBusinessID = StructuralObject.SetValidValue(value, "NatureOfBusinessID");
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
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String NatureofPossessionID
        {
            get
            {
                return _NatureofPossessionID;
            }
            set
            {
                OnNatureofPossessionIDChanging(value);
                ReportPropertyChanging("NatureofPossessionID");
                _NatureofPossessionID = StructuralObject.SetValidValue(value, true, "NatureofPossessionID");
                ReportPropertyChanged("NatureofPossessionID");
                OnNatureofPossessionIDChanged();
            }
        }
        private global::System.String _NatureofPossessionID;
        partial void OnNatureofPossessionIDChanging(global::System.String value);
        partial void OnNatureofPossessionIDChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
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
                _Fyear = StructuralObject.SetValidValue(value, true, "Fyear");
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
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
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
                _FromDate = StructuralObject.SetValidValue(value, "FromDate");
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
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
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
                _AuditorMasterID = StructuralObject.SetValidValue(value, "AuditorMasterID");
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
                OnEmailChanging(value);
                ReportPropertyChanging("Email");
                _Email = StructuralObject.SetValidValue(value, true, "Email");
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
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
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
                _Mobile = StructuralObject.SetValidValue(value, true, "Mobile");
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
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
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
                _PhoneNo = StructuralObject.SetValidValue(value, true, "PhoneNo");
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
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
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
                _FAXNo = StructuralObject.SetValidValue(value, true, "FAXNo");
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
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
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
                _ProvisinalNumber = StructuralObject.SetValidValue(value, true, "ProvisinalNumber");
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
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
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
                _LegalNameasperState = StructuralObject.SetValidValue(value, true, "LegalNameasperState");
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
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String WardCircle
        {
            get
            {
                return _WardCircle;
            }
            set
            {
                OnWardCircleChanging(value);
                ReportPropertyChanging("WardCircle");
                _WardCircle = StructuralObject.SetValidValue(value, true, "WardCircle");
                ReportPropertyChanged("WardCircle");
                OnWardCircleChanged();
            }
        }
        private global::System.String _WardCircle;
        partial void OnWardCircleChanging(global::System.String value);
        partial void OnWardCircleChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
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
                _CenterJurisdiction = StructuralObject.SetValidValue(value, true, "CenterJurisdiction");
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
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String BuildingNumber
        {
            get
            {
                return _BuildingNumber;
            }
            set
            {
                OnBuildingNumberChanging(value);
                ReportPropertyChanging("BuildingNumber");
                _BuildingNumber = StructuralObject.SetValidValue(value, true, "BuildingNumber");
                ReportPropertyChanged("BuildingNumber");
                OnBuildingNumberChanged();
            }
        }
        private global::System.String _BuildingNumber;
        partial void OnBuildingNumberChanging(global::System.String value);
        partial void OnBuildingNumberChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String FloorNumber
        {
            get
            {
                return _FloorNumber;
            }
            set
            {
                OnFloorNumberChanging(value);
                ReportPropertyChanging("FloorNumber");
                _FloorNumber = StructuralObject.SetValidValue(value, true, "FloorNumber");
                ReportPropertyChanged("FloorNumber");
                OnFloorNumberChanged();
            }
        }
        private global::System.String _FloorNumber;
        partial void OnFloorNumberChanging(global::System.String value);
        partial void OnFloorNumberChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String PremiseName
        {
            get
            {
                return _PremiseName;
            }
            set
            {
                OnPremiseNameChanging(value);
                ReportPropertyChanging("PremiseName");
                _PremiseName = StructuralObject.SetValidValue(value, true, "PremiseName");
                ReportPropertyChanged("PremiseName");
                OnPremiseNameChanged();
            }
        }
        private global::System.String _PremiseName;
        partial void OnPremiseNameChanging(global::System.String value);
        partial void OnPremiseNameChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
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
                _TypeOfDocument = StructuralObject.SetValidValue(value, true, "TypeOfDocument");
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
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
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
                _DocumentPath = StructuralObject.SetValidValue(value, true, "DocumentPath");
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
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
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
                _Delflag = StructuralObject.SetValidValue(value, "Delflag");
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
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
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
                _GSTLogin = StructuralObject.SetValidValue(value, true, "GSTLogin");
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
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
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
                _GSTPassword = StructuralObject.SetValidValue(value, true, "GSTPassword");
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
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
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
                _IsVerified = StructuralObject.SetValidValue(value, "IsVerified");
                ReportPropertyChanged("IsVerified");
                OnIsVerifiedChanged();
            }
        }
        private Nullable<global::System.Int32> _IsVerified;
        partial void OnIsVerifiedChanging(Nullable<global::System.Int32> value);
        partial void OnIsVerifiedChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.Int32> IsUnderCenterJuris
        {
            get
            {
                return _IsUnderCenterJuris;
            }
            set
            {
                OnIsUnderCenterJurisChanging(value);
                ReportPropertyChanging("IsUnderCenterJuris");
                _IsUnderCenterJuris = StructuralObject.SetValidValue(value, "IsUnderCenterJuris");
                ReportPropertyChanged("IsUnderCenterJuris");
                OnIsUnderCenterJurisChanged();
            }
        }
        private Nullable<global::System.Int32> _IsUnderCenterJuris;
        partial void OnIsUnderCenterJurisChanging(Nullable<global::System.Int32> value);
        partial void OnIsUnderCenterJurisChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String CommissionerateCode
        {
            get
            {
                return _CommissionerateCode;
            }
            set
            {
                OnCommissionerateCodeChanging(value);
                ReportPropertyChanging("CommissionerateCode");
                _CommissionerateCode = StructuralObject.SetValidValue(value, true, "CommissionerateCode");
                ReportPropertyChanged("CommissionerateCode");
                OnCommissionerateCodeChanged();
            }
        }
        private global::System.String _CommissionerateCode;
        partial void OnCommissionerateCodeChanging(global::System.String value);
        partial void OnCommissionerateCodeChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String DivisionCode
        {
            get
            {
                return _DivisionCode;
            }
            set
            {
                OnDivisionCodeChanging(value);
                ReportPropertyChanging("DivisionCode");
                _DivisionCode = StructuralObject.SetValidValue(value, true, "DivisionCode");
                ReportPropertyChanged("DivisionCode");
                OnDivisionCodeChanged();
            }
        }
        private global::System.String _DivisionCode;
        partial void OnDivisionCodeChanging(global::System.String value);
        partial void OnDivisionCodeChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String RangeCode
        {
            get
            {
                return _RangeCode;
            }
            set
            {
                OnRangeCodeChanging(value);
                ReportPropertyChanging("RangeCode");
                _RangeCode = StructuralObject.SetValidValue(value, true, "RangeCode");
                ReportPropertyChanged("RangeCode");
                OnRangeCodeChanged();
            }
        }
        private global::System.String _RangeCode;
        partial void OnRangeCodeChanging(global::System.String value);
        partial void OnRangeCodeChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public global::System.String LiveStatus
        {
            get
            {
                return _LiveStatus;
            }
            set
            {
                OnLiveStatusChanging(value);
                ReportPropertyChanging("LiveStatus");
                _LiveStatus = StructuralObject.SetValidValue(value, true, "LiveStatus");
                ReportPropertyChanged("LiveStatus");
                OnLiveStatusChanged();
            }
        }
        private global::System.String _LiveStatus;
        partial void OnLiveStatusChanging(global::System.String value);
        partial void OnLiveStatusChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<global::System.DateTime> LiveStatusDate
        {
            get
            {
                return _LiveStatusDate;
            }
            set
            {
                OnLiveStatusDateChanging(value);
                ReportPropertyChanging("LiveStatusDate");
                _LiveStatusDate = StructuralObject.SetValidValue(value, "LiveStatusDate");
                ReportPropertyChanged("LiveStatusDate");
                OnLiveStatusDateChanged();
            }
        }
        private Nullable<global::System.DateTime> _LiveStatusDate;
        partial void OnLiveStatusDateChanging(Nullable<global::System.DateTime> value);
        partial void OnLiveStatusDateChanged();

        #endregion
    
    }

    #endregion
    
}
