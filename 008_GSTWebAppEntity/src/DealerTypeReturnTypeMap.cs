namespace GSTWebApp.Entity
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;

    /// <summary>
    ///     DealerTypeReturnTypeMap Entity
    /// </summary>
    [Table("DealerTypeReturnTypeMap")]
    public class DealerTypeReturnTypeMap
    {
        /// <summary>
        /// Entity Framework needs this parameterless constructor to load map rows linking a dealer
        /// type to a return type.
        /// </summary>
        public DealerTypeReturnTypeMap()
        {
            // Column values from a loaded row replace anything set here. Only new map rows keep
            // these values until they are saved.
            Utility.InitializeObject(this);
        }

        /// <summary>
        ///     Gets or sets Id
        /// </summary>        
        public int Id { get; set; }

        /// <summary>
        ///     Gets or sets DealerTypeId
        /// </summary>        
        public int DealerTypeId { get; set; }

        /// <summary>
        ///     Gets or sets ReturnTypeId
        /// </summary>        
        public int ReturnTypeId { get; set; }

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
