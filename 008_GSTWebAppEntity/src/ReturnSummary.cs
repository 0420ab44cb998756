namespace GSTWebApp.Entity
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;

    /// <summary>
    /// ReturnSummary Entity
    /// </summary>
    [Table("ReturnSummary")]
    public class ReturnSummary
    {
        /// <summary>
        /// Entity Framework needs this parameterless constructor to load ReturnSummary rows.
        /// </summary>
        public ReturnSummary()
        {
            // Entity Framework assigns loaded column values after this call. Non-nullable fields
            // such as ValueOfSupplies, Count and FontBold start at their C# defaults unless this
            // call or the caller sets them.
            Utility.InitializeObject(this);
        }

        /// <summary>
        ///     Gets or sets Id
        /// </summary>        
        public long Id { get; set; }

        /// <summary>
        ///     Gets or sets MRDId
        /// </summary>        
        public long MRDId { get; set; }

        /// <summary>
        ///     Gets or sets Particulars
        /// </summary>        
        public string Particulars { get; set; }

        /// <summary>
        ///     Gets or sets ValueOfSupplies
        /// </summary>        
        public decimal ValueOfSupplies { get; set; }

        /// <summary>
        ///     Gets or sets Count
        /// </summary>        
        public int Count { get; set; }

        /// <summary>
        ///     Gets or sets DisplayOrder
        /// </summary>        
        public decimal? DisplayOrder { get; set; }

        /// <summary>
        ///     Gets or sets PartyId
        /// </summary>        
        public decimal PartyId { get; set; }

        /// <summary>
        ///     Gets or sets PremiseId
        /// </summary>        
        public decimal PremiseId { get; set; }

        /// <summary>
        ///     Gets or sets Style
        /// </summary>        
        public string Style { get; set; }

        /// <summary>
        ///     Gets or sets FlagC1
        /// </summary>        
        public string FlagC1 { get; set; }

        /// <summary>
        ///     Gets or sets FlagC2
        /// </summary>        
        public string FlagC2 { get; set; }

        /// <summary>
        ///     Gets or sets FlagC3
        /// </summary>        
        public string FlagC3 { get; set; }

        /// <summary>
        ///     Gets or sets FlagN1
        /// </summary>        
        public decimal? FlagN1 { get; set; }

        /// <summary>
        ///     Gets or sets FlagN2
        /// </summary>        
        public decimal? FlagN2 { get; set; }

        /// <summary>
        ///     Gets or sets FlagN3
        /// </summary>        
        public decimal? FlagN3 { get; set; }

        /// <summary>
        ///     Gets or sets DelFlag
        /// </summary>        
        public int DelFlag { get; set; }

        /// <summary>
        ///     Gets or sets FontBold
        /// </summary>        
        public bool FontBold { get; set; }
    }
}
