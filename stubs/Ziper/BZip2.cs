// Stand-in for the maker's Web.Ziper BZip2 streams: hands on to SharpZipLib's BZip2 streams.
// 012_BLL packs a request with WebBinaryZipOutStream; 007_DALC unpacks it with WebBinaryZipInStream.
using System.IO;
using ICSharpCode.SharpZipLib.BZip2;

namespace Web.Ziper.BZip2
{
    /// <summary>Reads the BZip2-compressed bytes of the stream under it.</summary>
    public class WebBinaryZipInStream : BZip2InputStream
    {
        public WebBinaryZipInStream(Stream baseStream) : base(baseStream)
        {
        }
    }

    /// <summary>Writes BZip2-compressed bytes to the stream under it; Close writes the last block.</summary>
    public class WebBinaryZipOutStream : BZip2OutputStream
    {
        public WebBinaryZipOutStream(Stream baseStream) : base(baseStream)
        {
        }
    }
}
