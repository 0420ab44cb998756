// The entity and result types of gstrcomp2Model that the context and the pages name and no file holds.
namespace GstRegistration
{
    using System;
    using System.Data.Objects.DataClasses;
    using System.Runtime.Serialization;

    [EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="StateMa")]
    [Serializable(), DataContractAttribute(IsReference=true)]
    public partial class StateMa : EntityObject
    {
        /// <summary>
        /// The entity key. Within one ObjectContext, rows with the same ID resolve to one tracked
        /// StateMa object, and the context refuses a change to this member once the entity is
        /// attached as unchanged or modified.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false), DataMemberAttribute()]
        public int ID { get { return _ID; } set { ReportPropertyChanging("ID"); _ID = value; ReportPropertyChanged("ID"); } }
        /// <summary>
        /// Only the ID setter writes this field in a way the change tracker sees, through its
        /// ReportPropertyChanging and ReportPropertyChanged calls. Assigning the field directly
        /// leaves the edit out of the next SaveChanges.
        /// </summary>
        private int _ID;
        /// <summary>
        /// Nullable in the model, so a state row with no code loads as null. The setter reports the
        /// change before assigning, so the tracker can keep the old value beside the new one.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true), DataMemberAttribute()]
        public string StateCode { get { return _StateCode; } set { ReportPropertyChanging("StateCode"); _StateCode = value; ReportPropertyChanged("StateCode"); } }
        private string _StateCode;
        /// <summary>
        /// The string passed to ReportPropertyChanging and ReportPropertyChanged must match the
        /// property's name exactly, as it does for every property here, or the tracker cannot find
        /// the member.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true), DataMemberAttribute()]
        public string State { get { return _State; } set { ReportPropertyChanging("State"); _State = value; ReportPropertyChanged("State"); } }
        private string _State;
    }

    [EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="VerificationGST")]
    [Serializable(), DataContractAttribute(IsReference=true)]
    public partial class VerificationGST : EntityObject
    {
        /// <summary>
        /// Keys of this entity are decimal. An int such as 5 widens to 5m when compared or
        /// assigned, while a decimal read from here needs an explicit cast to become an int.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false), DataMemberAttribute()]
        public decimal ID { get { return _ID; } set { ReportPropertyChanging("ID"); _ID = value; ReportPropertyChanged("ID"); } }
        private decimal _ID;
        /// <summary>
        /// Declared not nullable and held as a value type, so a new row that never sets it carries
        /// 0 and is written as 0, not NULL.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false), DataMemberAttribute()]
        public decimal PartyMasterID { get { return _PartyMasterID; } set { ReportPropertyChanging("PartyMasterID"); _PartyMasterID = value; ReportPropertyChanged("PartyMasterID"); } }
        private decimal _PartyMasterID;
        /// <summary>
        /// Same rule as PartyMasterID: an unset value is 0 in the saved row.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false), DataMemberAttribute()]
        public decimal PremiseID { get { return _PremiseID; } set { ReportPropertyChanging("PremiseID"); _PremiseID = value; ReportPropertyChanged("PremiseID"); } }
        private decimal _PremiseID;
        /// <summary>
        /// An int flag with no null; a new object starts with 0.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false), DataMemberAttribute()]
        public int IsAccept { get { return _IsAccept; } set { ReportPropertyChanging("IsAccept"); _IsAccept = value; ReportPropertyChanged("IsAccept"); } }
        private int _IsAccept;
        /// <summary>
        /// Non-nullable like the other IDs, so a new row saved without it stores 0.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false), DataMemberAttribute()]
        public decimal AuthorizedSignatoryID { get { return _AuthorizedSignatoryID; } set { ReportPropertyChanging("AuthorizedSignatoryID"); _AuthorizedSignatoryID = value; ReportPropertyChanged("AuthorizedSignatoryID"); } }
        private decimal _AuthorizedSignatoryID;
        /// <summary>
        /// Nullable text, so null loads and saves as NULL; Designation below follows the same rule.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true), DataMemberAttribute()]
        public string Place { get { return _Place; } set { ReportPropertyChanging("Place"); _Place = value; ReportPropertyChanged("Place"); } }
        private string _Place;
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true), DataMemberAttribute()]
        public string Designation { get { return _Designation; } set { ReportPropertyChanging("Designation"); _Designation = value; ReportPropertyChanged("Designation"); } }
        private string _Designation;
        /// <summary>
        /// A long that is 0 until set; the setter stores whatever number it is given, with no range
        /// check.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false), DataMemberAttribute()]
        public long varDate { get { return _varDate; } set { ReportPropertyChanging("varDate"); _varDate = value; ReportPropertyChanged("varDate"); } }
        private long _varDate;
        /// <summary>
        /// Like IsAccept, this is 0 unless set; IsValidated below follows the same rule.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false), DataMemberAttribute()]
        public int IsVerified { get { return _IsVerified; } set { ReportPropertyChanging("IsVerified"); _IsVerified = value; ReportPropertyChanged("IsVerified"); } }
        private int _IsVerified;
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false), DataMemberAttribute()]
        public int IsValidated { get { return _IsValidated; } set { ReportPropertyChanging("IsValidated"); _IsValidated = value; ReportPropertyChanged("IsValidated"); } }
        private int _IsValidated;
    }

    [EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="PartyPremiseNatureBusiness")]
    [Serializable(), DataContractAttribute(IsReference=true)]
    public partial class PartyPremiseNatureBusiness : EntityObject
    {
        // The row's identity: a premises keeps the activities it had (delflag 1) beside the ones it has now.
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false), DataMemberAttribute()]
        public decimal Id { get { return _Id; } set { ReportPropertyChanging("Id"); _Id = value; ReportPropertyChanged("Id"); } }
        private decimal _Id;
        /// <summary>
        /// Not the key, so several rows can share one value: the premises' current rows and those
        /// kept with delflag 1.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false), DataMemberAttribute()]
        public decimal PartyPremiseId { get { return _PartyPremiseId; } set { ReportPropertyChanging("PartyPremiseId"); _PartyPremiseId = value; ReportPropertyChanged("PartyPremiseId"); } }
        private decimal _PartyPremiseId;
        /// <summary>
        /// Declared non-nullable in the model, yet a string whose setter accepts null, so a new row
        /// should get a value here before it is saved.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false), DataMemberAttribute()]
        public string NatureofBusinessId { get { return _NatureofBusinessId; } set { ReportPropertyChanging("NatureofBusinessId"); _NatureofBusinessId = value; ReportPropertyChanged("NatureofBusinessId"); } }
        private string _NatureofBusinessId;
        /// <summary>
        /// An int whose default is 0, so a row created and saved without setting it is not marked
        /// with delflag 1.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false), DataMemberAttribute()]
        public int delflag { get { return _delflag; } set { ReportPropertyChanging("delflag"); _delflag = value; ReportPropertyChanged("delflag"); } }
        private int _delflag;
    }

    [EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="tempemail")]
    [Serializable(), DataContractAttribute(IsReference=true)]
    public partial class tempemail : EntityObject
    {
        /// <summary>
        /// The key is an int here, unlike the decimal keys of most entities in this file.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false), DataMemberAttribute()]
        public int partyidloginid { get { return _partyidloginid; } set { ReportPropertyChanging("partyidloginid"); _partyidloginid = value; ReportPropertyChanged("partyidloginid"); } }
        private int _partyidloginid;
        /// <summary>
        /// Nullable, so a row may exist with its key and no email value.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true), DataMemberAttribute()]
        public string email { get { return _email; } set { ReportPropertyChanging("email"); _email = value; ReportPropertyChanged("email"); } }
        private string _email;
    }

    [EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="GstRegAuto")]
    [Serializable(), DataContractAttribute(IsReference=true)]
    public partial class GstRegAuto : EntityObject
    {
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false), DataMemberAttribute()]
        public int Id { get { return _Id; } set { ReportPropertyChanging("Id"); _Id = value; ReportPropertyChanged("Id"); } }
        private int _Id;
        /// <summary>
        /// An unset value has HasValue false and saves as NULL. Read it through HasValue or
        /// GetValueOrDefault before using it as a number.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true), DataMemberAttribute()]
        public Nullable<int> CompId { get { return _CompId; } set { ReportPropertyChanging("CompId"); _CompId = value; ReportPropertyChanged("CompId"); } }
        private Nullable<int> _CompId;
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true), DataMemberAttribute()]
        public string OrgName { get { return _OrgName; } set { ReportPropertyChanging("OrgName"); _OrgName = value; ReportPropertyChanged("OrgName"); } }
        private string _OrgName;
    }

    // Sets of the model that no page reads or writes: their key alone.
    [EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="PostData")]
    [Serializable(), DataContractAttribute(IsReference=true)]
    public partial class PostData : EntityObject
    {
        /// <summary>
        /// Only the key is mapped, so a loaded PostData holds just its ID; the same is true of
        /// PartyPremiseHistory and GSTPartyRegistredLog below.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false), DataMemberAttribute()]
        public decimal ID { get { return _ID; } set { ReportPropertyChanging("ID"); _ID = value; ReportPropertyChanged("ID"); } }
        private decimal _ID;
    }

    [EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="PartyPremiseHistory")]
    [Serializable(), DataContractAttribute(IsReference=true)]
    public partial class PartyPremiseHistory : EntityObject
    {
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false), DataMemberAttribute()]
        public decimal ID { get { return _ID; } set { ReportPropertyChanging("ID"); _ID = value; ReportPropertyChanged("ID"); } }
        private decimal _ID;
    }

    [EdmEntityTypeAttribute(NamespaceName="gstrcomp2Model", Name="GSTPartyRegistredLog")]
    [Serializable(), DataContractAttribute(IsReference=true)]
    public partial class GSTPartyRegistredLog : EntityObject
    {
        [EdmScalarPropertyAttribute(EntityKeyProperty=true, IsNullable=false), DataMemberAttribute()]
        public decimal ID { get { return _ID; } set { ReportPropertyChanging("ID"); _ID = value; ReportPropertyChanged("ID"); } }
        private decimal _ID;
    }

    [EdmComplexTypeAttribute(NamespaceName="gstrcomp2Model", Name="checkavailabilityofusernew_Result")]
    [DataContractAttribute(IsReference=true), Serializable()]
    public partial class checkavailabilityofusernew_Result : ComplexObject
    {
        /// <summary>
        /// A ComplexObject carries no key and no identity of its own. countuser is null when its
        /// column comes back NULL, and reading .Value then throws InvalidOperationException.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true), DataMemberAttribute()]
        public Nullable<decimal> countuser { get { return _countuser; } set { ReportPropertyChanging("countuser"); _countuser = value; ReportPropertyChanged("countuser"); } }
        private Nullable<decimal> _countuser;
    }

    [EdmComplexTypeAttribute(NamespaceName="gstrcomp2Model", Name="IsValidAdmin_Result")]
    [DataContractAttribute(IsReference=true), Serializable()]
    public partial class IsValidAdmin_Result : ComplexObject
    {
        /// <summary>
        /// Same nullable rule: test HasValue before reading AdminID as a number.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true), DataMemberAttribute()]
        public Nullable<decimal> AdminID { get { return _AdminID; } set { ReportPropertyChanging("AdminID"); _AdminID = value; ReportPropertyChanged("AdminID"); } }
        private Nullable<decimal> _AdminID;
    }

    [EdmComplexTypeAttribute(NamespaceName="gstrcomp2Model", Name="checkavailabilityofuseridgst_Result1")]
    [DataContractAttribute(IsReference=true), Serializable()]
    public partial class checkavailabilityofuseridgst_Result1 : ComplexObject
    {
        /// <summary>
        /// Both members of this result are nullable, so either can be null on a row where the other
        /// has a value.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true), DataMemberAttribute()]
        public string email { get { return _email; } set { ReportPropertyChanging("email"); _email = value; ReportPropertyChanged("email"); } }
        private string _email;
        /// <summary>
        /// When type is null, a comparison such as type == 1 is simply false rather than an error,
        /// so a null never matches any number.
        /// </summary>
        [EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true), DataMemberAttribute()]
        public Nullable<int> type { get { return _type; } set { ReportPropertyChanging("type"); _type = value; ReportPropertyChanged("type"); } }
        private Nullable<int> _type;
    }
}
