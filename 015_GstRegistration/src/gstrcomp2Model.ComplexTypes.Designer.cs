namespace GstRegistration
{
    #region Complex Types
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmComplexTypeAttribute(NamespaceName="gstrcomp2Model", Name="IsValidparty_Result")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public partial class IsValidparty_Result : global::System.Data.Objects.DataClasses.ComplexObject
    {
        public static IsValidparty_Result CreateIsValidparty_Result(decimal id)
        {
            return new IsValidparty_Result { id = id };
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public decimal id
        {
            get
            {
                return _id;
            }
            set
            {
                OnidChanging(value);
                ReportPropertyChanging("id");
                _id = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "id");
                ReportPropertyChanged("id");
                OnidChanged();
            }
        }
        private decimal _id;
        partial void OnidChanging(decimal value);
        partial void OnidChanged();
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmComplexTypeAttribute(NamespaceName="gstrcomp2Model", Name="IsValidparty_Result1")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public partial class IsValidparty_Result1 : global::System.Data.Objects.DataClasses.ComplexObject
    {
        public static IsValidparty_Result1 CreateIsValidparty_Result1(decimal id)
        {
            return new IsValidparty_Result1 { id = id };
        }
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=false)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public decimal id
        {
            get
            {
                return _id;
            }
            set
            {
                OnidChanging(value);
                ReportPropertyChanging("id");
                _id = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "id");
                ReportPropertyChanged("id");
                OnidChanged();
            }
        }
        private decimal _id;
        partial void OnidChanging(decimal value);
        partial void OnidChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<decimal> partyid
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
        private global::System.Nullable<decimal> _partyid;
        partial void OnpartyidChanging(global::System.Nullable<decimal> value);
        partial void OnpartyidChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<decimal> premiseid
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
        private global::System.Nullable<decimal> _premiseid;
        partial void OnpremiseidChanging(global::System.Nullable<decimal> value);
        partial void OnpremiseidChanged();
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmComplexTypeAttribute(NamespaceName="gstrcomp2Model", Name="IsValidUser_Result")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public partial class IsValidUser_Result : global::System.Data.Objects.DataClasses.ComplexObject
    {
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<decimal> EmployeeID
        {
            get
            {
                return _EmployeeID;
            }
            set
            {
                OnEmployeeIDChanging(value);
                ReportPropertyChanging("EmployeeID");
                _EmployeeID = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "EmployeeID");
                ReportPropertyChanged("EmployeeID");
                OnEmployeeIDChanged();
            }
        }
        private global::System.Nullable<decimal> _EmployeeID;
        partial void OnEmployeeIDChanging(global::System.Nullable<decimal> value);
        partial void OnEmployeeIDChanged();
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmComplexTypeAttribute(NamespaceName="gstrcomp2Model", Name="sp_ChangePasswordGST_Result")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public partial class sp_ChangePasswordGST_Result : global::System.Data.Objects.DataClasses.ComplexObject
    {
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<int> Result
        {
            get
            {
                return _Result;
            }
            set
            {
                OnResultChanging(value);
                ReportPropertyChanging("Result");
                _Result = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Result");
                ReportPropertyChanged("Result");
                OnResultChanged();
            }
        }
        private global::System.Nullable<int> _Result;
        partial void OnResultChanging(global::System.Nullable<int> value);
        partial void OnResultChanged();
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmComplexTypeAttribute(NamespaceName="gstrcomp2Model", Name="usp_GetIsValidated_Result")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public partial class usp_GetIsValidated_Result : global::System.Data.Objects.DataClasses.ComplexObject
    {
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<int> PARTY_IsVerified
        {
            get
            {
                return _PARTY_IsVerified;
            }
            set
            {
                OnPARTY_IsVerifiedChanging(value);
                ReportPropertyChanging("PARTY_IsVerified");
                _PARTY_IsVerified = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "PARTY_IsVerified");
                ReportPropertyChanged("PARTY_IsVerified");
                OnPARTY_IsVerifiedChanged();
            }
        }
        private global::System.Nullable<int> _PARTY_IsVerified;
        partial void OnPARTY_IsVerifiedChanging(global::System.Nullable<int> value);
        partial void OnPARTY_IsVerifiedChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<int> Premise_IsVerified
        {
            get
            {
                return _Premise_IsVerified;
            }
            set
            {
                OnPremise_IsVerifiedChanging(value);
                ReportPropertyChanging("Premise_IsVerified");
                _Premise_IsVerified = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Premise_IsVerified");
                ReportPropertyChanged("Premise_IsVerified");
                OnPremise_IsVerifiedChanged();
            }
        }
        private global::System.Nullable<int> _Premise_IsVerified;
        partial void OnPremise_IsVerifiedChanging(global::System.Nullable<int> value);
        partial void OnPremise_IsVerifiedChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<int> Additional_IsVerified
        {
            get
            {
                return _Additional_IsVerified;
            }
            set
            {
                OnAdditional_IsVerifiedChanging(value);
                ReportPropertyChanging("Additional_IsVerified");
                _Additional_IsVerified = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Additional_IsVerified");
                ReportPropertyChanged("Additional_IsVerified");
                OnAdditional_IsVerifiedChanged();
            }
        }
        private global::System.Nullable<int> _Additional_IsVerified;
        partial void OnAdditional_IsVerifiedChanging(global::System.Nullable<int> value);
        partial void OnAdditional_IsVerifiedChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<int> Goods_IsVerified
        {
            get
            {
                return _Goods_IsVerified;
            }
            set
            {
                OnGoods_IsVerifiedChanging(value);
                ReportPropertyChanging("Goods_IsVerified");
                _Goods_IsVerified = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Goods_IsVerified");
                ReportPropertyChanged("Goods_IsVerified");
                OnGoods_IsVerifiedChanged();
            }
        }
        private global::System.Nullable<int> _Goods_IsVerified;
        partial void OnGoods_IsVerifiedChanging(global::System.Nullable<int> value);
        partial void OnGoods_IsVerifiedChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<int> Bank_IsVerified
        {
            get
            {
                return _Bank_IsVerified;
            }
            set
            {
                OnBank_IsVerifiedChanging(value);
                ReportPropertyChanging("Bank_IsVerified");
                _Bank_IsVerified = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Bank_IsVerified");
                ReportPropertyChanged("Bank_IsVerified");
                OnBank_IsVerifiedChanged();
            }
        }
        private global::System.Nullable<int> _Bank_IsVerified;
        partial void OnBank_IsVerifiedChanging(global::System.Nullable<int> value);
        partial void OnBank_IsVerifiedChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<int> KMP0_IsVerified
        {
            get
            {
                return _KMP0_IsVerified;
            }
            set
            {
                OnKMP0_IsVerifiedChanging(value);
                ReportPropertyChanging("KMP0_IsVerified");
                _KMP0_IsVerified = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "KMP0_IsVerified");
                ReportPropertyChanged("KMP0_IsVerified");
                OnKMP0_IsVerifiedChanged();
            }
        }
        private global::System.Nullable<int> _KMP0_IsVerified;
        partial void OnKMP0_IsVerifiedChanging(global::System.Nullable<int> value);
        partial void OnKMP0_IsVerifiedChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<int> KMP1_IsVerified
        {
            get
            {
                return _KMP1_IsVerified;
            }
            set
            {
                OnKMP1_IsVerifiedChanging(value);
                ReportPropertyChanging("KMP1_IsVerified");
                _KMP1_IsVerified = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "KMP1_IsVerified");
                ReportPropertyChanged("KMP1_IsVerified");
                OnKMP1_IsVerifiedChanged();
            }
        }
        private global::System.Nullable<int> _KMP1_IsVerified;
        partial void OnKMP1_IsVerifiedChanging(global::System.Nullable<int> value);
        partial void OnKMP1_IsVerifiedChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<int> Verification_IsVerified
        {
            get
            {
                return _Verification_IsVerified;
            }
            set
            {
                OnVerification_IsVerifiedChanging(value);
                ReportPropertyChanging("Verification_IsVerified");
                _Verification_IsVerified = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Verification_IsVerified");
                ReportPropertyChanged("Verification_IsVerified");
                OnVerification_IsVerifiedChanged();
            }
        }
        private global::System.Nullable<int> _Verification_IsVerified;
        partial void OnVerification_IsVerifiedChanging(global::System.Nullable<int> value);
        partial void OnVerification_IsVerifiedChanged();
    
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<int> IsValidated
        {
            get
            {
                return _IsValidated;
            }
            set
            {
                OnIsValidatedChanging(value);
                ReportPropertyChanging("IsValidated");
                _IsValidated = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "IsValidated");
                ReportPropertyChanged("IsValidated");
                OnIsValidatedChanged();
            }
        }
        private global::System.Nullable<int> _IsValidated;
        partial void OnIsValidatedChanging(global::System.Nullable<int> value);
        partial void OnIsValidatedChanged();
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmComplexTypeAttribute(NamespaceName="gstrcomp2Model", Name="usp_PartyMasterInsert")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public partial class usp_PartyMasterInsert : global::System.Data.Objects.DataClasses.ComplexObject
    {
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<decimal> Column1
        {
            get
            {
                return _Column1;
            }
            set
            {
                OnColumn1Changing(value);
                ReportPropertyChanging("Column1");
                _Column1 = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Column1");
                ReportPropertyChanged("Column1");
                OnColumn1Changed();
            }
        }
        private global::System.Nullable<decimal> _Column1;
        partial void OnColumn1Changing(global::System.Nullable<decimal> value);
        partial void OnColumn1Changed();
    }
    
    /// <summary>
    /// No Metadata Documentation available.
    /// </summary>
    [global::System.Data.Objects.DataClasses.EdmComplexTypeAttribute(NamespaceName="gstrcomp2Model", Name="usp_PartyPremiseInsert_Result")]
    [global::System.Runtime.Serialization.DataContractAttribute(IsReference=true)]
    [global::System.Serializable()]
    public partial class usp_PartyPremiseInsert_Result : global::System.Data.Objects.DataClasses.ComplexObject
    {
        /// <summary>
        /// No Metadata Documentation available.
        /// </summary>
        [global::System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty=false, IsNullable=true)]
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public global::System.Nullable<decimal> Column1
        {
            get
            {
                return _Column1;
            }
            set
            {
                OnColumn1Changing(value);
                ReportPropertyChanging("Column1");
                _Column1 = global::System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Column1");
                ReportPropertyChanged("Column1");
                OnColumn1Changed();
            }
        }
        private global::System.Nullable<decimal> _Column1;
        partial void OnColumn1Changing(global::System.Nullable<decimal> value);
        partial void OnColumn1Changed();
    }

    #endregion

}
