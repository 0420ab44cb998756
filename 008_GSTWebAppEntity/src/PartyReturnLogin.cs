namespace GSTWebApp.Entity
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    /// <summary>
    ///     PartyLoginResult Model
    /// </summary>
    public class PartyLoginResult
    {
        /// <summary>
        ///     Gets or sets id
        /// </summary>
        public decimal id { get; set; }

        /// <summary>
        ///     Gets or sets party id
        /// </summary>
        public decimal? partyid { get; set; }

        /// <summary>
        ///     Gets or sets premise id
        /// </summary>
        public decimal? premiseid { get; set; }
    }

    /// <summary>
    ///     PartyMasterLogin Entity
    /// </summary>
    [Table("partymasterlogin")]
    public class partymasterlogin
    {
        /// <summary>
        /// Entity Framework needs this parameterless constructor to load partymasterlogin rows. The
        /// ids on this class are double, while PartyLoginResult and PartyMaster use decimal for the
        /// same values.
        /// </summary>
        public partymasterlogin()
        {
            // Column values from the partymasterlogin row replace anything set here.
            Utility.InitializeObject(this);
        }

        /// <summary>
        ///     Gets or sets iD
        /// </summary>        
        public double Id { get; set; }

        /// <summary>
        ///     Gets or sets username
        /// </summary>        
        public string username { get; set; }

        /// <summary>
        ///     Gets or sets password
        /// </summary>        
        public string password { get; set; }

        /// <summary>
        ///     Gets or sets partyid
        /// </summary>        
        public double partyid { get; set; }

        /// <summary>
        ///     Gets or sets premiseid
        /// </summary>        
        public double premiseid { get; set; }

        /// <summary>
        ///     Gets or sets dateofcreation
        /// </summary>        
        public string dateofcreation { get; set; }
    }

    /// <summary>
    ///     ForgotPasswordResult Model
    /// </summary>
    public class ForgotPasswordResult
    {
        /// <summary>
        ///     Gets or sets email
        /// </summary>
        public string email { get; set; }

        /// <summary>
        ///     Gets or sets type
        /// </summary>
        public int type { get; set; }
    }
}
