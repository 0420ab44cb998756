/*
 * Entity Framework context whose only set holds party-wise sale summary rows, connected to catalog
 * comp2 through Utility.getconstring.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace GSTAPI.Entity
{
   public class APIContext:DbContext
    {
       public APIContext()
           : base(Utility.getconstring("2"))
        {
               
        }

       public DbSet<PartywiseSaleSummary> entPartywiseSaleSummary { get; set; }
    }
      
}
