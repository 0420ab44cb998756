using System;
using System.IO;
using System.IO.Compression;
using clconstException;

namespace GSTU
{
    /// <summary>
    /// Decrypts the values of the encrypted server config. The scheme is the maker's and is not in
    /// the source tree, so it is declared only; see README.md.
    /// </summary>
    public static class Strings
    {
        public static string Decrypt(string value)
        {
            throw new NotSupportedException("The server config's encryption is not in the source tree.");
        }

        public static string DecryptSupSpecial_MY(string value)
        {
            throw new NotSupportedException("The server config's encryption is not in the source tree.");
        }
    }

    public static class Settings
    {
        /// <summary>The application database; the same setting as Commonvariables.MYSQLDBNAME.</summary>
        public static string DatabaseName => Commonvariables.MYSQLDBNAME;
    }

    public static class clsFileUtil
    {
        /// <summary>Unpacks the packaged file (a zip archive of one file) into the target file.</summary>
        public static bool ExtractFile(string archivePath, string targetPath)
        {
            using (ZipArchive archive = ZipFile.OpenRead(archivePath))
            {
                archive.Entries[0].ExtractToFile(targetPath, true);
            }
            return true;
        }
    }
}
