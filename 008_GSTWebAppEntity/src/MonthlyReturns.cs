namespace GSTWebApp.Entity
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;

    /// <summary>
    ///     MonthlyReturns Entity
    /// </summary>
    [Table("MonthlyReturns")]
    public class MonthlyReturns
    {
        /// <summary>
        /// Entity Framework needs this parameterless constructor to load MonthlyReturns rows.
        /// </summary>
        public MonthlyReturns()
        {
            // Stored column values replace anything set here when a row is loaded. Only new
            // monthly returns keep these values.
            Utility.InitializeObject(this);
        }

        /// <summary>
        ///     Gets or sets Id
        /// </summary>        
        public long Id { get; set; }

        /// <summary>
        ///     Gets or sets PartyId
        /// </summary>        
        public int PartyId { get; set; }

        /// <summary>
        ///     Gets or sets PremiseId
        /// </summary>        
        public int PremiseId { get; set; }

        /// <summary>
        ///     Gets or sets Month
        /// </summary>        
        public int Month { get; set; }

        /// <summary>
        ///     Gets or sets Year
        /// </summary>        
        public int Year { get; set; }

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
        public double FlagN1 { get; set; }

        /// <summary>
        ///     Gets or sets FlagN2
        /// </summary>        
        public double FlagN2 { get; set; }

        /// <summary>
        ///     Gets or sets FlagN3
        /// </summary>        
        public double FlagN3 { get; set; }

        /// <summary>
        ///     Gets or sets DelFlag
        /// </summary>        
        public int DelFlag { get; set; }
    }
}
