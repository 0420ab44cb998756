using System.IO;
using ICSharpCode.SharpZipLib.BZip2;

namespace Web.Ziper
{
    /// <summary>
    /// BZip2 streams that pack and unpack the serialized data sets and entity lists sent between the
    /// layers; SharpZipLib does the compression.
    /// </summary>
    public static class BZip2
    {
        public class WebBinaryZipOutStream : BZip2OutputStream
        {
            public WebBinaryZipOutStream(Stream baseStream) : base(baseStream)
            {
            }
        }

        public class WebBinaryZipInStream : BZip2InputStream
        {
            public WebBinaryZipInStream(Stream baseStream) : base(baseStream)
            {
            }
        }
    }
}
