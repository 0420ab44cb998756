/*
 * Entity for the StateMas table with an int id and three strings, which its constructor sets to
 * empty through Utility.InitializeObject.
 */
namespace GSTWebApp.Entity
{
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;

    [Table("StateMas")]
    public class StateMas
    {
        public int ID { get; set; }
        public string StateCode { get; set; }
        public string State { get; set; }
        public string SCode { get; set; }
        public StateMas()
        {
            Utility.InitializeObject(this);
        }
    }
}
