/*
 * Writes per-request text logs into a dated folder tree under the application base directory and
 * prunes old day folders from that tree. Every writer first asks IsLogJsonEnable and returns
 * without writing unless the ServerConfig/EnableLogJson setting is 1. It then picks a kind folder
 * by matching the int ApiType against the nested DataType enum, builds Base/<root>/<kind>/<month
 * name>/<yyyyMMdd>/log_<RequestId>_<suffix>.txt, creates the folders and appends the data.
 * WriteLog uses the Response root, and the two WriteJsonLog overloads use JsonData and
 * JsonDataExcel. DeleteLogFile walks the same layout for a root given by the caller, taking
 * GetDeleteLogFlag's day count to choose which day folders to remove.
 */
using System;
using System.IO;
using System.Linq;
using System.Xml;

namespace TDS_WindowsService
{
    /// <summary>
    /// Holds no fields, so nothing is cached in this class. GetDeleteLogFlag reloads the XML file
    /// on every call, and each writer re-checks the enable setting before every write.
    /// </summary>
    public static class LogHelper
    {
        /// <summary>
        /// Gate for all three writers. It is true only when the setting converts to exactly 1, so
        /// 0, 2, or a missing or blank tag all turn logging off.
        /// </summary>
        private static bool IsLogJsonEnable()
        {
            // The tag is fetched twice: once to test for blank and once to convert. Blank or
            // whitespace text gives 0. Non-numeric text makes Convert.ToInt32 throw
            // FormatException, which reaches the caller. Each writer calls this inside its try, so
            // the write is then skipped silently.
            var EnableLog = string.IsNullOrWhiteSpace(UtilityFunction.GetTagTextFromConfigFile("ServerConfig/EnableLogJson")) ? 0 : Convert.ToInt32(UtilityFunction.GetTagTextFromConfigFile("ServerConfig/EnableLogJson"));
            return EnableLog == 1;
        }

        /// <summary>
        /// Returns the retention period in days used by DeleteLogFile. If the config file is
        /// absent, it returns 0. If the file is present but the tag is missing, or the tag converts
        /// to 0, it returns 7. Otherwise it returns the converted value.
        /// </summary>
        private static double GetDeleteLogFlag()
        {
            double DelFlag = 0;
            // Without the file this returns 0, so DeleteLogFile's cutoff becomes today, and every
            // earlier day folder in the month folder it scans qualifies for deletion.
            if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/settings/ConfigFile.xml"))
            {
                XmlDocument docConfigXML = new XmlDocument();
                // Malformed XML makes Load throw. The exception reaches DeleteLogFile's per-file
                // catch, which logs it and moves on to the next file.
                docConfigXML.Load(AppDomain.CurrentDomain.BaseDirectory + "/settings/ConfigFile.xml");
                XmlNode Node = docConfigXML.SelectSingleNode("ServerConfig/DelFlag");
                if (Node != null)
                {
                    // The conversion is left to UtilityFunction.DBNullTodouble, and whatever it
                    // yields for the tag text becomes the day count.
                    DelFlag = UtilityFunction.DBNullTodouble(Node.InnerText);
                }
                // Zero is treated as unset and falls back to seven days. Other values pass through
                // unchanged; for example, -3 puts the cutoff three days ahead, so today's folder
                // also qualifies.
                if (DelFlag == 0) DelFlag = 7;
            }
            return DelFlag;
        }


        /// <summary>
        /// Prunes day folders older than the retention period under Base + delpath. delpath is
        /// joined directly to the month name, so it must be relative to the base directory and end
        /// with a slash, e.g. "Response/SaleResponse/". Pruning runs only when today's day folder
        /// exists and holds a .txt file whose name contains an underscore.
        /// </summary>
        public static bool DeleteLogFile(string delpath)
        {
            // Today's day folder: Base + delpath + current month name + "/" + today as yyyyMMdd.
            // The month name follows the current culture, just as the writers name their folders.
            string LogFilePath = AppDomain.CurrentDomain.BaseDirectory + delpath + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd");
            if (Directory.Exists(LogFilePath))
            {
                // The file array is fixed before anything is deleted, so removing folders inside
                // the loop does not change which files are visited.
                var files = Directory.GetFiles(LogFilePath, "*.txt");
                foreach (var file in files)
                {
                    // The try is per file, so an error while handling one file is logged and the
                    // loop continues with the next file.
                    try
                    {
                        // The file name is taken by splitting on a backslash only. A path with
                        // forward slashes near its end leaves the directory part in the last
                        // element.
                        var pathParts = file.Split('\\');
                        // A name like log_R1_<yyyyMMdd>.txt splits into three parts and triggers
                        // pruning. A name like notes.txt yields one part and goes to the else
                        // branch.
                        var nameParts = pathParts[pathParts.Length - 1].Split('_');
                        if (nameParts.Length > 1)
                        {
                            // The retention setting, the cutoff and the whole pruning pass are
                            // recomputed for each underscored file. Ten such files run the same
                            // pass ten times, and later passes find less to delete.
                            double DelFlag = GetDeleteLogFlag();
                            var todate = DateTime.Now.Date;
                            var previous = todate.AddDays(-(DelFlag));
                            // When the cutoff day is the 1st, the month folder is taken from the
                            // day before, which is in the previous month. With 7 days, today the
                            // 8th gives previous = the 1st and PrevDate = the last day of last
                            // month, so last month's folder is scanned and all its day folders are
                            // older than the cutoff. Today the 20th gives previous = the 13th, and
                            // the current month's folder is scanned.
                            var PrevDate = (previous.ToString("dd") == "01") ? previous.AddDays(-1) : previous;
                            var fileDate = previous.ToString("yyyyMMdd");
                            // Formatting previous as yyyyMMdd and parsing it back with the
                            // invariant culture gives previous's date at midnight. This is the
                            // value each day folder's date is compared against.
                            var cutoffDate = DateTime.ParseExact(fileDate, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
                            // LogFilePath is overwritten here with the month folder. The else
                            // branch's File.Delete uses the enumerated file path instead.
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + delpath + PrevDate.ToString("MMMM") + "/";
                            DirectoryInfo FileDir = new DirectoryInfo(LogFilePath);
                            // Only the single month folder chosen above is examined, so earlier
                            // month folders are not reached by this pass. If that folder does not
                            // exist, GetDirectories throws DirectoryNotFoundException, and the
                            // catch below logs it.
                            foreach (var dir in FileDir.GetDirectories())
                            {
                                // Every subfolder name must be exactly yyyyMMdd. Any other name
                                // throws FormatException, which ends this file's pass through the
                                // catch.
                                var folderDate = DateTime.ParseExact(dir.Name, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
                                // The test is strictly older: with a cutoff of the 13th, folders
                                // for the 12th and earlier are deleted, and the 13th stays.
                                if (folderDate < cutoffDate)
                                    Directory.Delete(LogFilePath + dir.Name, true);
                                // This finds zero only once every day folder has been removed,
                                // which can happen only on the last entry. The month folder's
                                // removal therefore ends the loop.
                                if (FileDir.GetDirectories().Count() == 0)
                                    Directory.Delete(LogFilePath, true);
                            }
                        }
                        else
                        {
                            // Files with no underscore in their name are removed from today's
                            // folder at once, whatever their age.
                            File.Delete(file);
                        }
                            


                    }
                    catch (Exception ex)
                    {
                        // Only the exception message is recorded through
                        // UtilityFunction.WriteErrorLog, and then the next file is tried.
                        UtilityFunction.WriteErrorLog("Error in Deleting Log File : " + ex.Message);
                    }
                }
            }
            // True is the only value returned. Failures inside the loop show up in the error log,
            // not in the result, while an exception from GetFiles leaves the method without
            // returning.
            return true;
        }

        /// <summary>
        /// Appends Data to today's per-request response log. RequestId is part of the file name, so
        /// each request gets its own file per day, and repeated calls for the same request append
        /// to it. A null RequestId throws on ToString, and the empty catch drops the write.
        /// </summary>
        public static void WriteLog(string RequestId, string Data, int ApiType)
        {
            try
            {
                // Checked before any path work, so with logging off nothing on disk is touched.
                if (!IsLogJsonEnable()) return;

                // Default target for an ApiType outside DataType. For example, RequestId "R1"
                // gives Base/Response/Misc/<month name>/<yyyyMMdd>/log_R1_<yyyyMMdd>.txt.
                string LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "Response/Misc/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                // Each DataType member replaces only the kind folder. The month, day and file name
                // are built the same way in every case.
                switch (ApiType)
                {
                    case (int)DataType.Party:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "Response/PartyResponse/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.Sale:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "Response/SaleResponse/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.Purchase:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "Response/PurchaseResponse/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.DrCrSale:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "Response/DCSaleResponse/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.DrCrPurchase:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "Response/DCPurResponse/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.AdvanceSale:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "Response/AdSaleResponse/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.AdvancePurchase:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "Response/AdPurResponse/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.AdvanceAdjustment:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "Response/AdvAdjustResponse/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.AdvanceAdjustmentPur:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "Response/AdvAdjustPurResponse/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.HSNSummarySale:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "Response/HSNSaleResponse/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.HSNSummaryPurchase:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "Response/HSNPurResponse/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.InvoiceDetails:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "Response/InvoiceDetailsResponse/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.ITC04JobWrkMaster:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "Response/ITC04JobWrkMaster/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.ITC04JobWrkToMfg:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "Response/ITC04JobWrkToMfg/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case(int)DataType.AdvanceAdjustmentPOS:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "Response/AdvanceAdjustmentPOS/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                }
                // Creates every missing level of the month and day folders; folders that already
                // exist are left as they are.
                Directory.CreateDirectory(Path.GetDirectoryName(LogFilePath));
                // Appends with no separator or newline added, so consecutive calls for one request
                // run together unless Data carries its own line breaks. The file is created on the
                // first write.
                File.AppendAllText(LogFilePath, Data);
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Follows the same scheme as WriteLog under the JsonData root, but has no fallback folder.
        /// </summary>
        public static void WriteJsonLog(string RequestId, string Data, int ApiType)
        {
            try
            {
                if (!IsLogJsonEnable()) return;

                // Stays empty when ApiType matches no DataType member. Path.GetDirectoryName then
                // either throws or returns null, which CreateDirectory rejects. Either exception
                // ends in the empty catch, so nothing is written.
                string LogFilePath = "";
                // Folder names here are shorter forms than WriteLog's, e.g. Sale instead of
                // SaleResponse. A JsonData root passed to DeleteLogFile must use these names.
                switch (ApiType)
                {
                    case (int)DataType.Party:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonData/Party/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.Sale:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonData/Sale/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.Purchase:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonData/Purchase/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.DrCrSale:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonData/DCSale/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.DrCrPurchase:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonData/DCPur/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.AdvanceSale:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonData/AdSale/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.AdvancePurchase:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonData/AdPur/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.AdvanceAdjustment:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonData/AdvAdjust/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.AdvanceAdjustmentPur:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonData/AdvAdjustPur/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.HSNSummarySale:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonData/HSNSale/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.HSNSummaryPurchase:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonData/HSNPur/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.InvoiceDetails:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonData/InvoiceDetails/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.ITC04JobWrkMaster:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonData/ITC04JobWrkMaster/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.ITC04JobWrkToMfg:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonData/ITC04JobWrkToMfg/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                    case (int)DataType.AdvanceAdjustmentPOS:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonData/AdvanceAdjustmentPOS/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" +  DateTime.Now.ToString("yyyyMMdd") + ".txt";
                            break;
                        }
                }
                // Same creation and append steps as WriteLog, and any exception from either step
                // is swallowed.
                Directory.CreateDirectory(Path.GetDirectoryName(LogFilePath));
                File.AppendAllText(LogFilePath, Data);
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Overload for data that came from a named source file. The file name without its
        /// extension replaces the date suffix, under the JsonDataExcel root. Calls with the same
        /// request and file name on the same day append to one file.
        /// </summary>
        public static void WriteJsonLog(string RequestId, string Data, string FileName, int ApiType)
        {
            try
            {
                if (!IsLogJsonEnable()) return;

                string LogFilePath = "";
                // Cuts at the last dot, so "book.v2.xlsx" becomes "book.v2". A name with no dot
                // makes LastIndexOf return -1, Substring throws ArgumentOutOfRangeException, and
                // the empty catch drops the write. A null FileName fails the same way.
                FileName = FileName.Substring(0, (FileName.LastIndexOf('.')));
                switch (ApiType)
                {
                    case (int)DataType.Party:
                        {
                            // Example: RequestId "R1" with FileName "book.xlsx" gives
                            // Base/JsonDataExcel/Party/<month name>/<yyyyMMdd>/log_R1_book.txt.
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonDataExcel/Party/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + FileName + ".txt";
                            break;
                        }
                    case (int)DataType.Sale:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonDataExcel/Sale/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + FileName + ".txt";
                            break;
                        }
                    case (int)DataType.Purchase:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonDataExcel/Purchase/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + FileName + ".txt";
                            break;
                        }
                    case (int)DataType.DrCrSale:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonDataExcel/DCSale/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + FileName + ".txt";
                            break;
                        }
                    case (int)DataType.DrCrPurchase:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonDataExcel/DCPur/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + FileName + ".txt";
                            break;
                        }
                    case (int)DataType.AdvanceSale:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonDataExcel/AdSale/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + FileName + ".txt";
                            break;
                        }
                    case (int)DataType.AdvancePurchase:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonDataExcel/AdPur/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + FileName + ".txt";
                            break;
                        }
                    case (int)DataType.AdvanceAdjustment:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonDataExcel/AdvAdjust/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + FileName + ".txt";
                            break;
                        }
                    case (int)DataType.AdvanceAdjustmentPur:
                        {
                            // Points at the AdvAdjust folder, the same one used for
                            // AdvanceAdjustment above. Both kinds therefore write into one tree,
                            // and a shared request id and file name append to the same file.
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonDataExcel/AdvAdjust/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + FileName + ".txt";
                            break;
                        }
                    case (int)DataType.HSNSummarySale:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonDataExcel/HSNSale/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + FileName + ".txt";
                            break;
                        }
                    case (int)DataType.HSNSummaryPurchase:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonDataExcel/HSNPur/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + FileName + ".txt";
                            break;
                        }
                    case (int)DataType.InvoiceDetails:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonDataExcel/InvoiceDetails/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + FileName + ".txt";
                            break;
                        }
                    case (int)DataType.ITC04JobWrkMaster:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonDataExcel/ITC04JobWrkMaster/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + FileName + ".txt";
                            break;
                        }
                    case (int)DataType.ITC04JobWrkToMfg:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonDataExcel/ITC04JobWrkToMfg/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" + FileName + ".txt";
                            break;
                        }
                    case (int)DataType.AdvanceAdjustmentPOS:
                        {
                            LogFilePath = AppDomain.CurrentDomain.BaseDirectory + "JsonDataExcel/AdvanceAdjustmentPOS/" + DateTime.Now.ToString("MMMM") + "/" + DateTime.Now.ToString("yyyyMMdd") + "/log_" + RequestId.ToString() + "_" +  FileName + ".txt";
                            break;
                        }
                }
                // An unmatched ApiType leaves the path empty and fails here, just as in the
                // three-argument overload.
                Directory.CreateDirectory(Path.GetDirectoryName(LogFilePath));
                File.AppendAllText(LogFilePath, Data);
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Callers pass these values 1 to 15, cast to int, as ApiType, and the writers compare
        /// against the same casts. Renumbering a member changes which folder existing callers' logs
        /// go to.
        /// </summary>
        public enum DataType
        {
            Party = 1,
            Sale = 2,
            Purchase = 3,
            DrCrSale = 4,
            DrCrPurchase = 5,
            AdvanceSale = 6,
            AdvancePurchase = 7,
            AdvanceAdjustment = 8,
            AdvanceAdjustmentPur = 9,
            HSNSummarySale = 10,
            HSNSummaryPurchase = 11,
            InvoiceDetails = 12,
            ITC04JobWrkMaster = 13,
            ITC04JobWrkToMfg = 14,
            AdvanceAdjustmentPOS = 15
        }
    }
}
