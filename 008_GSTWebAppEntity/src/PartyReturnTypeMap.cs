namespace GSTWebApp.Entity
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    /// <summary>
    /// PartyReturnTypeMap Entity
    /// </summary>
    [Table("PartyReturnTypeMap")]
    public class PartyReturnTypeMap
    {
        /// <summary>
        /// Entity Framework needs this parameterless constructor to load PartyReturnTypeMap rows.
        /// </summary>
        public PartyReturnTypeMap()
        {
            // Values set here apply only to new mappings. Entity Framework replaces them with
            // stored columns on load.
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
        ///     Gets or sets ReturnTypeId
        /// </summary>        
        public int ReturnTypeId { get; set; }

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
