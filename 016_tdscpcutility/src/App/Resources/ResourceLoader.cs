using System.Resources;

namespace App.Resources
{
    /// <summary>
    /// The string and number tables that four forms (Frm_certiverification, Frm_TracesDetails,
    /// frm_ITDcaptchaforReceipt, Frm_CreateUserDIT) read their literals from. The tables are not
    /// in the repository, so every lookup throws: nothing is decoded here.
    /// </summary>
    public static class ResourceLoader
    {
        public static int lt(int id) { throw Absent(id); }
        public static float zp(int id) { throw Absent(id); }
        public static float zq(int id) { throw Absent(id); }

        internal static MissingManifestResourceException Absent(int id)
        {
            return new MissingManifestResourceException("The resource table is not in this build (entry " + id + ").");
        }
    }

    public static class ResourceLoader2
    {
        public static string oy(int id) { throw ResourceLoader.Absent(id); }
    }
}
