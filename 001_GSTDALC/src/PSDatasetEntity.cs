using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using clconstException;
using GSTEntity;

namespace GSTDALC
{
    /// <summary>
    /// Turns the bytes a client sends to the remoting facade back into the entity list it serialised
    /// (BinaryFormatter): a list or array of entities, or one entity.
    /// </summary>
    public sealed class PSDatasetEntity
    {
        public static readonly PSDatasetEntity Instance = new PSDatasetEntity();

        public List<EntityPChild> ByteToEntity(byte[] bData)
        {
            object data;
            using (var stream = new MemoryStream(bData))
                data = new BinaryFormatter().Deserialize(stream);
            var entities = new List<EntityPChild>();
            if (data is EntityPChild one)
                entities.Add(one);
            else
                foreach (object entity in (IEnumerable)data)
                    entities.Add((EntityPChild)entity);
            return entities;
        }
    }

    /// <summary>Names the facade hands to the database setup and the 3B section deletes.</summary>
    public static class PSConstants
    {
        /// <summary>The application database (the host registers it, Commonvariables.MYSQLDBNAME).</summary>
        public static string DATABASENAME => Commonvariables.MYSQLDBNAME;

        /// <summary>
        /// The packaged script file that GSTApplicatationClass.RunDatabaseScripts unpacks. Its name is not in
        /// the tree (the setup's own file names are hidden strings, README), so it is unset.
        /// </summary>
        public static string DATABASEPATH;

        /// <summary>The procedures that clear one 3B section of a period (db/registers.sql).</summary>
        public const string DeleteProc_gst_3bdetailsofinterstatesupofunper = "Deletegst_3bdetailsofinterstatesupofunper",
            DeleteProc_gst_3bdetailsofinterstatesupofcompo = "Deletegst_3bdetailsofinterstatesupofcompo",
            DeleteProc_gst_3bdetailsofinterstatesupofuinholder = "Deletegst_3bdetailsofinterstatesupofuinholder";
    }
}
