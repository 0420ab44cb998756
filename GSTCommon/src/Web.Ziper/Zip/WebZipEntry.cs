// Web.Ziper.Zip: the maker's zip entry, missing from the tree. Wraps SharpZipLib's ZipEntry (see WebZipFile).
using ICSharpCode.SharpZipLib.Zip;

namespace Web.Ziper.Zip
{
    /// <summary>One entry of a WebZipFile.</summary>
    public class WebZipEntry
    {
        internal readonly ZipEntry Entry;

        internal WebZipEntry(ZipEntry entry)
        {
            Entry = entry;
        }

        /// <summary>The entry's path inside the archive.</summary>
        public string Name => Entry.Name;
    }
}
