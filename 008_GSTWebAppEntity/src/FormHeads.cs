namespace GSTWebApp.Entity
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    /// <summary>
    /// FormHeads Entity
    /// </summary>
    [Table("FormHeads")]
    public class FormHeads
    {
        /// <summary>
        /// Entity Framework needs this parameterless constructor to load FormHeads rows.
        /// </summary>
        public FormHeads()
        {
            // Entity Framework assigns stored column values after this call, so anything set here
            // applies only to heads created in code.
            Utility.InitializeObject(this);
        }

        /// <summary>
        ///     Gets or sets Id
        /// </summary>        
        public int Id { get; set; }

        /// <summary>
        ///     Gets or sets DisplayText
        /// </summary>        
        public string DisplayText { get; set; }

        /// <summary>
        ///     Gets or sets HeadCode
        /// </summary>        
        public string HeadCode { get; set; }

        /// <summary>
        ///     Gets or sets HeadType
        /// </summary>        
        public int HeadType { get; set; }

        /// <summary>
        ///     Gets or sets DisplayOrder
        /// </summary>        
        public decimal? DisplayOrder { get; set; }

        /// <summary>
        ///     Gets or sets CssClass
        /// </summary>        
        public string CssClass { get; set; }

        /// <summary>
        ///     Gets or sets FontBold
        /// </summary>        
        public bool FontBold { get; set; }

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
        /// <summary>
        /// This property has no NotMapped attribute, so Entity Framework maps it to a FormHeads
        /// column. The table must have a matching column or queries on this set fail.
        /// </summary>
        public int ParentId { get; set; }
        /// <summary>
        /// This is mapped as a string column, unlike the integer ids used elsewhere for return
        /// types.
        /// </summary>
        public string ReturnType { get; set; }
        /// <summary>
        /// This is a string column on FormHeads. It shares its name with the FinancialYear entity
        /// class but is not a reference to it.
        /// </summary>
        public string FinancialYear { get; set; }
    }
}
