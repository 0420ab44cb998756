namespace GSTWebApp.Entity
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;

    /// <summary>
    ///     PartyPremise Entity
    /// </summary>
    [Table("PartyPremise")]
    public class PartyPremise
    {
        /// <summary>
        /// Entity Framework needs this parameterless constructor to load PartyPremise rows.
        /// </summary>
        public PartyPremise()
        {
            // Entity Framework overwrites values set here with stored columns when a premise is
            // loaded. Non-nullable fields such as Delflag, IsVerified and ApplicableFrom always
            // receive a value from the row.
            Utility.InitializeObject(this);
        }

        /// <summary>
        ///     Gets or sets ID
        /// </summary>        
        public decimal ID { get; set; }

        /// <summary>
        ///     Gets or sets PartyMasterID
        /// </summary>        
        public decimal PartyMasterID { get; set; }

        /// <summary>
        ///     Gets or sets LegalName
        /// </summary>        
        public string LegalName { get; set; }

        /// <summary>
        ///     Gets or sets GSTNNumber
        /// </summary>        
        public string GSTNNumber { get; set; }

        /// <summary>
        ///     Gets or sets Street
        /// </summary>        
        public string Street { get; set; }

        /// <summary>
        ///     Gets or sets Locality
        /// </summary>        
        public string Locality { get; set; }

        /// <summary>
        ///     Gets or sets City
        /// </summary>        
        public string City { get; set; }

        /// <summary>
        ///     Gets or sets StateCode
        /// </summary>        
        public string StateCode { get; set; }

        /// <summary>
        ///     Gets or sets PIN
        /// </summary>        
        public int? PIN { get; set; }

        /// <summary>
        ///     Gets or sets NatureOfBusinessID
        /// </summary>        
        public double? NatureOfBusinessID { get; set; }

        /// <summary>
        ///     Gets or sets NatureofPossessionID
        /// </summary>        
        public string NatureofPossessionID { get; set; }

        /// <summary>
        ///     Gets or sets Fyear
        /// </summary>        
        public string Fyear { get; set; }

        /// <summary>
        ///     Gets or sets FromDate
        /// </summary>        
        public double? FromDate { get; set; }

        /// <summary>
        ///     Gets or sets AuditorMasterID
        /// </summary>        
        public double? AuditorMasterID { get; set; }

        /// <summary>
        ///     Gets or sets Email
        /// </summary>        
        public string Email { get; set; }

        /// <summary>
        ///     Gets or sets Mobile
        /// </summary>        
        public string Mobile { get; set; }

        /// <summary>
        ///     Gets or sets PhoneNo
        /// </summary>        
        public string PhoneNo { get; set; }

        /// <summary>
        ///     Gets or sets FAXNo
        /// </summary>        
        public string FAXNo { get; set; }

        /// <summary>
        ///     Gets or sets ProvisinalNumber
        /// </summary>        
        public string ProvisinalNumber { get; set; }

        /// <summary>
        ///     Gets or sets LegalNameasperState
        /// </summary>        
        public string LegalNameasperState { get; set; }

        /// <summary>
        ///     Gets or sets WardCircle
        /// </summary>        
        public string WardCircle { get; set; }

        /// <summary>
        ///     Gets or sets CenterJurisdiction
        /// </summary>        
        public string CenterJurisdiction { get; set; }

        /// <summary>
        ///     Gets or sets BuildingNumber
        /// </summary>        
        public string BuildingNumber { get; set; }

        /// <summary>
        ///     Gets or sets FloorNumber
        /// </summary>        
        public string FloorNumber { get; set; }

        /// <summary>
        ///     Gets or sets PremiseName
        /// </summary>        
        public string PremiseName { get; set; }

        /// <summary>
        ///     Gets or sets TypeOfDocument
        /// </summary>        
        public string TypeOfDocument { get; set; }

        /// <summary>
        ///     Gets or sets DocumentPath
        /// </summary>        
        public string DocumentPath { get; set; }

        /// <summary>
        ///     Gets or sets Delflag
        /// </summary>        
        public int Delflag { get; set; }

        /// <summary>
        ///     Gets or sets GSTLogin
        /// </summary>        
        public string GSTLogin { get; set; }

        /// <summary>
        ///     Gets or sets GSTPassword
        /// </summary>        
        public string GSTPassword { get; set; }

        /// <summary>
        ///     Gets or sets IsUnderCenterJuris
        /// </summary>        
        public int IsUnderCenterJuris { get; set; }

        /// <summary>
        ///     Gets or sets IsVerified
        /// </summary>        
        public int IsVerified { get; set; }

        /// <summary>
        ///     Gets or sets CommissionerateCode
        /// </summary>        
        public string CommissionerateCode { get; set; }

        /// <summary>
        ///     Gets or sets DivisionCode
        /// </summary>        
        public string DivisionCode { get; set; }

        /// <summary>
        ///     Gets or sets RangeCode
        /// </summary>        
        public string RangeCode { get; set; }

        /// <summary>
        ///     Gets or sets IsApplicable
        /// </summary>        
        public int? IsApplicable { get; set; }

        /// <summary>
        ///     Gets or sets ApplicableFrom
        /// </summary>        
        public long ApplicableFrom { get; set; }
    }
}
