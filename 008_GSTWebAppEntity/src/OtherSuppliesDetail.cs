namespace GSTWebApp.Entity
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;

    /// <summary>
    /// OtherSuppliesDetail Entity
    /// </summary>
    [Table("OtherSuppliesDetail")]
    public class OtherSuppliesDetail
    {
        /// <summary>
        /// Entity Framework needs this parameterless constructor to load OtherSuppliesDetail rows.
        /// </summary>
        public OtherSuppliesDetail()
        {
            // Column values from a loaded row overwrite anything set here.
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
        ///     Gets or sets OtherSupplies
        /// </summary>        
        public string OtherSupplies { get; set; }

        /// <summary>
        ///     Gets or sets NilRate
        /// </summary>        
        public decimal? NilRate { get; set; }

        /// <summary>
        ///     Gets or sets Exempt
        /// </summary>        
        public decimal? Exempt { get; set; }

        /// <summary>
        ///     Gets or sets NonGST
        /// </summary>        
        public decimal? NonGST { get; set; }

        /// <summary>
        ///     Gets or sets Style
        /// </summary>        
        public string Style { get; set; }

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
        /// This property has no NotMapped attribute, so it is a column. It is nullable, so it can
        /// be empty in the database.
        /// </summary>
        public decimal? Interstate { get; set; }

        /// <summary>
        /// This is a mapped, nullable column like Interstate. Entity Framework does not compute it
        /// from other fields.
        /// </summary>
        public decimal? Intrastate { get; set; }

        /// <summary>
        /// This is a stored, nullable column. Nothing in this class derives it from Interstate and
        /// Intrastate, so whoever saves the row must set it to keep the three consistent.
        /// </summary>
        public decimal? Total { get; set; }
    }
}
