namespace GSTWebApp.Entity
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;

    /// <summary>
    /// PartyDealerTypeMap Entity
    /// </summary>
    [Table("PartyDealerTypeMap")]
    public class PartyDealerTypeMap
    {
        /// <summary>
        /// Entity Framework needs this parameterless constructor to load PartyDealerTypeMap rows.
        /// </summary>
        public PartyDealerTypeMap()
        {
            // Entity Framework assigns stored values after this call, so anything set here applies
            // only to new mappings.
            Utility.InitializeObject(this);
        }

        /// <summary>
        ///     Gets or sets Id
        /// </summary>        
        public int Id { get; set; }

        /// <summary>
        ///     Gets or sets PartyId
        /// </summary>        
        public decimal PartyId { get; set; }

        /// <summary>
        ///     Gets or sets PremiseId
        /// </summary>        
        public decimal PremiseId { get; set; }

        /// <summary>
        ///     Gets or sets DealerTypeId
        /// </summary>        
        public int DealerTypeId { get; set; }

        /// <summary>
        ///     Gets or sets ApplicableFromMonth
        /// </summary>        
        public int ApplicableFromMonth { get; set; }

        /// <summary>
        ///     Gets or sets ApplicableFromYear
        /// </summary>        
        public int ApplicableFromYear { get; set; }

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
    }
}
