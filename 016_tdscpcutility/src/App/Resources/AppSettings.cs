using System;

namespace App.Resources
{
    /// <summary>
    /// The settings every form reads. Program.Main fills them from the config file and the
    /// command line; the names are those the forms use (lastError carries the CSI output path,
    /// selectedSector the TAN, lastBookEntry the first-post flag).
    /// </summary>
    public static class AppSettings
    {
        public static bool odbcEnabled;
        public static string periodCode = "";
        public static int periodNumber;
        public static string databaseServer = "";
        public static string databasePath = "";
        public static string dataFolder = "";
        public static string outputFolder = "";
        public static string reportName = "";
        public static string selectedYear = "";
        public static string selectedRegion = "";
        public static string selectedCategory = "";
        public static string selectedSector = "";
        public static string selectedStatus = "";
        public static string selectedType = "";
        public static string selectedUnit = "";
        public static string lastBookEntry = "";
        public static string lastError = "";
        public static int retryCount;
        public static bool isDebug;

        /// <summary>
        /// Empty for the real portals; a base such as http://127.0.0.1:8095 sends every portal
        /// address to that server instead (the local stand-in, stubs/TracesPortal).
        /// </summary>
        public static string portalServer = "";

        public static string PortalUrl(string url)
        {
            return portalServer == "" ? url : portalServer.TrimEnd('/') + new Uri(url).PathAndQuery;
        }

        public static void Set(string name, string value)
        {
            System.Reflection.FieldInfo field = typeof(AppSettings).GetField(name);
            if (field != null)
            {
                field.SetValue(null, Convert.ChangeType(value, field.FieldType));
            }
        }
    }
}
