namespace GSTWebApp.Entity
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;

    /// <summary>
    ///     MonthlyReturnsDetail Entity
    /// </summary>
    [Table("MonthlyReturnsDetail")]
    public class MonthlyReturnsDetail
    {
        /// <summary>
        /// Entity Framework needs this parameterless constructor to load MonthlyReturnsDetail rows.
        /// </summary>
        public MonthlyReturnsDetail()
        {
            // Loaded rows get their column values after this call. Values set here apply only to
            // details created before an insert.
            Utility.InitializeObject(this);
        }

        /// <summary>
        ///     Gets or sets Id
        /// </summary>        
        public long Id { get; set; }

        /// <summary>
        ///     Gets or sets MonthlyReturnsId
        /// </summary>        
        public long? MonthlyReturnsId { get; set; }

        /// <summary>
        ///     Gets or sets ReturnTypeId
        /// </summary>        
        public int ReturnTypeId { get; set; }

        /// <summary>
        ///     Gets or sets ReturnTypeText
        /// </summary>        
        public string ReturnTypeText { get; set; }

        /// <summary>
        ///     Gets or sets ReturnStatus
        /// </summary>        
        public int ReturnStatus { get; set; }

        /// <summary>
        ///     Gets or sets LateFee
        /// </summary>        
        public decimal LateFee { get; set; }

        /// <summary>
        ///     Gets or sets PartyId
        /// </summary>        
        public decimal PartyId { get; set; }

        /// <summary>
        ///     Gets or sets PremiseId
        /// </summary>        
        public decimal PremiseId { get; set; }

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
        ///     Gets or sets FilingDate
        /// </summary>        
        public long? FilingDate { get; set; }

        /// <summary>
        ///     Gets or sets AcknowledgmentNo
        /// </summary>        
        public string AcknowledgmentNo { get; set; }

        /// <summary>
        ///     Gets or sets SignedFilePath
        /// </summary>        
        public string SignedFilePath { get; set; }

        /// <summary>
        ///     Gets or sets UnSignedFilePath
        /// </summary>        
        public string UnSignedFilePath { get; set; }

        /// <summary>
        ///     Gets or sets SaveGSTRFilePath
        /// </summary>        
        public string SaveGSTRFilePath { get; set; }
    }

    /// <summary>
    ///     Monthly Returns Detail View Model
    /// </summary>
    public class MonthlyReturnsDetailVM
    {
        /// <summary>
        /// This holds the entity row. The byte arrays below belong to this view model only and are
        /// not stored columns of MonthlyReturnsDetail. The file paths on the entity and these
        /// arrays are separate, and nothing here keeps them in step.
        /// </summary>
        public MonthlyReturnsDetail MonthlyReturnsDetail { get; set; }
        /// <summary>
        /// The contents of the signed file, kept alongside SignedFilePath on the detail row.
        /// </summary>
        public byte[] SignedFileByte { get; set; }
        /// <summary>
        /// The contents of the unsigned file, kept alongside UnSignedFilePath.
        /// </summary>
        public byte[] UnSignedFileByte { get; set; }
        /// <summary>
        /// The contents of the saved return file, kept alongside SaveGSTRFilePath.
        /// </summary>
        public byte[] SaveGSTRFileByte { get; set; }
    }
}
