namespace GSTWebApp.Entity
{
    using System.ComponentModel.DataAnnotations;

    /// <summary>
    ///     Party Model
    /// </summary>
    public class Party
    {
        /// <summary>
        ///     Gets or sets party Id
        /// </summary>
        public decimal PartyId { get; set; }

        /// <summary>
        ///     Gets or sets Premise Master Id
        /// </summary>
        public decimal PremiseId { get; set; }

        /// <summary>
        ///     Gets or sets party Name
        /// </summary>  
        [Display(Name = "Party Name")]
        public string PartyName { get; set; }

        /// <summary>
        ///     Gets or sets PremiseName
        /// </summary>          
        [Display(Name = "Premise")]
        public string PremiseName { get; set; }

        /// <summary>
        ///     Gets or sets ApplicableFrom
        /// </summary>          
        [Display(Name = "Applicable From")]
        public long ApplicableFrom { get; set; }

        /// <summary>
        ///     Gets or sets ApplicableMonth
        /// </summary>     
        public int PartyApplicableMonth { get; set; }

        /// <summary>
        ///     Gets or sets ApplicableYear
        /// </summary>     
        public int PartyApplicableYear { get; set; }          

        /// <summary>
        ///     Gets or sets Gstin
        /// </summary>          
        [Display(Name = "Provisional Number")]
        public string GSTIN { get; set; }

        /// <summary>
        ///     Gets or sets DealerTypeText
        /// </summary>     
        [Display(Name = "Dealer Type")]
        public string DealerTypeText { get; set; }

        /// <summary>
        ///     Gets or sets IsApplicable
        /// </summary>     
        [Display(Name = "Return Filling Started")]
        public int? IsApplicable { get; set; }
    }

    /// <summary>
    ///     Party Show all Data
    /// </summary>
    public class PartyShow : Party
    {
        /// <summary>
        ///     Gets or sets Status
        /// </summary>     
        public int Status { get; set; }

        /// <summary>
        ///     Gets or sets ReturnTypeId
        /// </summary>     
        public int ReturnTypeId { get; set; }

        /// <summary>
        ///     Gets or sets Applicable Month
        /// </summary>     
        public int ApplicableMonth { get; set; }

        /// <summary>
        ///     Gets or sets Applicable Year
        /// </summary>     
        public int ApplicableYear { get; set; }
    }

    /// <summary>
    ///     Dasboard
    /// </summary>
    public class DashboardEntity
    {
        /// <summary>
        ///     Gets or sets Pending
        /// </summary>     
        public System.Collections.Generic.List<PartyShow> Pending { get; set; }

        /// <summary>
        ///     Gets or sets ReturnForApproval
        /// </summary>     
        public System.Collections.Generic.List<PartyShow> ReturnForApproval { get; set; }

        /// <summary>
        ///     Gets or sets UploadReturn
        /// </summary>     
        public System.Collections.Generic.List<PartyShow> UploadReturn { get; set; }
    }

    /// <summary>
    ///     PartyDashboard
    /// </summary>
    public class MonthlyReturnsCount : Party
    {
        /// <summary>
        ///     Gets or sets Month
        /// </summary>     
        public int? Month { get; set; }

        /// <summary>
        ///     Gets or sets Year
        /// </summary>     
        public int? Year { get; set; }

        /// <summary>
        ///     Gets or sets GSTR1
        /// </summary>     
        public int? GSTR1 { get; set; }

        /// <summary>
        ///     Gets or sets GSTR2
        /// </summary>     
        public int? GSTR2 { get; set; }

        /// <summary>
        ///     Gets or sets GSTR3
        /// </summary>     
        public int? GSTR3 { get; set; }

        /// <summary>
        ///     Gets or sets GSTR4
        /// </summary>     
        public int? GSTR4 { get; set; }

        /// <summary>
        ///     Gets or sets GSTR5
        /// </summary>     
        public int? GSTR5 { get; set; }

        /// <summary>
        ///     Gets or sets GSTR6
        /// </summary>     
        public int? GSTR6 { get; set; }

        /// <summary>
        ///     Gets or sets GSTR7
        /// </summary>     
        public int? GSTR7 { get; set; }

        /// <summary>
        ///     Gets or sets GSTR8
        /// </summary>     
        public int? GSTR8 { get; set; }

        /// <summary>
        ///     Gets or sets GSTR9
        /// </summary>     
        public int? GSTR9 { get; set; }

        /// <summary>
        ///     Gets or sets Others
        /// </summary>     
        public int? Others { get; set; }

        /// <summary>
        ///     Gets or sets LateFee
        /// </summary>
        public decimal? LateFee { get; set; }
    }
}
