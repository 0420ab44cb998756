namespace GSTWebApp.Entity
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;

    /// <summary>
    ///     EmployeeMaster Entity
    /// </summary>
    [Table("EmployeeMaster")]
    public class EmployeeMaster
    {
        /// <summary>
        /// Entity Framework calls this when it loads an employee. The same constructor also runs
        /// when a form posts back and model binding builds the object.
        /// </summary>
        public EmployeeMaster()
        {
            // For loaded rows, Entity Framework assigns the stored values after this call. For
            // posted forms, the submitted fields are bound afterwards and override it. Fields the
            // form leaves out keep whatever this set.
            Utility.InitializeObject(this);
        }

        #region Public Properties

        /// <summary>
        ///     Gets or sets employee id
        /// </summary>
        [Key]
        public decimal? EmployeeID { get; set; }

        /// <summary>
        ///     Gets or sets username
        /// </summary>
        [Required]
        [StringLength(int.MaxValue, ErrorMessage = "Name Should Be 3 Characters", MinimumLength = 3)]
        [Display(Name = "User Name ")]
        public string UserName { get; set; }

        /// <summary>
        ///     Gets or sets client password
        /// </summary>
        [Required]
        [Display(Name = "Password")]
        public string ClientPassword { get; set; }

        /// <summary>
        ///     Gets or sets first name
        /// </summary>
        [Required]
        [Display(Name = "First Name")]
        public string FirstName { get; set; }

        /// <summary>
        ///     Gets or sets middle name
        /// </summary>
        public string MiddleName { get; set; }

        /// <summary>
        ///     Gets or sets last name
        /// </summary>
        public string LastName { get; set; }

        /// <summary>
        ///     Gets or sets employee type
        /// </summary>
        [Display(Name = "Type Of Employee")]
        public decimal? TypeOfEmployee { get; set; }

        /// <summary>
        ///     Gets or sets sex
        /// </summary>
        public string Sex { get; set; }

        /// <summary>
        ///     Gets or sets address 1
        /// </summary>
        public string PerAdd1 { get; set; }

        /// <summary>
        ///     Gets or sets address 2
        /// </summary>
        public string PerAdd2 { get; set; }

        /// <summary>
        ///     Gets or sets city
        /// </summary>
        public string PerCity { get; set; }

        /// <summary>
        ///     Gets or sets pin 
        /// </summary>
        public string PerPincode { get; set; }

        /// <summary>
        ///     Gets or sets phone
        /// </summary>
        public string PerPhone { get; set; }

        /// <summary>
        ///     Gets or sets correct address 1
        /// </summary>
        public string CorAdd1 { get; set; }

        /// <summary>
        ///     Gets or sets correct address 2
        /// </summary>
        public string CorAdd2 { get; set; }

        /// <summary>
        ///     Gets or sets corrent city
        /// </summary>
        public string CorCity { get; set; }

        /// <summary>
        ///     Gets or sets correct pin
        /// </summary>
        public string CorPincode { get; set; }

        /// <summary>
        ///     Gets or sets correct phone
        /// </summary>
        public string CorPhone { get; set; }

        /// <summary>
        ///     Gets or sets email
        /// </summary>
        [Required]
        [EmailAddress(ErrorMessage = "Enter Correct Email Id")]
        [Display(Name = "Email Id")]
        public string CorEMail { get; set; }

        /// <summary>
        ///     Gets or sets correct mobile
        /// </summary>/
        [Display(Name = "Mobile No")]
        [StringLength(10, ErrorMessage = "Enter Correct Mobile Number", MinimumLength = 10)]
        public string CorMobile { get; set; }

        /// <summary>
        ///     Gets or sets date of birth
        /// </summary>/
        public decimal? DOB { get; set; }

        /// <summary>
        ///     Gets or sets father husband name
        /// </summary>
        public string Father_Husband_Name { get; set; }

        /// <summary>
        ///     Gets or sets registration number
        /// </summary>
        public string RegistrationNo { get; set; }

        /// <summary>
        ///     Gets or sets date of commencement
        /// </summary>
        public decimal? DateOfCommencement { get; set; }

        /// <summary>
        ///     Gets or sets date of termination
        /// </summary>
        public decimal? DateOfTermination { get; set; }

        /// <summary>
        ///     Gets or sets company id
        /// </summary>
        public decimal? CompanyID { get; set; }

        /// <summary>
        ///     Gets or sets display name
        /// </summary>
        public string DisplayName { get; set; }

        /// <summary>
        ///     Gets or sets block emp
        /// </summary>
        public int? BlockEmp { get; set; }

        /// <summary>
        ///     Gets or sets status
        /// </summary>
        public string Status { get; set; }

        /// <summary>
        ///     Gets or sets admin id
        /// </summary>
        public decimal? AdminID { get; set; }

        /// <summary>
        ///     Gets or sets app mobile number
        /// </summary>
        public string appmobileno { get; set; }

        /// <summary>
        ///     Gets or sets date of anniversary
        /// </summary>
        public decimal? Anniversary { get; set; }

        /// <summary>
        ///     Gets or sets del flag
        /// </summary>
        public int? delflag { get; set; }

        /// <summary>
        ///     Gets or sets skype id
        /// </summary>
        public string skypeId { get; set; }

        /// <summary>
        ///     Gets or sets profile image
        /// </summary>
        public string ProfileImage { get; set; }

        /// <summary>
        ///     Gets or sets linked in id
        /// </summary>
        public string linkedInid { get; set; }

        /// <summary>
        ///     Gets or sets date of joining
        /// </summary>
        public decimal? DateOfJoining { get; set; }

        /// <summary>
        ///     Gets or sets Fax number
        /// </summary>/
        [Display(Name = "Fax No")]
        [StringLength(10, ErrorMessage = "Enter Correct Fax Number", MinimumLength = 10)]
        public string corfax { get; set; }

        /// <summary>
        ///     Gets or sets confirm password
        /// </summary>
        [NotMapped]
        [Display(Name = "Confirm Password")]
        [Compare("ClientPassword", ErrorMessage = "Password Mismatch")]
        public string ConfirmPassword { get; set; }

        /// <summary>
        ///     Gets or sets profile image.
        /// </summary>
        public string GSTProfileImage { get; set;}

        #endregion
    }

    /// <summary>
    ///     EmployeeMasterList model
    /// </summary>
    public class EmployeeMasterList
    {
        /// <summary>
        ///     Gets or sets type of employee id
        /// </summary>
        public decimal EmployeeID { get; set; }

        /// <summary>
        ///     Gets or sets  employee name
        /// </summary>
        [Display(Name = "Name")]
        public string DisplayName { get; set; }

        /// <summary>
        ///     Gets or sets username
        /// </summary>
        [Display(Name = "User Name ")]
        public string UserName { get; set; }

        /// <summary>
        ///     Gets or sets phone number
        /// </summary>
        public string PerPhone { get; set; }

        /// <summary>
        ///     Gets or sets del flag
        /// </summary>
        public int? delflag { get; set; }

        /// <summary>
        ///     Gets or sets address
        /// </summary>
        public string CorAdd1 { get; set; }

        /// <summary>
        ///     Gets or sets mobile no
        /// </summary>
        [Display(Name = "Mobile")]
        public string CorMobile { get; set; }

        /// <summary>
        ///     Gets or sets father name
        /// </summary>
        public string Father_Husband_Name { get; set; }

        /// <summary>
        ///     Gets or sets email
        /// </summary>
        [Display(Name = "Email")]
        public string CorEMail { get; set; }

        /// <summary>
        ///     Gets or sets profile image path
        /// </summary>
        public string ProfileImage { get; set; }
    }

    /// <summary>
    ///  ChangePassword model
    /// </summary>
    public class ChangeEmployeePassword
    {
        #region Public Properties
        /// <summary>
        ///     Gets or sets employee id
        /// </summary>
        public decimal EmployeeID { get; set; }

        /// <summary>
        ///     Gets or sets old password
        /// </summary>
        [Required]
        [Display(Name = "Old Password")]
        public string OldPassword { get; set; }

        /// <summary>
        ///     Gets or sets new password
        /// </summary>
        [Required]
        [Display(Name = "New Password")]
        public string NewPassword { get; set; }

        /// <summary>
        ///     Gets or sets confirm password
        /// </summary>
        [Required]
        [Display(Name = "Confirm Password")]
        [Compare("NewPassword", ErrorMessage = "Password Mismatch")]
        public string ConfirmPassword { get; set; }

        #endregion

    }
}
