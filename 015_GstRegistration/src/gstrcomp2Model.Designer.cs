namespace GstRegistration
{
    #region Entities

    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="DocumentType")]
    [global::System.Serializable()]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    public partial class DocumentType : global::System.Data.Objects.DataClasses.EntityObject
    {
        /// <summary>
        /// Create a new DocumentType object.
        /// </summary>
        /// <param name="id">Initial value of the Id property.</param>
        public static DocumentType CreateDocumentType(global::System.Decimal id)
        {
            DocumentType documentType = new DocumentType();
            documentType.Id = id;
            return documentType;
        }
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
        public global::System.Nullable<global::System.Int32> DocumentCategory
        {
            get
            {
                return _DocumentCategory;
            }
            set
            {
                OnDocumentCategoryChanging(value);
                ReportPropertyChanging("DocumentCategory");
                _DocumentCategory = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "DocumentCategory");
                ReportPropertyChanged("DocumentCategory");
                OnDocumentCategoryChanged();
            }
        }
        private global::System.Nullable<global::System.Int32> _DocumentCategory;
        partial void OnDocumentCategoryChanging(global::System.Nullable<global::System.Int32> value);
        partial void OnDocumentCategoryChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String DocValue
        {
            get
            {
                return _DocValue;
            }
            set
            {
                OnDocValueChanging(value);
                ReportPropertyChanging("DocValue");
                _DocValue = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "DocValue");
                ReportPropertyChanged("DocValue");
                OnDocValueChanged();
            }
        }
        private global::System.String _DocValue;
        partial void OnDocValueChanging(global::System.String value);
        partial void OnDocValueChanged();
    }

    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="ExistingRegistration")]
    [global::System.Serializable()]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    public partial class ExistingRegistration : global::System.Data.Objects.DataClasses.EntityObject
    {
        /// <summary>
        /// Create a new ExistingRegistration object.
        /// </summary>
        /// <param name="id">Initial value of the ID property.</param>
        public static ExistingRegistration CreateExistingRegistration(global::System.Decimal id)
        {
            ExistingRegistration existingRegistration = new ExistingRegistration();
            existingRegistration.ID = id;
            return existingRegistration;
        }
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
        public global::System.Nullable<global::System.Decimal> PartyMasterID
        {
            get
            {
                return _PartyMasterID;
            }
            set
            {
                OnPartyMasterIDChanging(value);
                ReportPropertyChanging("PartyMasterID");
                _PartyMasterID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "PartyMasterID");
                ReportPropertyChanged("PartyMasterID");
                OnPartyMasterIDChanged();
            }
        }
        private global::System.Nullable<global::System.Decimal> _PartyMasterID;
        partial void OnPartyMasterIDChanging(global::System.Nullable<global::System.Decimal> value);
        partial void OnPartyMasterIDChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String DVATRegNo
        {
            get
            {
                return _DVATRegNo;
            }
            set
            {
                OnDVATRegNoChanging(value);
                ReportPropertyChanging("DVATRegNo");
                _DVATRegNo = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "DVATRegNo");
                ReportPropertyChanged("DVATRegNo");
                OnDVATRegNoChanged();
            }
        }
        private global::System.String _DVATRegNo;
        partial void OnDVATRegNoChanging(global::System.String value);
        partial void OnDVATRegNoChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String CSTRegNo
        {
            get
            {
                return _CSTRegNo;
            }
            set
            {
                OnCSTRegNoChanging(value);
                ReportPropertyChanging("CSTRegNo");
                _CSTRegNo = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "CSTRegNo");
                ReportPropertyChanged("CSTRegNo");
                OnCSTRegNoChanged();
            }
        }
        private global::System.String _CSTRegNo;
        partial void OnCSTRegNoChanging(global::System.String value);
        partial void OnCSTRegNoChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String ServiceTaxRegNo
        {
            get
            {
                return _ServiceTaxRegNo;
            }
            set
            {
                OnServiceTaxRegNoChanging(value);
                ReportPropertyChanging("ServiceTaxRegNo");
                _ServiceTaxRegNo = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "ServiceTaxRegNo");
                ReportPropertyChanged("ServiceTaxRegNo");
                OnServiceTaxRegNoChanged();
            }
        }
        private global::System.String _ServiceTaxRegNo;
        partial void OnServiceTaxRegNoChanging(global::System.String value);
        partial void OnServiceTaxRegNoChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String CentralExciseRegNo
        {
            get
            {
                return _CentralExciseRegNo;
            }
            set
            {
                OnCentralExciseRegNoChanging(value);
                ReportPropertyChanging("CentralExciseRegNo");
                _CentralExciseRegNo = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "CentralExciseRegNo");
                ReportPropertyChanged("CentralExciseRegNo");
                OnCentralExciseRegNoChanged();
            }
        }
        private global::System.String _CentralExciseRegNo;
        partial void OnCentralExciseRegNoChanging(global::System.String value);
        partial void OnCentralExciseRegNoChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String IECNo
        {
            get
            {
                return _IECNo;
            }
            set
            {
                OnIECNoChanging(value);
                ReportPropertyChanging("IECNo");
                _IECNo = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "IECNo");
                ReportPropertyChanged("IECNo");
                OnIECNoChanged();
            }
        }
        private global::System.String _IECNo;
        partial void OnIECNoChanging(global::System.String value);
        partial void OnIECNoChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String LLPNo
        {
            get
            {
                return _LLPNo;
            }
            set
            {
                OnLLPNoChanging(value);
                ReportPropertyChanging("LLPNo");
                _LLPNo = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "LLPNo");
                ReportPropertyChanged("LLPNo");
                OnLLPNoChanged();
            }
        }
        private global::System.String _LLPNo;
        partial void OnLLPNoChanging(global::System.String value);
        partial void OnLLPNoChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Decimal> PartyPremiseId
        {
            get
            {
                return _PartyPremiseId;
            }
            set
            {
                OnPartyPremiseIdChanging(value);
                ReportPropertyChanging("PartyPremiseId");
                _PartyPremiseId = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "PartyPremiseId");
                ReportPropertyChanged("PartyPremiseId");
                OnPartyPremiseIdChanged();
            }
        }
        private global::System.Nullable<global::System.Decimal> _PartyPremiseId;
        partial void OnPartyPremiseIdChanging(global::System.Nullable<global::System.Decimal> value);
        partial void OnPartyPremiseIdChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Int64> DRDVAT
        {
            get
            {
                return _DRDVAT;
            }
            set
            {
                OnDRDVATChanging(value);
                ReportPropertyChanging("DRDVAT");
                _DRDVAT = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "DRDVAT");
                ReportPropertyChanged("DRDVAT");
                OnDRDVATChanged();
            }
        }
        private global::System.Nullable<global::System.Int64> _DRDVAT;
        partial void OnDRDVATChanging(global::System.Nullable<global::System.Int64> value);
        partial void OnDRDVATChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Int64> DRCST
        {
            get
            {
                return _DRCST;
            }
            set
            {
                OnDRCSTChanging(value);
                ReportPropertyChanging("DRCST");
                _DRCST = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "DRCST");
                ReportPropertyChanged("DRCST");
                OnDRCSTChanged();
            }
        }
        private global::System.Nullable<global::System.Int64> _DRCST;
        partial void OnDRCSTChanging(global::System.Nullable<global::System.Int64> value);
        partial void OnDRCSTChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Int64> DRService
        {
            get
            {
                return _DRService;
            }
            set
            {
                OnDRServiceChanging(value);
                ReportPropertyChanging("DRService");
                _DRService = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "DRService");
                ReportPropertyChanged("DRService");
                OnDRServiceChanged();
            }
        }
        private global::System.Nullable<global::System.Int64> _DRService;
        partial void OnDRServiceChanging(global::System.Nullable<global::System.Int64> value);
        partial void OnDRServiceChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Int64> DRCentral
        {
            get
            {
                return _DRCentral;
            }
            set
            {
                OnDRCentralChanging(value);
                ReportPropertyChanging("DRCentral");
                _DRCentral = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "DRCentral");
                ReportPropertyChanged("DRCentral");
                OnDRCentralChanged();
            }
        }
        private global::System.Nullable<global::System.Int64> _DRCentral;
        partial void OnDRCentralChanging(global::System.Nullable<global::System.Int64> value);
        partial void OnDRCentralChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Int64> DRIEC
        {
            get
            {
                return _DRIEC;
            }
            set
            {
                OnDRIECChanging(value);
                ReportPropertyChanging("DRIEC");
                _DRIEC = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "DRIEC");
                ReportPropertyChanged("DRIEC");
                OnDRIECChanged();
            }
        }
        private global::System.Nullable<global::System.Int64> _DRIEC;
        partial void OnDRIECChanging(global::System.Nullable<global::System.Int64> value);
        partial void OnDRIECChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Int64> DRLLP
        {
            get
            {
                return _DRLLP;
            }
            set
            {
                OnDRLLPChanging(value);
                ReportPropertyChanging("DRLLP");
                _DRLLP = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "DRLLP");
                ReportPropertyChanged("DRLLP");
                OnDRLLPChanged();
            }
        }
        private global::System.Nullable<global::System.Int64> _DRLLP;
        partial void OnDRLLPChanging(global::System.Nullable<global::System.Int64> value);
        partial void OnDRLLPChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String RegistrationType
        {
            get
            {
                return _RegistrationType;
            }
            set
            {
                OnRegistrationTypeChanging(value);
                ReportPropertyChanging("RegistrationType");
                _RegistrationType = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "RegistrationType");
                ReportPropertyChanged("RegistrationType");
                OnRegistrationTypeChanged();
            }
        }
        private global::System.String _RegistrationType;
        partial void OnRegistrationTypeChanging(global::System.String value);
        partial void OnRegistrationTypeChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Int64> RegistrationDate
        {
            get
            {
                return _RegistrationDate;
            }
            set
            {
                OnRegistrationDateChanging(value);
                ReportPropertyChanging("RegistrationDate");
                _RegistrationDate = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "RegistrationDate");
                ReportPropertyChanged("RegistrationDate");
                OnRegistrationDateChanged();
            }
        }
        private global::System.Nullable<global::System.Int64> _RegistrationDate;
        partial void OnRegistrationDateChanging(global::System.Nullable<global::System.Int64> value);
        partial void OnRegistrationDateChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String RegistrationNumber
        {
            get
            {
                return _RegistrationNumber;
            }
            set
            {
                OnRegistrationNumberChanging(value);
                ReportPropertyChanging("RegistrationNumber");
                _RegistrationNumber = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "RegistrationNumber");
                ReportPropertyChanged("RegistrationNumber");
                OnRegistrationNumberChanged();
            }
        }
        private global::System.String _RegistrationNumber;
        partial void OnRegistrationNumberChanging(global::System.String value);
        partial void OnRegistrationNumberChanged();
    }

    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="GoodServiceSupply")]
    [global::System.Serializable()]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    public partial class GoodServiceSupply : global::System.Data.Objects.DataClasses.EntityObject
    {
        /// <summary>
        /// Create a new GoodServiceSupply object.
        /// </summary>
        /// <param name="id">Initial value of the ID property.</param>
        public static GoodServiceSupply CreateGoodServiceSupply(global::System.Decimal id)
        {
            GoodServiceSupply goodServiceSupply = new GoodServiceSupply();
            goodServiceSupply.ID = id;
            return goodServiceSupply;
        }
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
        public global::System.Nullable<global::System.Decimal> PartyPremiseID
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
        private global::System.Nullable<global::System.Decimal> _PartyPremiseID;
        partial void OnPartyPremiseIDChanging(global::System.Nullable<global::System.Decimal> value);
        partial void OnPartyPremiseIDChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Decimal> GoodsServiceMasterID
        {
            get
            {
                return _GoodsServiceMasterID;
            }
            set
            {
                OnGoodsServiceMasterIDChanging(value);
                ReportPropertyChanging("GoodsServiceMasterID");
                _GoodsServiceMasterID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "GoodsServiceMasterID");
                ReportPropertyChanged("GoodsServiceMasterID");
                OnGoodsServiceMasterIDChanged();
            }
        }
        private global::System.Nullable<global::System.Decimal> _GoodsServiceMasterID;
        partial void OnGoodsServiceMasterIDChanging(global::System.Nullable<global::System.Decimal> value);
        partial void OnGoodsServiceMasterIDChanged();
    }

    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="GoodsServiceMaster")]
    [global::System.Serializable()]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    public partial class GoodsServiceMaster : global::System.Data.Objects.DataClasses.EntityObject
    {
        /// <summary>
        /// Create a new GoodsServiceMaster object.
        /// </summary>
        /// <param name="id">Initial value of the ID property.</param>
        /// <param name="isVerified">Initial value of the IsVerified property.</param>
        public static GoodsServiceMaster CreateGoodsServiceMaster(global::System.Decimal id, global::System.Int32 isVerified)
        {
            GoodsServiceMaster goodsServiceMaster = new GoodsServiceMaster();
            goodsServiceMaster.ID = id;
            goodsServiceMaster.IsVerified = isVerified;
            return goodsServiceMaster;
        }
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
        public global::System.String Name
        {
            get
            {
                return _Name;
            }
            set
            {
                OnNameChanging(value);
                ReportPropertyChanging("Name");
                _Name = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Name");
                ReportPropertyChanged("Name");
                OnNameChanged();
            }
        }
        private global::System.String _Name;
        partial void OnNameChanging(global::System.String value);
        partial void OnNameChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String Type
        {
            get
            {
                return _Type;
            }
            set
            {
                OnTypeChanging(value);
                ReportPropertyChanging("Type");
                _Type = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Type");
                ReportPropertyChanged("Type");
                OnTypeChanged();
            }
        }
        private global::System.String _Type;
        partial void OnTypeChanging(global::System.String value);
        partial void OnTypeChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String HSNCode
        {
            get
            {
                return _HSNCode;
            }
            set
            {
                OnHSNCodeChanging(value);
                ReportPropertyChanging("HSNCode");
                _HSNCode = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "HSNCode");
                ReportPropertyChanged("HSNCode");
                OnHSNCodeChanged();
            }
        }
        private global::System.String _HSNCode;
        partial void OnHSNCodeChanging(global::System.String value);
        partial void OnHSNCodeChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String SACCode
        {
            get
            {
                return _SACCode;
            }
            set
            {
                OnSACCodeChanging(value);
                ReportPropertyChanging("SACCode");
                _SACCode = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "SACCode");
                ReportPropertyChanged("SACCode");
                OnSACCodeChanged();
            }
        }
        private global::System.String _SACCode;
        partial void OnSACCodeChanging(global::System.String value);
        partial void OnSACCodeChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Int32> IsActive
        {
            get
            {
                return _IsActive;
            }
            set
            {
                OnIsActiveChanging(value);
                ReportPropertyChanging("IsActive");
                _IsActive = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "IsActive");
                ReportPropertyChanged("IsActive");
                OnIsActiveChanged();
            }
        }
        private global::System.Nullable<global::System.Int32> _IsActive;
        partial void OnIsActiveChanging(global::System.Nullable<global::System.Int32> value);
        partial void OnIsActiveChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Decimal> PartyId
        {
            get
            {
                return _PartyId;
            }
            set
            {
                OnPartyIdChanging(value);
                ReportPropertyChanging("PartyId");
                _PartyId = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "PartyId");
                ReportPropertyChanged("PartyId");
                OnPartyIdChanged();
            }
        }
        private global::System.Nullable<global::System.Decimal> _PartyId;
        partial void OnPartyIdChanging(global::System.Nullable<global::System.Decimal> value);
        partial void OnPartyIdChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Decimal> PartyPremiseId
        {
            get
            {
                return _PartyPremiseId;
            }
            set
            {
                OnPartyPremiseIdChanging(value);
                ReportPropertyChanging("PartyPremiseId");
                _PartyPremiseId = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "PartyPremiseId");
                ReportPropertyChanged("PartyPremiseId");
                OnPartyPremiseIdChanged();
            }
        }
        private global::System.Nullable<global::System.Decimal> _PartyPremiseId;
        partial void OnPartyPremiseIdChanging(global::System.Nullable<global::System.Decimal> value);
        partial void OnPartyPremiseIdChanged();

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
    }

    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="GoodsServiceRateMaster")]
    [global::System.Serializable()]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    public partial class GoodsServiceRateMaster : global::System.Data.Objects.DataClasses.EntityObject
    {
        /// <summary>
        /// Create a new GoodsServiceRateMaster object.
        /// </summary>
        /// <param name="id">Initial value of the ID property.</param>
        public static GoodsServiceRateMaster CreateGoodsServiceRateMaster(global::System.Decimal id)
        {
            GoodsServiceRateMaster goodsServiceRateMaster = new GoodsServiceRateMaster();
            goodsServiceRateMaster.ID = id;
            return goodsServiceRateMaster;
        }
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
        public global::System.Nullable<global::System.Decimal> GoodsServiceRateMasterID
        {
            get
            {
                return _GoodsServiceRateMasterID;
            }
            set
            {
                OnGoodsServiceRateMasterIDChanging(value);
                ReportPropertyChanging("GoodsServiceRateMasterID");
                _GoodsServiceRateMasterID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "GoodsServiceRateMasterID");
                ReportPropertyChanged("GoodsServiceRateMasterID");
                OnGoodsServiceRateMasterIDChanged();
            }
        }
        private global::System.Nullable<global::System.Decimal> _GoodsServiceRateMasterID;
        partial void OnGoodsServiceRateMasterIDChanging(global::System.Nullable<global::System.Decimal> value);
        partial void OnGoodsServiceRateMasterIDChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Decimal> Rate
        {
            get
            {
                return _Rate;
            }
            set
            {
                OnRateChanging(value);
                ReportPropertyChanging("Rate");
                _Rate = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Rate");
                ReportPropertyChanged("Rate");
                OnRateChanged();
            }
        }
        private global::System.Nullable<global::System.Decimal> _Rate;
        partial void OnRateChanging(global::System.Nullable<global::System.Decimal> value);
        partial void OnRateChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Decimal> FromDate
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
        private global::System.Nullable<global::System.Decimal> _FromDate;
        partial void OnFromDateChanging(global::System.Nullable<global::System.Decimal> value);
        partial void OnFromDateChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Decimal> ToDate
        {
            get
            {
                return _ToDate;
            }
            set
            {
                OnToDateChanging(value);
                ReportPropertyChanging("ToDate");
                _ToDate = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ToDate");
                ReportPropertyChanged("ToDate");
                OnToDateChanged();
            }
        }
        private global::System.Nullable<global::System.Decimal> _ToDate;
        partial void OnToDateChanging(global::System.Nullable<global::System.Decimal> value);
        partial void OnToDateChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Int32> StateCode
        {
            get
            {
                return _StateCode;
            }
            set
            {
                OnStateCodeChanging(value);
                ReportPropertyChanging("StateCode");
                _StateCode = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "StateCode");
                ReportPropertyChanged("StateCode");
                OnStateCodeChanged();
            }
        }
        private global::System.Nullable<global::System.Int32> _StateCode;
        partial void OnStateCodeChanging(global::System.Nullable<global::System.Int32> value);
        partial void OnStateCodeChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Int32> IsActive
        {
            get
            {
                return _IsActive;
            }
            set
            {
                OnIsActiveChanging(value);
                ReportPropertyChanging("IsActive");
                _IsActive = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "IsActive");
                ReportPropertyChanged("IsActive");
                OnIsActiveChanged();
            }
        }
        private global::System.Nullable<global::System.Int32> _IsActive;
        partial void OnIsActiveChanging(global::System.Nullable<global::System.Int32> value);
        partial void OnIsActiveChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String IGST
        {
            get
            {
                return _IGST;
            }
            set
            {
                OnIGSTChanging(value);
                ReportPropertyChanging("IGST");
                _IGST = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "IGST");
                ReportPropertyChanged("IGST");
                OnIGSTChanged();
            }
        }
        private global::System.String _IGST;
        partial void OnIGSTChanging(global::System.String value);
        partial void OnIGSTChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String SGST
        {
            get
            {
                return _SGST;
            }
            set
            {
                OnSGSTChanging(value);
                ReportPropertyChanging("SGST");
                _SGST = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "SGST");
                ReportPropertyChanged("SGST");
                OnSGSTChanged();
            }
        }
        private global::System.String _SGST;
        partial void OnSGSTChanging(global::System.String value);
        partial void OnSGSTChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.String CGST
        {
            get
            {
                return _CGST;
            }
            set
            {
                OnCGSTChanging(value);
                ReportPropertyChanging("CGST");
                _CGST = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "CGST");
                ReportPropertyChanged("CGST");
                OnCGSTChanged();
            }
        }
        private global::System.String _CGST;
        partial void OnCGSTChanging(global::System.String value);
        partial void OnCGSTChanged();
    }

    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="GSTPartyRegistred")]
    [global::System.Serializable()]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    public partial class GSTPartyRegistred : global::System.Data.Objects.DataClasses.EntityObject
    {
        /// <summary>
        /// Create a new GSTPartyRegistred object.
        /// </summary>
        /// <param name="id">Initial value of the Id property.</param>
        public static GSTPartyRegistred CreateGSTPartyRegistred(global::System.Decimal id)
        {
            GSTPartyRegistred gSTPartyRegistred = new GSTPartyRegistred();
            gSTPartyRegistred.Id = id;
            return gSTPartyRegistred;
        }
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
        public global::System.Nullable<global::System.Decimal> PartyId
        {
            get
            {
                return _PartyId;
            }
            set
            {
                OnPartyIdChanging(value);
                ReportPropertyChanging("PartyId");
                _PartyId = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "PartyId");
                ReportPropertyChanged("PartyId");
                OnPartyIdChanged();
            }
        }
        private global::System.Nullable<global::System.Decimal> _PartyId;
        partial void OnPartyIdChanging(global::System.Nullable<global::System.Decimal> value);
        partial void OnPartyIdChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Decimal> PremiseId
        {
            get
            {
                return _PremiseId;
            }
            set
            {
                OnPremiseIdChanging(value);
                ReportPropertyChanging("PremiseId");
                _PremiseId = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "PremiseId");
                ReportPropertyChanged("PremiseId");
                OnPremiseIdChanged();
            }
        }
        private global::System.Nullable<global::System.Decimal> _PremiseId;
        partial void OnPremiseIdChanging(global::System.Nullable<global::System.Decimal> value);
        partial void OnPremiseIdChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Int32> IsRegistered
        {
            get
            {
                return _IsRegistered;
            }
            set
            {
                OnIsRegisteredChanging(value);
                ReportPropertyChanging("IsRegistered");
                _IsRegistered = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "IsRegistered");
                ReportPropertyChanged("IsRegistered");
                OnIsRegisteredChanged();
            }
        }
        private global::System.Nullable<global::System.Int32> _IsRegistered;
        partial void OnIsRegisteredChanging(global::System.Nullable<global::System.Int32> value);
        partial void OnIsRegisteredChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Int32> IsDSC
        {
            get
            {
                return _IsDSC;
            }
            set
            {
                OnIsDSCChanging(value);
                ReportPropertyChanging("IsDSC");
                _IsDSC = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "IsDSC");
                ReportPropertyChanged("IsDSC");
                OnIsDSCChanged();
            }
        }
        private global::System.Nullable<global::System.Int32> _IsDSC;
        partial void OnIsDSCChanging(global::System.Nullable<global::System.Int32> value);
        partial void OnIsDSCChanged();

        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<global::System.Decimal> RegisteredDate
        {
            get
            {
                return _RegisteredDate;
            }
            set
            {
                OnRegisteredDateChanging(value);
                ReportPropertyChanging("RegisteredDate");
                _RegisteredDate = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "RegisteredDate");
                ReportPropertyChanged("RegisteredDate");
                OnRegisteredDateChanged();
            }
        }
        private global::System.Nullable<global::System.Decimal> _RegisteredDate;
        partial void OnRegisteredDateChanging(global::System.Nullable<global::System.Decimal> value);
        partial void OnRegisteredDateChanged();
    }

    #endregion
    
}
