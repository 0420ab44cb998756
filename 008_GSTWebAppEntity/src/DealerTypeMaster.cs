namespace GSTWebApp.Entity
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;

    /// <summary>
    /// DealerTypeMaster Entity
    /// </summary>
    [Table("DealerTypeMaster")]
    public class DealerTypeMaster
    {
        /// <summary>
        /// Entity Framework needs this parameterless constructor to load DealerTypeMaster rows.
        /// </summary>
        public DealerTypeMaster()
        {
            // Entity Framework assigns loaded column values after this call. Anything it sets
            // therefore matters only for instances created in code, for example before an insert.
            Utility.InitializeObject(this);
        }

        /// <summary>
        ///     Gets or sets Id
        /// </summary>        
        public int Id { get; set; }

        /// <summary>
        ///     Gets or sets DealerTypeCode
        /// </summary>        
        public string DealerTypeCode { get; set; }

        /// <summary>
        ///     Gets or sets DealerTypeText
        /// </summary>        
        public string DealerTypeText { get; set; }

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
        public double? FlagN1 { get; set; }

        /// <summary>
        ///     Gets or sets FlagN2
        /// </summary>        
        public double? FlagN2 { get; set; }

        /// <summary>
        ///     Gets or sets FlagN3
        /// </summary>        
        public double? FlagN3 { get; set; }

        /// <summary>
        ///     Gets or sets DelFlag
        /// </summary>        
        public int DelFlag { get; set; }
    }
}
