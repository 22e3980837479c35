using System.Drawing;

namespace App.Resources
{
    /// <summary>The program's images, embedded beside this file.</summary>
    internal static class ImageResources
    {
        internal static Bitmap refresh1
        {
            get { return new Bitmap(typeof(ImageResources).Assembly.GetManifestResourceStream("App.Resources.refresh1.png")); }
        }
    }
}
