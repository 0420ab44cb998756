// Mono's System.Data.Entity (the ObjectContext framework the model runs on) is built without its embedded
// resources: the XML schemas that check csdl, ssdl and msl, and the SQL Server provider's manifest. When it
// asks for one, this hands it the resource of the same name: the schemas from EntityFramework 6 (the site's
// Bin), the provider manifest from this site (SqlProviderManifest.xml: EntityFramework 6's has types that
// System.Data.Entity does not know).
using System;
using System.Reflection;

namespace GstRegistration
{
    static class EntityResources
    {
        public static void Register()
        {
            AppDomain.CurrentDomain.ResourceResolve += (sender, e) =>
                e.Name.StartsWith("System.Data.Resources.SqlClient.") ? typeof(EntityResources).Assembly
                : e.Name.StartsWith("System.Data.Resources.") ? typeof(System.Data.Entity.DbContext).Assembly : null;
        }
    }
}
