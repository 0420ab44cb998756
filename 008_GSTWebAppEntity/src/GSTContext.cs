/*
 * Entity Framework context that exposes the entity classes as queryable DbSet properties. Both
 * constructors hand DbContext the name or connection string returned by Utility.getconstring, so
 * which database a context reaches depends on that helper and the argument it receives.
 */
namespace GSTWebApp.Entity
{
    using System.Data.Entity;
    
    /// <summary>
    ///     GST Context class
    /// </summary>
    public class GSTContext : DbContext
    {
        /// <summary>
        /// This parameterless form calls getconstring with no argument.
        /// </summary>
        public GSTContext()
            : base(Utility.getconstring())
        {
            
        }

        /// <summary>
        /// compId goes straight to getconstring, so callers can choose a database per value.
        /// Nothing here checks the value first.
        /// </summary>
        public GSTContext(string compId)
            : base(Utility.getconstring(compId))
        {

        }

        /// <summary>
        /// These properties carry an ent prefix. Entity Framework maps the entity type, so a
        /// class's Table attribute sets the table, not this property name.
        /// </summary>
        public DbSet<DealerTypeMaster> entDealerTypeMaster { get; set; }
        public DbSet<DealerTypeReturnTypeMap> entDealerTypeReturnTypeMap { get; set; }
        public DbSet<MonthlyReturns> entMonthlyReturns { get; set; }
        public DbSet<MonthlyReturnsDetail> entMonthlyReturnsDetail { get; set; }
        public DbSet<OtherSuppliesDetail> entOtherSuppliesDetail { get; set; }
        public DbSet<PartyDealerTypeMap> entPartyDealerTypeMap { get; set; }
        public DbSet<PartyReturnTypeMap> entPartyReturnTypeMap { get; set; }
        public DbSet<ReturnSummary> entReturnSummary { get; set; }
        public DbSet<ReturnSummaryDetail> entReturnSummaryDetail { get; set; }
        public DbSet<ReturnTypeMaster> entReturnTypeMaster { get; set; }
        public DbSet<PartyMaster> entPartyMaster { get; set; }
        public DbSet<PartyPremise> entPartyPremise { get; set; }
        public DbSet<partymasterlogin> entPartyMasterLogin { get; set; }
        public DbSet<FinancialYear> entFinancialYear { get; set; }
        public DbSet<FormHeads> entFormHeads { get; set; }
        public DbSet<StateMas> entStateMas { get; set; }
        public DbSet<Constitution> entConstitution { get; set; }
        public DbSet<UserRole> entUserRole { get; set; }
        public DbSet<EmployeeMaster> entEmployeeMaster { get; set; }
        public DbSet<AdminMaster> entAdminMaster { get; set; }
    }
}
