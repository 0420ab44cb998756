// Web.Ziper.Zip: the maker's zip reader, missing from the tree. A thin layer over SharpZipLib's ZipFile with
// the members its callers use (007's live update unpacks the downloaded archives through it).
using System.Collections;
using System.IO;
using ICSharpCode.SharpZipLib.Zip;

namespace Web.Ziper.Zip
{
    /// <summary>A zip archive opened from a file: its entries, and a stream of each entry's content.</summary>
    public class WebZipFile : IEnumerable
    {
        readonly ZipFile file;

        public WebZipFile(string name)
        {
            file = new ZipFile(name);
        }

        public IEnumerator GetEnumerator()
        {
            foreach (ZipEntry entry in file) yield return new WebZipEntry(entry);
        }

        public Stream GetInputStream(WebZipEntry entry) => file.GetInputStream(entry.Entry);

        public void Close() => file.Close();
    }
}
