// Stand-in for the maker's Web.Ziper zip reader: hands on to SharpZipLib's ZipFile
// (TestArchive and the rest come from there).
namespace Web.Ziper.Zip
{
    public class WebZipFile : ICSharpCode.SharpZipLib.Zip.ZipFile
    {
        public WebZipFile(string name) : base(name)
        {
        }
    }
}
