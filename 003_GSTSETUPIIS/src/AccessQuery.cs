using System.IO;

namespace GSTSETUPIIS
{
    /// <summary>
    /// The setup's DDL files, embedded in this assembly under their file names (CreateTable.xml: the
    /// webgst schema, one strSQL node a statement).
    /// </summary>
    class AccessQuery
    {
        /// <summary>
        /// Returns the text of the embedded file, or null when the assembly holds none of that name.
        /// </summary>
        public static string DataStructure_STR(string FileName)
        {
            Stream stream = typeof(AccessQuery).Assembly.GetManifestResourceStream(FileName);

            if (stream == null)
            {
                return null;
            }

            using (StreamReader reader = new StreamReader(stream))
            {
                return reader.ReadToEnd();
            }
        }
    }
}
