/*
 * Entity Framework context over the "DefaultConnection" connection string, exposing UserProfile
 * rows as the UserProfiles set.
 */
using System.ComponentModel.DataAnnotations;
using System.Data.Entity;
using System.Data.SqlClient;
using System.Web.Security;
using WebMatrix.WebData;

namespace GSTWebApp.Models
{
    public class UsersContext : DbContext
    {
        public UsersContext()
            : base("DefaultConnection")
        {
           
        }
        
        public DbSet<UserProfile> UserProfiles { get; set; }
    }
}
