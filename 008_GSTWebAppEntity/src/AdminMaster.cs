namespace GSTWebApp.Entity
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;

    /// <summary>
    ///     AdminMaster Entity
    /// </summary>
    [Table("AdminMaster")]
    public class AdminMaster
    {
        /// <summary>
        /// The constructor takes no arguments, so Entity Framework can create this entity when it
        /// loads a row. Validation attributes on the properties run only where something invokes
        /// them, such as model binding. Entity Framework does not run them against values read from
        /// the database.
        /// </summary>
        public AdminMaster()
        {
            // This runs on every construction, including when Entity Framework loads a row. For
            // loaded rows, the stored column values are assigned after this call and replace
            // whatever it set. Only newly created admins keep its values.
            Utility.InitializeObject(this);
        }

        /// <summary>
        ///     Gets or sets admin name
        /// </summary>
        [Required]
        [StringLength(int.MaxValue, ErrorMessage = "Name Should Be 3 Characters", MinimumLength = 3)]
        public string Name { get; set; }

        /// <summary>
        ///     Gets or sets designation
        /// </summary>
        [Required]
        [Display(Name = "Designation")]
        public string Designation { get; set; }

        /// <summary>
        ///     Gets or sets username
        /// </summary>
        [Required]
        [Display(Name = "User Name")]
        public string Username { get; set; }

        /// <summary>
        ///     Gets or sets admin password
        /// </summary>
        [Required]
        [Display(Name = "Admin Password")]
        public string AdminPassword { get; set; }

        /// <summary>
        ///     Gets or sets admin id
        /// </summary>
        [Key]
        public decimal AdminID { get; set; }

        /// <summary>
        ///     Gets or sets company id
        /// </summary>
        public decimal CompanyID { get; set; }

        /// <summary>
        ///     Gets or sets email
        /// </summary>
        [Required]
        [Display(Name = "Email")]
        [EmailAddress(ErrorMessage = "Enter Correct Email Id")]
        public string email { get; set; }

        /// <summary>
        ///     Gets or sets profile image.
        /// </summary>
        public string GSTProfileImage { get; set;}

        /// <summary>
        ///     Gets or sets confirm password
        /// </summary>
        [NotMapped]
        [Display(Name = "Confirm Password")]
        [Compare("AdminPassword", ErrorMessage = "Password Mismatch")]
        public string ConfirmPassword { get; set; }
    }
}
