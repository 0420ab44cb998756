namespace GSTWebApp.Entity
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    /// <summary>
    /// FinancialYear Entity
    /// </summary>
    [Table("FinancialYear")]
    public class FinancialYear
    {
        /// <summary>
        /// Entity Framework needs this parameterless constructor to load FinancialYear rows.
        /// </summary>
        public FinancialYear()
        {
            // Values set here apply only to new instances. Stored columns overwrite them when a
            // row is loaded.
            Utility.InitializeObject(this);
        }

        /// <summary>
        ///     Gets or sets Id
        /// </summary>        
        public int Id { get; set; }

        /// <summary>
        ///     Gets or sets StartMonth
        /// </summary>        
        public int StartMonth { get; set; }

        /// <summary>
        ///     Gets or sets StartYear
        /// </summary>        
        public int StartYear { get; set; }

        /// <summary>
        ///     Gets or sets EndMonth
        /// </summary>        
        public int EndMonth { get; set; }

        /// <summary>
        ///     Gets or sets EndYear
        /// </summary>        
        public int EndYear { get; set; }

        /// <summary>
        ///     Gets or sets DelFlag
        /// </summary>        
        public int DelFlag { get; set; }

        /// <summary>
        ///     Gets or sets DisplayText
        /// </summary>        
        public string DisplayText { get; set; }
    }
}
