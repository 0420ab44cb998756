namespace GSTWebApp.Entity
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    /// <summary>
    /// Constitution Entity
    /// </summary>
    [Table("Constitution")]
    public class Constitution
    {
        /// <summary>
        /// The parameterless constructor is what Entity Framework uses when it loads rows from the
        /// Constitution table.
        /// </summary>
        public Constitution()
        {
            // Values set here survive only on new instances. Entity Framework overwrites them with
            // column values after construction.
            Utility.InitializeObject(this);
        }

        /// <summary>
        ///     Gets or sets Id
        /// </summary>        
        public int Id { get; set; }

        /// <summary>
        ///     Gets or sets Name
        /// </summary>        
        public string Name { get; set; }

        /// <summary>
        ///     Gets or sets Payment_Mode
        /// </summary>        
        public short Payment_Mode { get; set; }

        /// <summary>
        ///     Gets or sets cosncode
        /// </summary>        
        public string cosncode { get; set; }

        /// <summary>
        ///     Gets or sets Value
        /// </summary>        
        public string Value { get; set; }
    }
}
