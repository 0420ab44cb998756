/*
 * Defines Entity Framework entity classes of the gstrcomp2Model conceptual model, each derived
 * from EntityObject so that an ObjectContext can track it. Every class pairs a static factory with
 * properties. The factory sets the key and any non-nullable members. Each property setter reports
 * the change as starting, checks the value through StructuralObject.SetValidValue, stores it in a
 * private backing field, then reports the change as done. Key setters skip all of these steps when
 * the new value equals the stored one, while the other setters always run them. No state is shared
 * between instances beyond each object's own fields and the change tracking that EntityObject
 * supplies.
 */
using System;
using System.Data.Objects;
using System.Data.Objects.DataClasses;
using System.Runtime.Serialization;

namespace GstRegistration
{
    #region Entities
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="AccountType")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public class AccountType : EntityObject
    {
        #region Factory Method
        
        /// <summary>
        /// Create a new AccountType object.
        /// </summary>
        /// <param name="id">Initial value of the ID property.</param>
        public static AccountType CreateAccountType(decimal id)
        {
            // The factory uses the parameterless constructor and then assigns the key through the
            // public setter. The key therefore goes through the same check and change notification
            // as any later assignment. No ObjectContext is involved, so the object stays detached
            // until it is added to one.
            AccountType accountType = new AccountType();
            // _ID starts at decimal zero, so CreateAccountType(0) hits the setter's equality guard
            // and raises no notification. CreateAccountType(5) raises exactly one changing report
            // and one changed report for ID.
            accountType.ID = id;
            return accountType;
        }

        #endregion

        #region Primitive Properties
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public decimal ID
        {
            // Returns the backing field as it is. An object built only by the constructor reports
            // 0 here until a key is assigned.
            get
            {
                return _ID;
            }
            set
            {
                // Decimal equality ignores scale. With _ID holding 1.0, assigning 1.00 is skipped,
                // and the stored value keeps its scale of 1.0. Only a numerically different key
                // reaches the notification and store steps.
                if (_ID != value)
                {
                    // The change must be reported before the field is written, while the old key
                    // is still in place. If this call moved below the assignment, the tracker
                    // would only ever see the new value.
                    ReportPropertyChanging("ID");
                    // A decimal has no null case for SetValidValue to reject, so the value is
                    // stored as given. ReportPropertyChanged follows only after a successful
                    // store.
                    _ID = StructuralObject.SetValidValue(value, "ID");
                    ReportPropertyChanged("ID");
                }
            }
        }
        /// <summary>
        /// Holds the entity key, the member marked EntityKeyProperty=true above. The context uses
        /// it to match this object with its row.
        /// </summary>
        private decimal _ID;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string AccountTypeCode
        {
            get
            {
                return _AccountTypeCode;
            }
            set
            {
                ReportPropertyChanging("AccountTypeCode");
                // The true argument marks the string as nullable, so null is accepted and stored.
                // This setter has no equality guard, so assigning the same text again still raises
                // both notifications.
                _AccountTypeCode = StructuralObject.SetValidValue(value, true, "AccountTypeCode");
                ReportPropertyChanged("AccountTypeCode");
            }
        }
        private string _AccountTypeCode;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string TypeName
        {
            get
            {
                return _TypeName;
            }
            set
            {
                ReportPropertyChanging("TypeName");
                // Same pattern as AccountTypeCode. Null and empty strings are both stored
                // unchanged, and no length limit is applied in this setter.
                _TypeName = StructuralObject.SetValidValue(value, true, "TypeName");
                ReportPropertyChanged("TypeName");
            }
        }
        private string _TypeName;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<int> IsActive
        {
            get
            {
                return _IsActive;
            }
            set
            {
                ReportPropertyChanging("IsActive");
                // A nullable int. Null is stored as is, and this setter applies no range check to
                // any int value, so what counts as active is up to callers.
                _IsActive = StructuralObject.SetValidValue(value, "IsActive");
                ReportPropertyChanged("IsActive");
            }
        }
        /// <summary>
        /// Defaults to null on a new object. The factory leaves it untouched, so it stays null
        /// until assigned.
        /// </summary>
        private Nullable<int> _IsActive;

        #endregion

    
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="AdditionalPlaceBusiness")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public class AdditionalPlaceBusiness : EntityObject
    {
        #region Factory Method
        
        /// <summary>
        /// Create a new AdditionalPlaceBusiness object.
        /// </summary>
        /// <param name="id">Initial value of the Id property.</param>
        public static AdditionalPlaceBusiness CreateAdditionalPlaceBusiness(decimal id)
        {
            // Only Id is required by the factory. The other members of this entity are nullable
            // and stay null until set.
            AdditionalPlaceBusiness additionalPlaceBusiness = new AdditionalPlaceBusiness();
            additionalPlaceBusiness.Id = id;
            return additionalPlaceBusiness;
        }

        #endregion

        #region Primitive Properties
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public decimal Id
        {
            get
            {
                return _Id;
            }
            set
            {
                // Only a numerically different decimal passes this guard. Re-assigning the current
                // key, for example 7 when _Id is 7, leaves the entity without any reported change.
                if (_Id != value)
                {
                    ReportPropertyChanging("Id");
                    _Id = StructuralObject.SetValidValue(value, "Id");
                    ReportPropertyChanged("Id");
                }
            }
        }
        /// <summary>
        /// Entity key for this type. It is named Id here, unlike ID in AccountType, so code that
        /// walks several of these entities must use the member name each class declares.
        /// </summary>
        private decimal _Id;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<decimal> AdditionalPlaceID
        {
            get
            {
                return _AdditionalPlaceID;
            }
            set
            {
                ReportPropertyChanging("AdditionalPlaceID");
                // A plain nullable decimal. No navigation property in this class links it to
                // another entity, so any relation to other rows must be resolved by whoever reads
                // the value.
                _AdditionalPlaceID = StructuralObject.SetValidValue(value, "AdditionalPlaceID");
                ReportPropertyChanged("AdditionalPlaceID");
            }
        }
        private Nullable<decimal> _AdditionalPlaceID;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<decimal> NatureBusinessID
        {
            get
            {
                return _NatureBusinessID;
            }
            set
            {
                ReportPropertyChanging("NatureBusinessID");
                // Accepts null, in which case the stored value is cleared to null. Like the other
                // non-key setters, it reports a change even when the value is the same.
                _NatureBusinessID = StructuralObject.SetValidValue(value, "NatureBusinessID");
                ReportPropertyChanged("NatureBusinessID");
            }
        }
        private Nullable<decimal> _NatureBusinessID;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<int> delflag
        {
            get
            {
                return _delflag;
            }
            set
            {
                ReportPropertyChanging("delflag");
                // The name delflag is used as it stands. It is nullable here, so null, 0 and any
                // other int are all stored as given.
                _delflag = StructuralObject.SetValidValue(value, "delflag");
                ReportPropertyChanged("delflag");
            }
        }
        private Nullable<int> _delflag;

        #endregion

    
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="AuditorMaster")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public class AuditorMaster : EntityObject
    {
        #region Factory Method
        
        /// <summary>
        /// Create a new AuditorMaster object.
        /// </summary>
        /// <param name="id">Initial value of the ID property.</param>
        public static AuditorMaster CreateAuditorMaster(decimal id)
        {
            // The factory sets only ID. Name, Address, PAN and IsActive stay null on the returned
            // object.
            AuditorMaster auditorMaster = new AuditorMaster();
            auditorMaster.ID = id;
            return auditorMaster;
        }

        #endregion

        #region Primitive Properties
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public decimal ID
        {
            get
            {
                return _ID;
            }
            set
            {
                // The guard applies only to the key. Setting Name or PAN to its current value
                // still raises notifications, but setting ID to its current value does not.
                if (_ID != value)
                {
                    ReportPropertyChanging("ID");
                    _ID = StructuralObject.SetValidValue(value, "ID");
                    ReportPropertyChanged("ID");
                }
            }
        }
        private decimal _ID;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string Name
        {
            get
            {
                return _Name;
            }
            set
            {
                ReportPropertyChanging("Name");
                // Nullable string. SetValidValue with true accepts null, so clearing Name with
                // null works and raises both reports.
                _Name = StructuralObject.SetValidValue(value, true, "Name");
                ReportPropertyChanged("Name");
            }
        }
        private string _Name;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string Address
        {
            get
            {
                return _Address;
            }
            set
            {
                ReportPropertyChanging("Address");
                _Address = StructuralObject.SetValidValue(value, true, "Address");
                ReportPropertyChanged("Address");
            }
        }
        private string _Address;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string PAN
        {
            get
            {
                return _PAN;
            }
            set
            {
                ReportPropertyChanging("PAN");
                // No format check on PAN is made here. Any string, including null or empty, is
                // accepted and stored.
                _PAN = StructuralObject.SetValidValue(value, true, "PAN");
                ReportPropertyChanged("PAN");
            }
        }
        private string _PAN;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<int> IsActive
        {
            get
            {
                return _IsActive;
            }
            set
            {
                ReportPropertyChanging("IsActive");
                // Same nullable int handling as AccountType.IsActive. Null is kept, and no range
                // is enforced.
                _IsActive = StructuralObject.SetValidValue(value, "IsActive");
                ReportPropertyChanged("IsActive");
            }
        }
        /// <summary>
        /// Null until assigned, because the factory does not set it.
        /// </summary>
        private Nullable<int> _IsActive;

        #endregion

    
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="BankAccountDetail")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public class BankAccountDetail : EntityObject
    {
        #region Factory Method
        
        /// <summary>
        /// Create a new BankAccountDetail object.
        /// </summary>
        /// <param name="id">Initial value of the ID property.</param>
        /// <param name="isVerified">Initial value of the IsVerified property.</param>
        public static BankAccountDetail CreateBankAccountDetail(decimal id, int isVerified)
        {
            // The factory requires isVerified because IsVerified is the only member besides the
            // key that is declared non-nullable. The factory keeps a new object from carrying an
            // unset value for it.
            BankAccountDetail bankAccountDetail = new BankAccountDetail();
            bankAccountDetail.ID = id;
            // IsVerified has no equality guard. Passing 0 still raises notifications, even though
            // _IsVerified already holds 0 from its default.
            bankAccountDetail.IsVerified = isVerified;
            return bankAccountDetail;
        }

        #endregion

        #region Primitive Properties
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public decimal ID
        {
            get
            {
                return _ID;
            }
            set
            {
                // Decimal key guard. An equal value such as 3.0 against a stored 3 is skipped, and
                // only a different number is reported and stored.
                if (_ID != value)
                {
                    ReportPropertyChanging("ID");
                    _ID = StructuralObject.SetValidValue(value, "ID");
                    ReportPropertyChanged("ID");
                }
            }
        }
        private decimal _ID;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<decimal> PartyID
        {
            get
            {
                return _PartyID;
            }
            set
            {
                ReportPropertyChanging("PartyID");
                // A plain nullable decimal with no navigation property in this class. Null is
                // stored to mean no value.
                _PartyID = StructuralObject.SetValidValue(value, "PartyID");
                ReportPropertyChanged("PartyID");
            }
        }
        private Nullable<decimal> _PartyID;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<decimal> PartyPremiseID
        {
            get
            {
                return _PartyPremiseID;
            }
            set
            {
                ReportPropertyChanging("PartyPremiseID");
                // Stored independently of PartyID. Nothing in this setter requires the two values
                // to agree or both to be set.
                _PartyPremiseID = StructuralObject.SetValidValue(value, "PartyPremiseID");
                ReportPropertyChanged("PartyPremiseID");
            }
        }
        private Nullable<decimal> _PartyPremiseID;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string AccountNumber
        {
            get
            {
                return _AccountNumber;
            }
            set
            {
                ReportPropertyChanging("AccountNumber");
                // Kept as a string, so leading zeros in the text are kept. Null is allowed, and no
                // format check is done here.
                _AccountNumber = StructuralObject.SetValidValue(value, true, "AccountNumber");
                ReportPropertyChanged("AccountNumber");
            }
        }
        private string _AccountNumber;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string AccountType
        {
            get
            {
                return _AccountType;
            }
            set
            {
                ReportPropertyChanging("AccountType");
                // Inside BankAccountDetail, the simple name AccountType refers to this string
                // property, not to the AccountType class. Code in this class must write
                // GstRegistration.AccountType to reach the entity type.
                _AccountType = StructuralObject.SetValidValue(value, true, "AccountType");
                ReportPropertyChanged("AccountType");
            }
        }
        private string _AccountType;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string OthersType
        {
            get
            {
                return _OthersType;
            }
            set
            {
                ReportPropertyChanging("OthersType");
                // Nullable string. It is stored independently of AccountType, and nothing here
                // ties the two values together.
                _OthersType = StructuralObject.SetValidValue(value, true, "OthersType");
                ReportPropertyChanged("OthersType");
            }
        }
        private string _OthersType;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string IFSCCode
        {
            get
            {
                return _IFSCCode;
            }
            set
            {
                ReportPropertyChanging("IFSCCode");
                // No validation of the code's shape is done here. Any string or null is stored,
                // and a change is reported even if the value is unchanged.
                _IFSCCode = StructuralObject.SetValidValue(value, true, "IFSCCode");
                ReportPropertyChanged("IFSCCode");
            }
        }
        private string _IFSCCode;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string BankName
        {
            get
            {
                return _BankName;
            }
            set
            {
                ReportPropertyChanging("BankName");
                _BankName = StructuralObject.SetValidValue(value, true, "BankName");
                ReportPropertyChanged("BankName");
            }
        }
        private string _BankName;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string BankAddress
        {
            get
            {
                return _BankAddress;
            }
            set
            {
                ReportPropertyChanging("BankAddress");
                _BankAddress = StructuralObject.SetValidValue(value, true, "BankAddress");
                ReportPropertyChanged("BankAddress");
            }
        }
        private string _BankAddress;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string DocumentPath
        {
            get
            {
                return _DocumentPath;
            }
            set
            {
                ReportPropertyChanging("DocumentPath");
                // Holds a path as plain text. The setter neither checks nor touches the file
                // system.
                _DocumentPath = StructuralObject.SetValidValue(value, true, "DocumentPath");
                ReportPropertyChanged("DocumentPath");
            }
        }
        private string _DocumentPath;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string DocumentType
        {
            get
            {
                return _DocumentType;
            }
            set
            {
                ReportPropertyChanging("DocumentType");
                // Nullable string, stored independently of DocumentPath. Setting one does not
                // clear or change the other.
                _DocumentType = StructuralObject.SetValidValue(value, true, "DocumentType");
                ReportPropertyChanged("DocumentType");
            }
        }
        private string _DocumentType;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<int> delflag
        {
            get
            {
                return _delflag;
            }
            set
            {
                ReportPropertyChanging("delflag");
                // Nullable int in this entity, while DocumentMaster declares its own delflag as a
                // non-nullable int. Code that copies between the two must handle null here.
                _delflag = StructuralObject.SetValidValue(value, "delflag");
                ReportPropertyChanged("delflag");
            }
        }
        private Nullable<int> _delflag;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public int IsVerified
        {
            get
            {
                // Returns the value the factory or a later assignment stored. An object built by
                // the constructor alone reads 0.
                return _IsVerified;
            }
            set
            {
                ReportPropertyChanging("IsVerified");
                // SetValidValue for a non-nullable int has nothing to reject. The value is stored
                // unchanged and the changed report follows.
                _IsVerified = StructuralObject.SetValidValue(value, "IsVerified");
                ReportPropertyChanged("IsVerified");
            }
        }
        /// <summary>
        /// Declared IsNullable=false in the attribute above, which is why the factory takes its
        /// first value as a parameter.
        /// </summary>
        private int _IsVerified;

        #endregion

    
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="BankMaster")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public class BankMaster : EntityObject
    {
        #region Factory Method
        
        /// <summary>
        /// Create a new BankMaster object.
        /// </summary>
        /// <param name="id">Initial value of the ID property.</param>
        public static BankMaster CreateBankMaster(decimal id)
        {
            // The factory sets only ID. The bank code strings start as null.
            BankMaster bankMaster = new BankMaster();
            bankMaster.ID = id;
            return bankMaster;
        }

        #endregion

        #region Primitive Properties
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public decimal ID
        {
            get
            {
                return _ID;
            }
            set
            {
                // Key guard. Assigning the current ID raises no notification, and any other
                // decimal runs the full report, store and report sequence.
                if (_ID != value)
                {
                    ReportPropertyChanging("ID");
                    _ID = StructuralObject.SetValidValue(value, "ID");
                    ReportPropertyChanged("ID");
                }
            }
        }
        private decimal _ID;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string BankName
        {
            get
            {
                return _BankName;
            }
            set
            {
                ReportPropertyChanging("BankName");
                // This property is separate from BankAccountDetail.BankName. Nothing in either
                // class copies or links the two.
                _BankName = StructuralObject.SetValidValue(value, true, "BankName");
                ReportPropertyChanged("BankName");
            }
        }
        private string _BankName;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string Address
        {
            get
            {
                return _Address;
            }
            set
            {
                ReportPropertyChanging("Address");
                _Address = StructuralObject.SetValidValue(value, true, "Address");
                ReportPropertyChanged("Address");
            }
        }
        private string _Address;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string IFSC
        {
            get
            {
                return _IFSC;
            }
            set
            {
                ReportPropertyChanging("IFSC");
                // Any string or null is accepted. No format rule is checked in this setter.
                _IFSC = StructuralObject.SetValidValue(value, true, "IFSC");
                ReportPropertyChanged("IFSC");
            }
        }
        private string _IFSC;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string BSR
        {
            get
            {
                return _BSR;
            }
            set
            {
                ReportPropertyChanging("BSR");
                // Stored as text, so leading zeros are kept. Null is allowed.
                _BSR = StructuralObject.SetValidValue(value, true, "BSR");
                ReportPropertyChanged("BSR");
            }
        }
        private string _BSR;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string MICR
        {
            get
            {
                return _MICR;
            }
            set
            {
                ReportPropertyChanging("MICR");
                // Same nullable string handling as BSR and IFSC, with a change reported even when
                // the value is equal.
                _MICR = StructuralObject.SetValidValue(value, true, "MICR");
                ReportPropertyChanged("MICR");
            }
        }
        private string _MICR;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<int> IsActive
        {
            get
            {
                return _IsActive;
            }
            set
            {
                ReportPropertyChanging("IsActive");
                // Nullable int with no range check. Null is stored as is.
                _IsActive = StructuralObject.SetValidValue(value, "IsActive");
                ReportPropertyChanged("IsActive");
            }
        }
        private Nullable<int> _IsActive;

        #endregion

    
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="BusinessActivityMaster")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public class BusinessActivityMaster : EntityObject
    {
        #region Factory Method
        
        /// <summary>
        /// Create a new BusinessActivityMaster object.
        /// </summary>
        /// <param name="id">Initial value of the Id property.</param>
        /// <param name="natureCode">Initial value of the NatureCode property.</param>
        public static BusinessActivityMaster CreateBusinessActivityMaster(int id, global::System.String natureCode)
        {
            // This is the only entity here with two key members, Id and NatureCode. The factory
            // takes both so that the composite key is complete on creation.
            BusinessActivityMaster businessActivityMaster = new BusinessActivityMaster();
            businessActivityMaster.Id = id;
            // _NatureCode starts as null. Passing null makes the guard compare null with null, so
            // the assignment is skipped and no exception is thrown. A non-null code such as "A1"
            // is checked and stored.
            businessActivityMaster.NatureCode = natureCode;
            return businessActivityMaster;
        }

        #endregion

        #region Primitive Properties
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public int Id
        {
            // An int key, unlike the decimal keys of most entities in this file. Callers must pass
            // an int, because a decimal needs an explicit cast.
            get
            {
                return _Id;
            }
            set
            {
                // Int equality guard. Assigning the current Id, including 0 on a new object,
                // raises no notification.
                if (_Id != value)
                {
                    ReportPropertyChanging("Id");
                    _Id = StructuralObject.SetValidValue(value, "Id");
                    ReportPropertyChanged("Id");
                }
            }
        }
        /// <summary>
        /// One half of the composite key. An entity is identified only by this value together with
        /// NatureCode.
        /// </summary>
        private int _Id;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string NatureActivity
        {
            get
            {
                return _NatureActivity;
            }
            set
            {
                ReportPropertyChanging("NatureActivity");
                // Not a key member. It is nullable and unguarded, so every assignment reports a
                // change.
                _NatureActivity = StructuralObject.SetValidValue(value, true, "NatureActivity");
                ReportPropertyChanged("NatureActivity");
            }
        }
        private string _NatureActivity;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public string NatureCode
        {
            // Returns the backing field. This may be null on an object built by the constructor
            // alone, despite the IsNullable=false attribute.
            get
            {
                return _NatureCode;
            }
            set
            {
                // String != compares content, so assigning a different string instance with the
                // same text is skipped. Only a changed code goes on to validation.
                if (_NatureCode != value)
                {
                    ReportPropertyChanging("NatureCode");
                    // The false argument marks the member as non-nullable. A null that gets past
                    // the guard, because the stored code is non-null, makes SetValidValue throw
                    // after the changing report was made but before the field or the changed
                    // report is touched.
                    _NatureCode = StructuralObject.SetValidValue(value, false, "NatureCode");
                    ReportPropertyChanged("NatureCode");
                }
            }
        }
        /// <summary>
        /// The second key member, held alongside _Id.
        /// </summary>
        private string _NatureCode;

        #endregion

    
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="Constitution")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public class Constitution : EntityObject
    {
        #region Factory Method
        
        /// <summary>
        /// Create a new Constitution object.
        /// </summary>
        /// <param name="id">Initial value of the Id property.</param>
        public static Constitution CreateConstitution(int id)
        {
            // Takes an int key, while ConstitutionMaster takes a decimal. The two types are not
            // interchangeable when they are created.
            Constitution constitution = new Constitution();
            constitution.Id = id;
            return constitution;
        }

        #endregion

        #region Primitive Properties
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public int Id
        {
            get
            {
                return _Id;
            }
            set
            {
                // Int key guard. An equal Id is ignored, and a different one is reported and
                // stored.
                if (_Id != value)
                {
                    ReportPropertyChanging("Id");
                    _Id = StructuralObject.SetValidValue(value, "Id");
                    ReportPropertyChanged("Id");
                }
            }
        }
        private int _Id;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string Name
        {
            get
            {
                return _Name;
            }
            set
            {
                ReportPropertyChanging("Name");
                // Nullable string, unguarded, so re-assigning the same name still raises both
                // reports.
                _Name = StructuralObject.SetValidValue(value, true, "Name");
                ReportPropertyChanged("Name");
            }
        }
        private string _Name;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<short> Payment_Mode
        {
            get
            {
                return _Payment_Mode;
            }
            set
            {
                ReportPropertyChanging("Payment_Mode");
                // A nullable short. A caller holding an int must cast it, and null is stored to
                // mean no value.
                _Payment_Mode = StructuralObject.SetValidValue(value, "Payment_Mode");
                ReportPropertyChanged("Payment_Mode");
            }
        }
        private Nullable<short> _Payment_Mode;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string cosncode
        {
            get
            {
                return _cosncode;
            }
            set
            {
                ReportPropertyChanging("cosncode");
                // The name cosncode is used as it stands. It is a nullable string, stored with no
                // check of its content.
                _cosncode = StructuralObject.SetValidValue(value, true, "cosncode");
                ReportPropertyChanged("cosncode");
            }
        }
        private string _cosncode;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string Value
        {
            get
            {
                return _Value;
            }
            set
            {
                ReportPropertyChanging("Value");
                // Inside this setter, lowercase value is the incoming argument, and Value with a
                // capital is the property. The backing field _Value receives the argument.
                _Value = StructuralObject.SetValidValue(value, true, "Value");
                ReportPropertyChanged("Value");
            }
        }
        /// <summary>
        /// Null by default, because the factory does not set it.
        /// </summary>
        private string _Value;

        #endregion

    
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="ConstitutionMaster")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public class ConstitutionMaster : EntityObject
    {
        #region Factory Method
        
        /// <summary>
        /// Create a new ConstitutionMaster object.
        /// </summary>
        /// <param name="id">Initial value of the ID property.</param>
        public static ConstitutionMaster CreateConstitutionMaster(decimal id)
        {
            // Creates the entity with only its decimal ID set. Name and IsActive stay null.
            ConstitutionMaster constitutionMaster = new ConstitutionMaster();
            constitutionMaster.ID = id;
            return constitutionMaster;
        }

        #endregion

        #region Primitive Properties
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public decimal ID
        {
            get
            {
                return _ID;
            }
            set
            {
                // Decimal key guard. With ID 2 stored, assigning 2.00 is skipped because decimal
                // equality ignores trailing zeros.
                if (_ID != value)
                {
                    ReportPropertyChanging("ID");
                    _ID = StructuralObject.SetValidValue(value, "ID");
                    ReportPropertyChanged("ID");
                }
            }
        }
        private decimal _ID;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string Name
        {
            get
            {
                return _Name;
            }
            set
            {
                ReportPropertyChanging("Name");
                // Nullable string that accepts null and empty text. Unlike the key, it reports on
                // every assignment.
                _Name = StructuralObject.SetValidValue(value, true, "Name");
                ReportPropertyChanged("Name");
            }
        }
        private string _Name;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<int> IsActive
        {
            get
            {
                return _IsActive;
            }
            set
            {
                ReportPropertyChanging("IsActive");
                // Nullable int with no range check. Null is kept as null.
                _IsActive = StructuralObject.SetValidValue(value, "IsActive");
                ReportPropertyChanged("IsActive");
            }
        }
        private Nullable<int> _IsActive;

        #endregion

    
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="DocumentMaster")]
    [Serializable()]
    [DataContractAttribute(IsReference=true)]
    public class DocumentMaster : EntityObject
    {
        #region Factory Method
        
        /// <summary>
        /// Create a new DocumentMaster object.
        /// </summary>
        /// <param name="id">Initial value of the ID property.</param>
        /// <param name="delflag">Initial value of the delflag property.</param>
        public static DocumentMaster CreateDocumentMaster(decimal id, int delflag)
        {
            // The factory requires delflag as well as ID, because in this entity delflag is
            // declared non-nullable.
            DocumentMaster documentMaster = new DocumentMaster();
            documentMaster.ID = id;
            // The delflag setter has no guard. Passing 0 still raises both notifications, even
            // though the field already holds 0.
            documentMaster.delflag = delflag;
            return documentMaster;
        }

        #endregion

        #region Primitive Properties
        
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false)]
        [DataMemberAttribute()]
        public decimal ID
        {
            get
            {
                return _ID;
            }
            set
            {
                // Key guard. Only a numerically different decimal is reported and stored.
                if (_ID != value)
                {
                    ReportPropertyChanging("ID");
                    _ID = StructuralObject.SetValidValue(value, "ID");
                    ReportPropertyChanged("ID");
                }
            }
        }
        private decimal _ID;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public Nullable<decimal> kmpid
        {
            get
            {
                return _kmpid;
            }
            set
            {
                ReportPropertyChanging("kmpid");
                // The name kmpid is used as it stands. It is a nullable decimal, and no navigation
                // property in this class resolves it to another entity.
                _kmpid = StructuralObject.SetValidValue(value, "kmpid");
                ReportPropertyChanged("kmpid");
            }
        }
        private Nullable<decimal> _kmpid;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string imagefl
        {
            get
            {
                return _imagefl;
            }
            set
            {
                ReportPropertyChanging("imagefl");
                // The name imagefl is used as it stands. It is a nullable string stored without
                // any check.
                _imagefl = StructuralObject.SetValidValue(value, true, "imagefl");
                ReportPropertyChanged("imagefl");
            }
        }
        private string _imagefl;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string filepdf
        {
            get
            {
                return _filepdf;
            }
            set
            {
                ReportPropertyChanging("filepdf");
                // The name filepdf is used as it stands. It is stored independently of imagefl, so
                // setting one leaves the other unchanged.
                _filepdf = StructuralObject.SetValidValue(value, true, "filepdf");
                ReportPropertyChanged("filepdf");
            }
        }
        private string _filepdf;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [DataMemberAttribute()]
        public string DocType
        {
            get
            {
                return _DocType;
            }
            set
            {
                ReportPropertyChanging("DocType");
                // Nullable string. It is separate from BankAccountDetail.DocumentType and not
                // linked to it.
                _DocType = StructuralObject.SetValidValue(value, true, "DocType");
                ReportPropertyChanged("DocType");
            }
        }
        private string _DocType;
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [DataMemberAttribute()]
        public int delflag
        {
            // Returns a plain int that can never be null, unlike the nullable delflag members of
            // BankAccountDetail and AdditionalPlaceBusiness.
            get
            {
                return _delflag;
            }
            set
            {
                // Every assignment is reported, because this member is not part of the key and has
                // no equality guard.
                ReportPropertyChanging("delflag");
                _delflag = StructuralObject.SetValidValue(value, "delflag");
                ReportPropertyChanged("delflag");
            }
        }
        /// <summary>
        /// Declared IsNullable=false. Its default of 0 applies only until the factory or a caller
        /// sets it.
        /// </summary>
        private int _delflag;

        #endregion

    
    }

    #endregion

    
}
