namespace GSTWebApp.Entity
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;

    /// <summary>
    ///     PartyMaster Entity
    /// </summary>
    [Table("PartyMaster")]
    public class PartyMaster
    {
        /// <summary>
        /// Entity Framework calls this when loading parties, and model binding calls it when a
        /// party form posts back.
        /// </summary>
        public PartyMaster()
        {
            // Posted form fields and loaded columns are both assigned after this call. Only
            // properties that neither source supplies keep what this set.
            Utility.InitializeObject(this);
        }

        #region Public Properties

        /// <summary>
        ///     Gets or sets id
        /// </summary>
        public decimal ID { get; set; }

        /// <summary>
        ///     Gets or sets party name
        /// </summary>
        [Required]
        [Display(Name = "Party Name")]
        public string PartyName { get; set; }

        /// <summary>
        ///     Gets or sets pan number
        /// </summary>
        [Required]
        [Display(Name = "PAN")]
        public string PANNo { get; set; }

        /// <summary>
        ///     Gets or sets proprietor. name
        /// </summary>
        public string ProprietorName { get; set; }

        /// <summary>
        ///     Gets or sets trade name
        /// </summary>
        public string TradeName { get; set; }

        /// <summary>
        ///     Gets or sets deleted flag
        /// </summary>
        public int Delflag { get; set; }

        /// <summary>
        ///     Gets or sets constitution master id
        /// </summary>
        public int? ConstitutionMasterID { get; set; }

        /// <summary>
        ///     Gets or sets constitution other
        /// </summary>
        public string ConstitutionOther { get; set; }

        /// <summary>
        ///     Gets or sets state code
        /// </summary>
        [Required]
        [Display(Name = "State")]
        [Range(1, int.MaxValue, ErrorMessage = "Please select State")]
        public string statecode { get; set; }

        /// <summary>
        ///     Gets or sets provisional number
        /// </summary>
        [Required]
        [Display(Name = "Provisional Number")]
        [StringLength(15, ErrorMessage = "Provisional Number must be exactly 15 characters", MinimumLength = 15)]
        public string ProvisinalNumber { get; set; }

        /// <summary>
        ///     Gets or sets legal name as per state
        /// </summary>
        public string LegalNameasperState { get; set; }

        /// <summary>
        ///     Gets or sets center jurisdiction
        /// </summary>
        public string CenterJurisdiction { get; set; }

        /// <summary>
        ///     Gets or sets reason
        /// </summary>
        public string Reason { get; set; }

        /// <summary>
        ///     Gets or sets email
        /// </summary>
        [Required]
        [Display(Name = "Email")]
        [EmailAddress(ErrorMessage = "Invalid Email Address")]

        public string email { get; set; }

        /// <summary>
        ///     Gets or sets mobile
        /// </summary>
        [Required]
        [Display(Name = "Mobile No")]
        public string mobileno { get; set; }

        /// <summary>
        ///     Gets or sets type of document
        /// </summary>
        public string TypeOfDocument { get; set; }

        /// <summary>
        ///     Gets or sets document path
        /// </summary>
        public string DocumentPath { get; set; }

        /// <summary>
        ///     Gets or sets ward
        /// </summary>
        [Required]
        [Display(Name = "Ward/Circle")]
        public string ward { get; set; }

        /// <summary>
        ///     Gets or sets gst login
        /// </summary>
        [Required]
        [Display(Name = "GST Login Name (gst.gov.in)")]
        public string GSTLogin { get; set; }

        /// <summary>
        ///     Gets or sets gst password
        /// </summary>
        [Required]
        [Display(Name = "GST Password")]
        public string GSTPassword { get; set; }

        /// <summary>
        ///     Gets or sets is verified
        /// </summary>
        public int? IsVerified { get; set; }

        /// <summary>
        ///     Gets or sets profile image.
        /// </summary>
        public string GSTProfileImage { get; set;}
        #endregion
    }
}
